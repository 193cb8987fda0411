' Holds the host and port a channel connects to; Hostname may be a name or an address literal.
Namespace DriverIO


Public Class TCPParameters
    '
    ' Attributi protetti
    '
#Region "Attributi"
    Private mPort As Integer
    Private mHostname As String
#End Region
    '
    ' Metodi Property
    '
#Region "Properties"
    Public Property Port() As Integer
        Get
            Return mPort
        End Get
        Set(ByVal Value As Integer)
            mPort = Value
        End Set
    End Property

    Public Property Hostname() As String
        Get
            Return mHostname
        End Get
        Set(ByVal Value As String)
            mHostname = Value
        End Set
    End Property
#End Region
    '
    ' Metodo costruttore
    '
#Region "Constructor"
    Public Sub New(ByVal hostname As String, ByVal port As Integer)
        mPort = port
        mHostname = hostname
    End Sub
#End Region
    '
    ' Metodi utility
    '
#Region "UtilityMethods"
    ReadOnly Property IPAddress() As Net.IPAddress
        Get
            Dim ipAddressValidated As Net.IPAddress = Nothing
            If Net.IPAddress.TryParse(mHostname, ipAddressValidated) = True Then
                Return ipAddressValidated
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region
End Class
End Namespace
