' Carries the host names of one enumeration batch to HostsDiscovered handlers; the list is kept as
' passed, without a copy.
Namespace Network

Public Class HostEnumeratorEventArgs
    Inherits EventArgs

    Private _hostnames As IList(Of String)

    Public Sub New(ByVal hostnames As IList(Of String))
        _hostnames = hostnames
    End Sub

    Public ReadOnly Property Hostnames As IList(Of String)
        Get
            Return _hostnames
        End Get
    End Property

End Class

End Namespace
