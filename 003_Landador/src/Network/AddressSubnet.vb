Namespace Network
''' <summary>An IPv4 address of a network interface with its subnet mask (NetSh).</summary>
Public Class AddressSubnet
    Public Property Address As String
    Public Property SubnetMask As String
End Class
End Namespace
