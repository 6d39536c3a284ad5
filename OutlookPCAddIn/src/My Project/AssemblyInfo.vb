Imports System.Reflection
Imports System.Runtime.InteropServices

' General information about the add-in assembly. frmAbout shows the title, version and copyright
' through My.Application.Info, and AddinModule.UpdateExists compares the four-part version with
' the version on the update server.

<Assembly: AssemblyTitle("MissingLink Project Center")>
<Assembly: AssemblyDescription("Project management inside Outlook")>
<Assembly: AssemblyCompany("MissingLink")>
<Assembly: AssemblyProduct("MissingLink Project Center")>
<Assembly: AssemblyCopyright("Copyright © MissingLink")>
<Assembly: AssemblyTrademark("")>

' The add-in module is created by its ProgId through COM, so the assembly's public types are
' visible to COM.
<Assembly: ComVisible(True)>

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("E4788121-CCFE-42FF-A534-EEA0C9B70BDC")>

<Assembly: AssemblyVersion("3.0.0.0")>
<Assembly: AssemblyFileVersion("3.0.0.0")>

' The tests set My.Settings (a Friend class) to a database of their own.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("OutlookPCAddIn.Tests")>
