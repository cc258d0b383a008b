Imports System.Reflection

' The product name and version feed My.Application.Info, the data folders and the registration file name.
<Assembly: AssemblyTitle("eZ Account Import")>
<Assembly: AssemblyCompany("EVRETIX")>
<Assembly: AssemblyProduct("eZ Account Import")>
<Assembly: AssemblyCopyright("EVRETIX")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("eZAccountImport.Tests")>
