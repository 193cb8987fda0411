Imports Landador.Driver

Friend Class LandadorApplication
    Inherits LandadorApplicationOpc

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sums the device count of every connection in the project, e.g. two connections with 3 and 4
    ''' devices give 7; no connections give 0.
    ''' </summary>
    Public Overrides Function PuntiApp() As Integer
        Dim p As Integer
        For Each c As Driver.Connessione In Progetto.Connessioni
            p += c.Dispositivi.Count
        Next
        Return p
    End Function

    Public Overrides Function GetDataType(obj As Object) As DriverProtocollo.ProtocolDataType

        Dim t As Type = obj.GetType
        ' Enums are matched by their underlying type, so an enum based on Byte gives TYPE_BYTE.
        If t.IsEnum Then t = t.GetEnumUnderlyingType

        Select Case t.FullName
            Case GetType(Boolean).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_BOOLEAN
            Case GetType(Int16).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_INT
            Case GetType(Int32).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_LONG
            Case GetType(Byte).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_BYTE
            Case GetType(UInt16).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_UINT
            Case GetType(Single).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_REAL
            Case GetType(Double).FullName
                Return DriverProtocollo.ProtocolDataType.TYPE_DOUBLE

            ' Any type not listed, such as String or Int64, falls back to TYPE_INT, the same
            ' result as Int16.
            Case Else
                Return DriverProtocollo.ProtocolDataType.TYPE_INT

        End Select
    End Function

End Class
