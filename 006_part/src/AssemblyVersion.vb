Friend Module AssemblyVersion
    Public Const Company As String = "Dratefen"
    Public Const CompanyFull As String = "Dratefen S.r.l."
    Private Const mCopyright As String = "Copyright © 2003-2017"
    Public Const Copyright As String = mCopyright & " " & CompanyFull
    Public Const Applicazione As String = "Resource"
    ''' <summary>
    ''' The asterisk lets the compiler generate the build and revision numbers automatically.
    ''' </summary>
    Public Const Version As String = "4.00.*"
    Public Const GUID As String = "27C79E9E-4745-4f85-BFF2-25A53E3258BA"
    Public Const VersionEVLETIX As String = "1.36.0.0"
End Module
