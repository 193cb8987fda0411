Imports System.Reflection
Imports System.Runtime.InteropServices

' Read back by Configurazione.App: GUID (GuidAttribute), Descrizione (file comments = description),
' Azienda, Copyright, Versione (major.minor.build.revision).
<Assembly: AssemblyTitle(Landador.AssemblyVersion.ApplicationName)>
<Assembly: AssemblyDescription(Landador.AssemblyVersion.ApplicationName)>
<Assembly: AssemblyProduct(Landador.AssemblyVersion.ApplicationName)>
<Assembly: AssemblyCompany(Landador.AssemblyVersion.CompanyFull)>
<Assembly: AssemblyCopyright(Landador.AssemblyVersion.Copyright)>
<Assembly: Guid(Landador.AssemblyVersion.GUID)>
<Assembly: ComVisible(False)>
<Assembly: System.Reflection.AssemblyVersionAttribute(Landador.AssemblyVersion.Version)>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("OPCServer.Tests")>
