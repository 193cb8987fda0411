' Keeps an in-memory copy of the current user's proxy settings from the Internet Settings registry
' key. LeggiRegistry loads ProxyEnable, ProxyServer and ProxyOverride, the properties edit the
' copies, and ScriviRegistry writes all three back. Nothing reaches the registry until
' ScriviRegistry runs, and a later LeggiRegistry overwrites any unsaved edits.
Imports Microsoft.Win32

Namespace Network

Public Class IEProxy

#Region "Variabili private"

    ''' <summary>
    ''' Held as the registry integer: 0 is off, any other value is on.
    ''' </summary>
    Private mIEProxyEnable As Integer
    Private mIEProxyServer As String
    ''' <summary>
    ''' The raw ProxyOverride list; a trailing &lt;local&gt; entry means local addresses bypass the
    ''' proxy.
    ''' </summary>
    Private mIEIgnoraIndirizziLocali As String

#End Region

    Public Sub New()
        mIEProxyEnable = 0
        mIEProxyServer = String.Empty
        mIEIgnoraIndirizziLocali = String.Empty
    End Sub

    Public Sub LeggiRegistry()
        Dim yKey As RegistryKey
        yKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
        ' Missing values fall back to 0 or an empty string, so a key with no proxy settings reads
        ' as disabled with no server.
        mIEProxyEnable = CInt(yKey.GetValue("ProxyEnable", 0))
        mIEProxyServer = CStr(yKey.GetValue("ProxyServer", String.Empty))
        mIEIgnoraIndirizziLocali = CStr(yKey.GetValue("ProxyOverride", String.Empty))
        yKey.Close()
    End Sub

    Public Sub ScriviRegistry()
        Dim yKey As RegistryKey
        yKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings", True)
        ' ProxyEnable is written as an integer, the same type it is read back as.
        yKey.SetValue("ProxyEnable", mIEProxyEnable)
        yKey.SetValue("ProxyServer", mIEProxyServer)
        yKey.SetValue("ProxyOverride", mIEIgnoraIndirizziLocali)
        yKey.Close()
    End Sub

    ''' <summary>
    ''' True only when &lt;local&gt; is the last entry of the override list.
    ''' </summary>
    Public Property IgnoraIndirizziLocali() As Boolean
        Get
            Return (mIEIgnoraIndirizziLocali.EndsWith("<local>"))
        End Get
        Set(ByVal Value As Boolean)
            ' Both branches return early when the list is already in the requested state, so
            ' setting the same value twice leaves it unchanged. Clearing also drops one trailing
            ' character left after the removal.
            If Value = True Then
                If mIEIgnoraIndirizziLocali.EndsWith("<local>") Then Exit Property
                If mIEIgnoraIndirizziLocali <> String.Empty Then
                    mIEIgnoraIndirizziLocali += co.aij(752861456)
                End If
                mIEIgnoraIndirizziLocali += co.aij(752871878)
            Else
                If Not mIEIgnoraIndirizziLocali.EndsWith("<local>") Then Exit Property
                mIEIgnoraIndirizziLocali = mIEIgnoraIndirizziLocali.Replace(co.aij(752871878), String.Empty)
                If mIEIgnoraIndirizziLocali.EndsWith(co.aij(752861456)) Then
                    mIEIgnoraIndirizziLocali = mIEIgnoraIndirizziLocali.Remove(mIEIgnoraIndirizziLocali.Length - 1, 1)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the whole override list unchanged, including the &lt;local&gt; entry that
    ''' IgnoraIndirizziLocali manages.
    ''' </summary>
    Public Property Override() As String
        Get
            Return (mIEIgnoraIndirizziLocali)
        End Get
        Set(ByVal Value As String)
            mIEIgnoraIndirizziLocali = Value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return (mIEProxyServer)
        End Get
        Set(ByVal Value As String)
            mIEProxyServer = Value
        End Set
    End Property

    ''' <summary>
    ''' Any non-zero stored value reads as enabled; setting stores only 1 or 0.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            Return (mIEProxyEnable <> 0)
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                mIEProxyEnable = 1
            Else
                mIEProxyEnable = 0
            End If
        End Set
    End Property

End Class

End Namespace
