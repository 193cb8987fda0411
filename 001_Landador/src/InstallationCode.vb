' Builds and decodes the installation code that ties an application, a computer and a version
' together. Encoding packs four fields into 18 bytes: an 8-character application ID, 8 hex digits
' of a hardware checksum, a byte holding platform and major version, and a minor-version byte. It
' passes these to Base32.BytesToBase32 and groups the result with dashes. The string constructor
' reverses this through TogliSeparatore and Base32ToBytes and splits the fields back out, and
' equality compares the decoded bytes kept in mCodice.
Option Strict On

Imports Landador.Extensions
Imports Landador.Utils.HardwareInfo

Friend Class InstallationCode

#Region "Private members"
    Private mInstallationCodeString As String
    Private mApplicationID As String
    Private mHardwareID As String
    Private mMajorVersion As Integer
    Private mMinorVersion As Integer
    Private mComputerType As Platforms = CType(0, Platforms)
    ''' <summary>
    ''' Decoded 18-byte payload, or Nothing when the string failed to decode; the = operator
    ''' compares codes only through this field.
    ''' </summary>
    Friend mCodice() As Byte
#End Region

#Region "Proprieta'"
    Public ReadOnly Property ComputerType As Platforms
        Get
            Return mComputerType
        End Get
    End Property
    Public ReadOnly Property MajorVersion As Integer
        Get
            Return mMajorVersion
        End Get
    End Property
    Public ReadOnly Property MinorVersion As Integer
        Get
            Return mMinorVersion
        End Get
    End Property
    Public ReadOnly Property HardwareID As String
        Get
            Return mHardwareID
        End Get
    End Property
    Public ReadOnly Property ApplicationID As String
        Get
            Return mApplicationID
        End Get
    End Property
    Public ReadOnly Property InstallationCodeString As String
        Get
            Return mInstallationCodeString
        End Get
    End Property
#End Region
#Region "Costruttore"
    Public Sub New(ByVal installationCodeString As String)
        mInstallationCodeString = installationCodeString
        Dim codice As Byte() = Nothing
        If installationCodeString.IsNotEmptyOrWhiteSpace Then
            ' TogliSeparatore accepts only 4-character groups joined by dashes (39 characters give
            ' 32) and returns an empty string otherwise, which Base32ToBytes turns into Nothing.
            codice = Base32.Base32ToBytes(Base32.TogliSeparatore(installationCodeString))
        End If
        If codice IsNot Nothing Then
            mCodice = codice
            mApplicationID = Left(Base32.BytesToString(codice), 8)
            mHardwareID = Mid(Base32.BytesToString(codice), 9, 8)
            ' The last two bytes carry the version: for platform 2 and major 3 the byte is &H23 =
            ' 35, so 35 And 15 = 3 and 35 >> 4 = 2.
            Dim bver As Byte = codice(codice.Length - 2)
            mMajorVersion = bver And 15
            mMinorVersion = codice(codice.Length - 1)
            ' Platform values of 6 and above fall back to platform 0.
            If (bver >> 4) < 6 Then
                mComputerType = CType((bver >> 4), Platforms)
            Else
                mComputerType = CType(0, Platforms)
            End If
        Else
            ' An undecodable string leaves -1 versions and empty IDs, and compares equal only to
            ' another undecodable code.
            mCodice = Nothing
            mApplicationID = String.Empty
            mMajorVersion = -1
            mMinorVersion = -1
            mHardwareID = String.Empty
            mComputerType = CType(0, Platforms)
        End If
    End Sub

    ''' <summary>
    ''' Installation code of this computer for the application appId (first 8 characters) and the
    ''' version major.minor: the application ID, the 8 hex digits of the CRC-32 of the computer ID
    ''' (as LicenzaSW.Register computes it), the platform with the major version, the minor version.
    ''' </summary>
    Public Sub New(ByVal appId As String, ByVal major As Integer, ByVal minor As Integer)
        Me.New(encode(appId, major, minor))
    End Sub

    Private Shared Function encode(ByVal appId As String, ByVal major As Integer, ByVal minor As Integer) As String
        Dim platform As Platforms = Utils.HardwareInfo.GetComputerType
        ' The computer ID comes from the disk serial on Bpi_M3 and from the CPU ID elsewhere; Trim
        ' keeps surrounding spaces out of the checksum.
        Dim computerID As String = If(platform = Platforms.Bpi_M3, Utils.HardwareInfo.GetHDSerialNumber2, Utils.HardwareInfo.GetCpuID).Trim
        Dim crc As New Utils.CRC32
        crc.ComputeHash(Text.Encoding.ASCII.GetBytes(computerID))
        ' PadRight then Left fix the application ID at exactly 8 characters, so the decoded
        ' hardware ID always starts at character 9.
        Dim codice As New List(Of Byte)(Base32.StringToBytes(Left(appId.PadRight(8), 8) & crc.CRC32.ToString("X8")))
        codice.Add(CByte((CInt(platform) << 4) Or (major And 15)))
        codice.Add(CByte(minor And 255))
        ' Inside BytesToBase32 the 18 bytes grow to 20 (random first byte plus checksum byte),
        ' giving 40 hex digits and 32 Base32 characters, shown as eight dash-separated groups of
        ' four; the random byte makes each encoding of the same data a different string.
        Return Base32.InserisciSeparatore(Base32.BytesToBase32(codice.ToArray))
    End Function
#End Region
#Region "Metodi"
    ''' <summary>
    ''' Compares the decoded payloads byte by byte rather than the strings, because the same payload
    ''' encodes to a different string each time.
    ''' </summary>
    Public Shared Operator =(ByVal ic1 As InstallationCode, ByVal ic2 As InstallationCode) As Boolean
        If ic1.mCodice IsNot Nothing AndAlso ic2.mCodice IsNot Nothing Then
            Dim ris As Boolean = False
            If ic1.mCodice.Length = ic2.mCodice.Length Then
                ris = True
                For i As Integer = 0 To ic1.mCodice.Length - 1
                    ris = ris And (ic1.mCodice(i) = ic2.mCodice(i))
                Next
            End If
            Return ris
        ElseIf ic1.mCodice Is Nothing AndAlso ic2.mCodice Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Operator
    Public Shared Operator <>(ByVal ic1 As InstallationCode, ByVal ic2 As InstallationCode) As Boolean
        Return Not (ic1 = ic2)
    End Operator
#End Region
End Class
