''' <summary>
''' Holds compile-time constants shared across the program: vendor identity and contact strings, the
''' application name, a fixed GUID, an option number and version strings. The two option names and
''' the utility version are private, so only this module can read them.
''' </summary>
Friend Module AssemblyVersion
    Public Const Company As String = "Landador"
    Public Const CompanyFull As String = "Landador S.r.l."
    Public Const Copyright As String = "Copyright © 2002-2026 Landador S.r.l."
    Public Const CompanyWEB As String = "http://www.vendor.example"
    Public Const CompanyEmail As String = "info@vendor.example"
    'OPTION_NUMBER=0 non mostrato
    Public Const OPTION_NUMBER As Integer = 4

    Private Const WINDOWS_SERVICE_OPTION As String = "Windows Service"
    Private Const DATABASE_OPTION As String = "Database"

    Private Const UTILITY_VERSION As String = "3.38.2026.1104"

    Public Const ApplicationName As String = "Modbus Slave"
    Public Const GUID As String = "C530F12F-E898-4C4B-92B6-BC28F0257849"

    Public Const Version As String = "2.27.2026.1008"
End Module
