Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

' The program's assembly attributes: Application.ProductName names its folders under the documents
' folder (Config, License, TEMP), Form1 shows the version in its title.
<Assembly: AssemblyTitle("IxviTix")>
<Assembly: AssemblyProduct("SelviNix")>
<Assembly: AssemblyCompany("TORLATIX")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("IxviTix.Tests")>
