Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("TopoWebMaps")>
<Assembly: AssemblyDescription("Χάρτες από το διαδίκτυο, συστήματα αναφοράς και γεωαναφορά εικόνων για το CAD.")>
<Assembly: AssemblyCompany("")>
<Assembly: AssemblyProduct("TopoWebMaps")>
<Assembly: AssemblyCopyright("")>
<Assembly: ComVisible(False)>
<Assembly: Guid("5d3c2f7e-8a41-4b8e-9a0c-2f6b1e7d4c93")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SydeVexTopoWebMaps.Tests")>
