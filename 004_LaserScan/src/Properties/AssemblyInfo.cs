using System.Runtime.CompilerServices;

// the curve fits and the Rausch classes are internal; the tests reach them
[assembly: InternalsVisibleTo("LaserScan.Tests")]
