using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("TORLATIX.PhotoAssistant.Tests")]
