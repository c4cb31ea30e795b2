Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("{0}")>
<Assembly: AssemblyDescription("{1}")>
<Assembly: AssemblyCompany("{2}")>
<Assembly: AssemblyProduct("{3}")>
<Assembly: AssemblyCopyright("{4}")>
<Assembly: AssemblyTrademark("{5}")>

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("{6}")>

<Assembly: AssemblyVersion("{7}")>
