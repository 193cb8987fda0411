''' <summary>
''' Reads a licence from a hardware dongle through a native library chosen by process bitness, and
''' answers whether the application may serve a requested number of points. CheckLicense drives the
''' work: at most once every 50 seconds it calls findLicence, which locates the dongle for mAppID,
''' reads its data words and fills the user name, maximum version, points and option flags that the
''' read-only properties expose. When no dongle is found these fields are reset, every option reads
''' True and IsLicenced is False, so CheckLicense returns False. McMxLib32 and McMxLib64 declare the
''' same four native entry points, one class for each bitness.
''' </summary>
Class LicenzaMx
    Implements IDisposable


#Region " Constants "

    ''' <summary>
    ''' Number of licence slots in the dongle data; findLicence sizes its buffer as NUM_LIC_MAX * 5
    ''' = 15 words, which reaches the user-name words 12 to 14.
    ''' </summary>
    Private Const NUM_LIC_MAX As Integer = 3 '0, 1, 2

    Private Const NUM_OPT_MAX As Integer = 4 '0, 1, 2, 3

    Private Const NUM_OPTIONS As Integer = 8 '0, 1, 2, 3, 4, 5, 6, 7

#End Region

#Region " Private enums "

    ''' <summary>
    ''' Word indices into the dongle buffer. Names share a word: word 0 holds the app ID in its low
    ''' 16 bits and the version in its high 16 bits, and word 1 holds the points low and the option
    ''' bits high. Each slot is two words wide, so the indices are shifted by slot * 2.
    ''' </summary>
    Private Enum offsetWord
        AppID = 0
        Version = 0
        Punti = 1
        Modem = 1
        DataMax = 2
        SlotMxNET = 3
        Libero1_1 = 4
        Libero1_2 = 5
        Utente = 12
    End Enum

#End Region

#Region " Members "

    'Application Identifier
    Private mAppID As Short

    'Versione massima consentita
    Private mMajorVersionMax As Integer
    Private mMinorVersionMax As Integer

    'Numero di punti (circuiti)
    Private mPunti As Integer

    'Nome utente registrato
    Private mUser As String

    Private mIsLicenced As Boolean

    'Opzioni
    Private mOptions(NUM_OPTIONS - 1) As Boolean

    'Logger
    Private mLogger As WelroFen.Log

#End Region

#Region " New "

    Public Sub New(appId As Short, Optional logger As WelroFen.Log = Nothing)
        mAppID = appId
        mLogger = logger
    End Sub

#End Region

    Public ReadOnly Property IsLicenced As Boolean
        Get
            Return mIsLicenced
        End Get
    End Property

    Public ReadOnly Property AppID As Short
        Get
            Return mAppID
        End Get
    End Property

    Public ReadOnly Property MajorVersionMax As Integer
        Get
            Return mMajorVersionMax
        End Get
    End Property

    Public ReadOnly Property MinorVersionMax As Integer
        Get
            Return mMinorVersionMax
        End Get
    End Property

    Public ReadOnly Property Punti As Integer
        Get
            Return mPunti
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range indices are clamped rather than raising, so -3 reads option 0 and 20 reads
    ''' option 7.
    ''' </summary>
    Default Public ReadOnly Property Options(ByVal i As Integer) As Boolean
        Get
            If (i < 0) Then i = 0
            If (i > NUM_OPTIONS - 1) Then i = NUM_OPTIONS - 1
            Return mOptions(i)
        End Get
    End Property

    Public ReadOnly Property User As String
        Get
            Return mUser
        End Get
    End Property

#Region " Private methods "

    Private Shared Function is64Bit() As Boolean
        ' IntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one; a process can only load a
        ' native DLL of its own bitness, so this picks which nested class is called.
        Return IntPtr.Size = 8
    End Function

    Private Shared Function NumberOfDongles() As Short
        If (is64Bit()) Then
            Return McMxLib64.NumberOfDongles()
        Else
            Return McMxLib32.NumberOfDongles()
        End If
    End Function

    Private Shared Function FindDongle(ByVal appID As Short, ByRef number As Short, ByRef port As Short) As Short
        If is64Bit() Then
            Return McMxLib64.FindDongle(appID, number, port)
        Else
            Return McMxLib32.FindDongle(appID, number, port)
        End If
    End Function

    Private Shared Function ReadData(dataIn() As Integer, DNG_Number As Short, DNG_Port As Short) As Short
        If is64Bit() Then
            Return McMxLib64.ReadData(dataIn, DNG_Number, DNG_Port)
        Else
            Return McMxLib32.ReadData(dataIn, DNG_Number, DNG_Port)
        End If
    End Function

    Private Shared Function GetIntData(dataIn() As Integer) As Short
        If is64Bit() Then
            Return McMxLib64.GetIntData(dataIn)
        Else
            Return McMxLib32.GetIntData(dataIn)
        End If
    End Function

    ''' <summary>
    ''' Shared and usable without an instance; it calls only GetIntData on the caller's buffer and
    ''' reports success when the native return value is positive.
    ''' </summary>
    Public Shared Function FindDongleAndGetData(ByVal dataIn() As Integer) As Boolean
        Dim ret As Short = GetIntData(dataIn)
        Return ret > 0
    End Function

    Private Sub findLicence()
        Dim DNG_Number As Short
        Dim DNG_Port As Short
        Dim ret As Boolean
        Dim dataIn(NUM_LIC_MAX * 5 - 1) As Integer
        Dim val As Integer
        Try
            ' A positive return means a dongle for this app ID was found, and DNG_Number and
            ' DNG_Port are filled by reference for ReadData. Any exception, such as a missing
            ' native DLL, is logged when a logger was given and treated as not found.
            ret = FindDongle(mAppID, DNG_Number, DNG_Port) > 0
        Catch ex As Exception
            If mLogger IsNot Nothing Then
                mLogger.WriteException("Find Dongle error: " & vbNewLine & ex.ToString, True)
            End If
            ret = False
        End Try
        If ret Then

            ' The native call fills dataIn in place.
            ReadData(dataIn, CShort(DNG_Number), DNG_Port)

            val = dataIn(offsetWord.Utente)
            Dim sBuffer As String
            ' Each word in 12 to 14 yields four characters with the lowest byte first, so the user
            ' name is 12 characters long; for example, the word &H44434241 gives "ABCD".
            sBuffer = Chr(Utils.Converter.LoByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.LoByte(Utils.Converter.HiShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.HiShort(val)))
            val = dataIn(offsetWord.Utente + 1)
            sBuffer = sBuffer & Chr(Utils.Converter.LoByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.LoByte(Utils.Converter.HiShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.HiShort(val)))
            val = dataIn(offsetWord.Utente + 2)
            sBuffer = sBuffer & Chr(Utils.Converter.LoByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.LoShort(val))) & Chr(Utils.Converter.LoByte(Utils.Converter.HiShort(val))) & Chr(Utils.Converter.HiByte(Utils.Converter.HiShort(val)))
            mUser = sBuffer

            Dim offsetLic As Integer
            '**** Licenze
            For i As Integer = 0 To NUM_LIC_MAX - 1
                ' Slot i keeps its app ID in the low half of word i * 2. The last matching slot
                ' wins, and if none matches offsetLic stays 0, so slot 0's data is used.
                If Utils.Converter.LoShort(dataIn(offsetWord.AppID + (i * 2))) = mAppID Then
                    offsetLic = (i * 2)
                End If
            Next
            ' The high half of the version word holds the major version in its low byte and the
            ' minor version in its high byte; for example, &H0203xxxx gives major 3 and minor 2.
            mMajorVersionMax = Utils.Converter.LoByte(Utils.Converter.HiShort(dataIn(offsetWord.Version + offsetLic)))
            mMinorVersionMax = Utils.Converter.HiByte(Utils.Converter.HiShort(dataIn(offsetWord.Version + offsetLic)))
            mPunti = Utils.Converter.LoShort(dataIn(offsetWord.Punti + offsetLic))

            For i As Integer = 0 To NUM_OPTIONS - 1
                ' Option i is bit 16 + i of the points word, that is, the low byte of its high
                ' half.
                mOptions(i) = Utils.Converter.GetBit(dataIn(offsetWord.Punti + offsetLic), 16 + i)
            Next
            mIsLicenced = True
        Else
            mIsLicenced = False
            mMajorVersionMax = 0
            mMinorVersionMax = 0
            mPunti = 0
            mUser = String.Empty
            For i As Integer = 0 To NUM_OPTIONS - 1
                mOptions(i) = True
            Next
        End If

    End Sub

#End Region

#Region " Public methods "

    Public Function CheckLicense(punti As Integer) As Boolean
        ' A Static local keeps the last refresh time between calls. It starts at Date.MinValue, so
        ' the first call always reads the dongle.
        Static t As Date

        If (DateAndTime.Now - t).TotalSeconds > 50 Then
            findLicence()
            t = DateAndTime.Now
        End If

        If mIsLicenced = False Then Return False
        Dim retVal As Boolean
        ' A points limit of 0 means unlimited.
        If Me.Punti = 0 Then 'Infinito
            retVal = True
        Else
            retVal = (punti <= Me.Punti)
        End If
        ' Versions are compared as major * 1000 + minor. A licence for 3.5 (3005) allows app
        ' version 3.4 (3004) but not 4.0 (4000); this holds only while minor versions stay below
        ' 1000.
        retVal = retVal AndAlso (mMajorVersionMax * 1000 + mMinorVersionMax >= Configurazione.App.VersioneMaggiore * 1000 + Configurazione.App.VersioneMinore)
        Return retVal
    End Function

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " McLicenza32.dll "

    Private Class McMxLib32
        Private Const MCMXLIB_DLL As String = ".\McMxLib32.dll"

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function NumberOfDongles() As Short
        End Function

        ''' <summary>
        ''' Only FindDongle is declared Cdecl. The others use the default DllImport convention,
        ''' which is StdCall on x86; on x64 there is a single convention, so the difference matters
        ''' only in the 32-bit class.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL, CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function FindDongle(ByVal appID As Short, ByRef number As Short, ByRef port As Short) As Short
        End Function

        ''' <summary>
        ''' An Integer array is blittable, so it is passed pinned as a pointer to its first element
        ''' and the native writes are visible in the caller's array.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function ReadData(DataIn() As Integer, DNG_Number As Short, DNG_Port As Short) As Short
        End Function

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function GetIntData(DataIn() As Integer) As Short
        End Function

    End Class

#End Region

#Region " McMxLib64.dll "

    Private Class McMxLib64
        Private Const MCMXLIB_DLL As String = ".\McMxLib64.dll"

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function NumberOfDongles() As Short
        End Function

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL, CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl)>
        Public Shared Function FindDongle(ByVal appID As Short, ByRef number As Short, ByRef port As Short) As Short
        End Function

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function ReadData(DataIn() As Integer, DNG_Number As Short, DNG_Port As Short) As Short
        End Function

        <System.Runtime.InteropServices.DllImport(MCMXLIB_DLL)>
        Public Shared Function GetIntData(dataIn() As Integer) As Short
        End Function

    End Class

#End Region

End Class
