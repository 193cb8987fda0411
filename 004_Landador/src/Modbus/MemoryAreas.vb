Namespace Modbus

  ''' <summary>
  ''' The memory areas of one ModbusSlave; Add ties each area to that slave.
  ''' </summary>
  Public Class MemoryAreas
    Inherits List(Of MemoryArea)

    Private ReadOnly mModbusSlave As ModbusSlave

    Public Sub New(ByVal modbusSlave As ModbusSlave)
      mModbusSlave = modbusSlave
    End Sub

    Public Shadows Sub Add(ByVal item As MemoryArea)
      MyBase.Add(item)
      item.ModbusSlave = mModbusSlave
    End Sub

    Public Shadows Function Contains(ByVal name As String) As Boolean
      Return Exists(Function(a) a.Name = name)
    End Function

  End Class

End Namespace
