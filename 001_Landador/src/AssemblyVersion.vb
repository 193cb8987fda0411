Imports Landador.Extensions.StringExtensions

Friend Module AssemblyVersion
    Public Const Company As String = "Landador"
    Public Const CompanyFull As String = "Landador S.r.l."
    'Copyright
    Public Const Copyright As String = "Copyright © 2002-2023 Landador S.r.l."
    Public Const CompanyWEB As String = "http://www.company.example"
    Public Const CompanyEmail As String = "info@company.example"
    '------------------------------ Opzioni Speciali del Pacchetto -----------------------------------
    ' Lascire 4 valori. Tenendone 2 alla fine vuoti !!!!!
    Public Const OPTION_NUMBER As Integer = 4
    ''' <summary>
    ''' Its length must stay OPTION_NUMBER, since the 0 To 3 ranges in OptionEnabled and OptionName
    ''' index it directly.
    ''' </summary>
    Dim mOptionName() As String = {String.Empty, String.Empty, String.Empty, String.Empty}

    ReadOnly Property OptionEnabled(ByVal i As Integer) As Boolean
        Get
            ' Out-of-range indexes give False instead of throwing.
            Select Case i
                Case 0 To 3
                    ' An option counts as enabled only when its name holds non-whitespace text.
                    Return mOptionName(i).IsNotEmptyOrWhiteSpace
                Case Else
                    Return False
            End Select
        End Get
    End Property


    ReadOnly Property OptionName(ByVal i As Integer) As String
        Get
            Select Case i
                Case 0 To 3
                    Return mOptionName(i)
                Case Else
                    ' Out-of-range indexes yield an empty name, matching OptionEnabled returning
                    ' False.
                    Return String.Empty
            End Select
        End Get
    End Property

    ReadOnly Property ImportEnabled() As Boolean
        Get
            ' Import is enabled only when ImportFileExtension is set, so that constant alone
            ' switches it on.
            Return Not String.IsNullOrEmpty(ImportFileExtension)
        End Get
    End Property

    Const WINDOWS_SERVICE_OPTION As String = "Windows Service"


    'numero di versione della UTILITY che genera le .dll
    'utilizza la forma "Maggiore.Minore.MajorRevision.MinorRevision"
    Private Const UTILITY_VERSION As String = "3.23.10.10"


    Public Const Version As String = "2.50.*"

#Region "Costanti Progetto"
    'Codice Applicazione
    Public Const ApplicationID As String = "EBM     "

    'Stringa che definisce l'applicazione restituita alla procedura di setup e che sarà 
    'utilizzata per l'intestazione di tutte le finestre
    Public Const ApplicationName As String = "OPC Server EBM"

    Public Const ShortName As String = "EBM"

    'Identificativo unico della applicazione
    Public Const AppID As Integer = 12

#End Region

    'Nome dell'applicazione OPC SERVER 2.0
    Public Const OPCName As String = "Landador.EBM.1"


    'GUID dell'OPC SERVER
    Public Const GUID As String = "AEF8E442-24F3-498e-B705-77A198F0D5BD"

    'Proprietà servizio
    Public Const SERVICE_NAME As String = "EBMService"
    Public Const SERVICE_DESC As String = "EBM Service"

    Public Const ProjectExtension As String = ".mosX"
    Public Const ImportFileExtension As String = ""

    Public ReadOnly Property LogoAbout() As Bitmap
        Get
            Return Risorse.LandadorRes.LogoAboutLandador
        End Get
    End Property

    Public ReadOnly Property Icon() As Icon
        Get
            Return My.Resources.AppIcon
        End Get
    End Property

    ReadOnly Property NoLicensePoint() As Boolean
        Get
            Return False
        End Get
    End Property

End Module
