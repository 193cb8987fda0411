''' <summary>
''' Compile-time identity constants for vendor, application and version, visible only within this
''' assembly because the module is Friend.
''' </summary>
Friend Module AssemblyVersion
    Public Const Company As String = "Landador"
    Public Const CompanyFull As String = "Landador S.r.l."
    Public Const Copyright As String = "Copyright © 2002-2023 Landador S.r.l."
    Public Const CompanyWEB As String = "http://www.vendor-site.example"
    Public Const CompanyEmail As String = "info@vendor-site.example"
    Public Const OPTION_NUMBER As Integer = 4
    Private Const WINDOWS_SERVICE_OPTION As String = "Windows Service"

    Private Const UTILITY_VERSION As String = "3.23.10.10"

    Public Const ApplicationName As String = "Utility"
    Public Const GUID As String = "0B4F7A89-57BA-40f8-ADE7-AFA8693B5224"
    ''' <summary>
    ''' This aliases the private constant, so the version is edited in one place.
    ''' </summary>
    Public Const Version As String = UTILITY_VERSION
End Module

#Region "Languages"
''' <summary>
''' Italiano is value 0, so it is the default for an unset Languages field.
''' </summary>
Public Enum Languages
    Italiano
    English
End Enum
#End Region
