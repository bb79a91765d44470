Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("BelmeRix")>
<Assembly: AssemblyDescription("Photovoltaic array simulator control")>
<Assembly: AssemblyCompany("Cyrivik PPD")>
<Assembly: AssemblyProduct("BelmeRix")>
<Assembly: AssemblyCopyright("Copyright © Cyrivik PPD 2026")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("BelmeRix.Tests")>
