Namespace Res
    ''' <summary>
    ''' Names and company texts of the trend viewer, from the AssemblyVersion constants; icon and
    ''' logo are the blank placeholder art, embedded as EVLETIX.blank.ico and EVLETIX.blank.png.
    ''' </summary>
    Public NotInheritable Class CommonRes
        Public Const TrendViewerName As String = "Trend Viewer"
        Public Const CompanyFullName As String = AssemblyVersion.CompanyFull
        Public Const CompanyCopyright As String = AssemblyVersion.Copyright
        Public Const CompanyWEB As String = ""
        Public Const CompanyEmail As String = ""

        Public Shared ReadOnly Property IconTrendViewer As Icon
            Get
                Return New Icon(GetType(CommonRes).Assembly.GetManifestResourceStream("EVLETIX.blank.ico"))
            End Get
        End Property

        Public Shared ReadOnly Property LogoAboutTrendViewer As Image
            Get
                Return Image.FromStream(GetType(CommonRes).Assembly.GetManifestResourceStream("EVLETIX.blank.png"))
            End Get
        End Property
    End Class
End Namespace
