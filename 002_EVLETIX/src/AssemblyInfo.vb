Imports System.Reflection

' App.Descrizione, App.Versione and the About box read these from the executable.
<Assembly: AssemblyTitle(Res.CommonRes.TrendViewerName)>
<Assembly: AssemblyDescription(Res.CommonRes.TrendViewerName)>
<Assembly: AssemblyProduct(Res.CommonRes.TrendViewerName)>
<Assembly: AssemblyCompany(Global.EVLETIX.AssemblyVersion.CompanyFull)>
<Assembly: AssemblyCopyright(Global.EVLETIX.AssemblyVersion.Copyright)>
<Assembly: AssemblyVersionAttribute(Global.EVLETIX.AssemblyVersion.VersionEVLETIX)>
<Assembly: AssemblyFileVersion(Global.EVLETIX.AssemblyVersion.VersionEVLETIX)>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("EVLETIX.Tests")>
