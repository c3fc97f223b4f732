Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("VisionHunter")>
<Assembly: AssemblyDescription("Hunts radio interference with a spectrum analyzer, GPS and maps.")>
<Assembly: AssemblyCompany("Vision")>
<Assembly: AssemblyProduct("VisionHunter")>
<Assembly: AssemblyCopyright("Copyright © Vision")>
<Assembly: ComVisible(False)>

<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("VisionHunter.Tests")>
