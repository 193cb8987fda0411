' Wraps one assembly passed to the constructor and reads its descriptive metadata on demand. Text
' properties look up the matching assembly-level attribute on every read. Version properties come
' from the assembly name's Version. Nothing is cached, so each read repeats the reflection lookup.
' The formatted variants prefix a label from the shared resource text and zero-pad the minor
' number to two digits.
Imports System.Reflection

Namespace Configurazione

Public Class AssemblyAttributes
  ''' <summary>
  ''' Assigned only in the constructor and dereferenced by every property, so the constructor must
  ''' receive a non-null assembly.
  ''' </summary>
  Private mAssembly As Reflection.Assembly
  Public ReadOnly Property Assembly() As Reflection.Assembly
    Get
      Return mAssembly
    End Get
  End Property

  Public ReadOnly Property Description() As String
    Get
      ' GetCustomAttribute returns Nothing when the assembly lacks the attribute, and reading the
      ' member then throws. This property and the four below it therefore require the attribute to
      ' be declared on the assembly.
      Dim aace As AssemblyDescriptionAttribute = DirectCast(Attribute.GetCustomAttribute(mAssembly, GetType(AssemblyDescriptionAttribute)), AssemblyDescriptionAttribute)
      Return aace.Description
    End Get
  End Property

  Public ReadOnly Property Copyright() As String
    Get
      Dim aace As AssemblyCopyrightAttribute = DirectCast(Attribute.GetCustomAttribute(mAssembly, GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)
      Return aace.Copyright
    End Get
  End Property


  Public ReadOnly Property Company() As String
    Get
      Dim aace As AssemblyCompanyAttribute = DirectCast(Attribute.GetCustomAttribute(mAssembly, GetType(AssemblyCompanyAttribute)), AssemblyCompanyAttribute)
      Return aace.Company
    End Get
  End Property

  Public ReadOnly Property Title() As String
    Get
      Dim aace As AssemblyTitleAttribute = DirectCast(Attribute.GetCustomAttribute(mAssembly, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
      Return aace.Title
    End Get
  End Property

  Public ReadOnly Property Trademark() As String
    Get
      Dim aace As AssemblyTrademarkAttribute = DirectCast(Attribute.GetCustomAttribute(mAssembly, GetType(AssemblyTrademarkAttribute)), AssemblyTrademarkAttribute)
      Return aace.Trademark
    End Get
  End Property

#Region "Properties Versione"
  Public ReadOnly Property VersionMajor() As Integer
    Get
      Return mAssembly.GetName.Version.Major
    End Get
  End Property

  Public ReadOnly Property VersionMinor() As Integer
    Get
      Return mAssembly.GetName.Version.Minor
    End Get
  End Property

  Public ReadOnly Property VersionBuild() As Integer
    Get
      Return mAssembly.GetName.Version.Build
    End Get
  End Property

  Public ReadOnly Property VersionRevision() As Integer
    Get
      Return mAssembly.GetName.Version.Revision
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione nel formato M.m.b.r
  ''' </summary>
  Public ReadOnly Property Version() As String
    Get
      Dim major As String = mAssembly.GetName.Version.Major.ToString(System.Globalization.CultureInfo.CurrentCulture)
      Dim minor As String = mAssembly.GetName.Version.Minor.ToString(System.Globalization.CultureInfo.CurrentCulture)
      Dim build As String = mAssembly.GetName.Version.Build.ToString(System.Globalization.CultureInfo.CurrentCulture)
      Dim revision As String = mAssembly.GetName.Version.Revision.ToString(System.Globalization.CultureInfo.CurrentCulture)

      Return major & "." & minor & "." & build & "." & revision
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione nel formato M.mm    es: 3.22
  ''' </summary>
  ''' <remarks>
  ''' Viene fatto il padding della parte minore con uno 0 per ottenerer una precisa buona formattazione
  ''' </remarks>
  Public ReadOnly Property VersionFormatted() As String
    Get
      ' The minor number is formatted with "00": major 3 and minor 5 give the label followed by "
      ' 3.05", while minor 22 stays "22".
      Return Landador.Risorse.TestiComuni.Versione & " " & VersionMajor & "." & VersionMinor.ToString("00")
    End Get
  End Property

  ''' <summary>
  ''' Ritorna il numero di versione nel formato M.mm  Build b Rev. r Es: 3.22 Build 8 Rev. 2
  ''' </summary>
  Public ReadOnly Property VersionWithBuild() As String
    Get
      ' There are two spaces before Build and one before Rev., so 3.22 with build 8 and revision 2
      ' yields the label followed by " 3.22  Build 8 Rev. 2".
      Return Landador.Risorse.TestiComuni.Versione & " " & VersionMajor & "." & VersionMinor.ToString("00") & _
      "  Build " & VersionBuild & " Rev. " & VersionRevision
    End Get
  End Property


#End Region

  Public Sub New(ByVal assembly As System.Reflection.Assembly)
    mAssembly = assembly
  End Sub

  Public Overrides Function ToString() As String
    ' FullName is the assembly's display name, which carries its version, culture and public key
    ' token, not only the simple name.
    Return mAssembly.FullName
  End Function

End Class

End Namespace
