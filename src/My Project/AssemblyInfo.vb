Imports System.Reflection

<Assembly: AssemblyTitle("Valdalor Terminplan")>
<Assembly: AssemblyCompany("Valdalor")>
<Assembly: AssemblyProduct("Valdalor Terminplan")>
<Assembly: AssemblyCopyright("Copyright © Valdalor")>
<Assembly: AssemblyVersion("1.1.21.0")>
<Assembly: AssemblyFileVersion("1.1.21.0")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("BRIROTEC.Tests")>
