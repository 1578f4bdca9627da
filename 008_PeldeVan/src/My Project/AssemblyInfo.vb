Imports System.Reflection
Imports System.Runtime.InteropServices

' The viewer's assembly attributes; Form1 shows the version in its title.
<Assembly: AssemblyTitle("PeldeVan")>
<Assembly: AssemblyProduct("ValvaRia Express Viewer")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
