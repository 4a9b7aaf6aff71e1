Imports System.Reflection
Imports System.Runtime.InteropServices

' General information about the assembly. The About command prints the title, version,
' copyright and trademark.
<Assembly: AssemblyTitle("AttributeAnalysis")>
<Assembly: AssemblyDescription("Colours the visible objects of a model by the values of one user-text attribute")>
<Assembly: AssemblyCompany("SelteRen")>
<Assembly: AssemblyProduct("Attribute Analysis")>
<Assembly: AssemblyCopyright("Copyright © SelteRen 2026")>
<Assembly: AssemblyTrademark("SelteRen")>

<Assembly: ComVisible(False)>

'The plug-in's Id: Rhino takes it from this GUID, so it must never change.
<Assembly: Guid("486eda83-22f3-42a6-946c-ef81da509f32")>

<Assembly: AssemblyVersion("2.0.0.0")>
<Assembly: AssemblyFileVersion("2.0.0.0")>

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("AttributeAnalysis.Tests")>
