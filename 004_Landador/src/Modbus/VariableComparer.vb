' Orders Variable objects by one selectable key (name, memory-area name, data type, address text
' or value text), ascending or descending. SortBy picks the key or flips the direction, and
' Compare applies both; the shared Default instance keeps one sort state for every caller.
Namespace Modbus

  Public Class VariableComparer
    Implements System.Collections.Generic.IComparer(Of Variable)

    Public Enum ComparerType

      Name

      MemoryArea

      DataType

      Address

      Value

    End Enum

    Public Shared ReadOnly [Default] As New VariableComparer

    Private mAscendente As Boolean = True

    Private mTipoOrdinamento As ComparerType = ComparerType.Name

    ''' <summary>
    ''' Choosing the current key again reverses the direction, while a new key keeps the current
    ''' direction: Name ascending, then Name again, gives Name descending.
    ''' </summary>
    Public Sub SortBy(ByVal type As ComparerType)
      If mTipoOrdinamento = type Then
        mAscendente = Not mAscendente
      Else
        mTipoOrdinamento = type
      End If
    End Sub

    Public ReadOnly Property IsAscending() As Boolean
      Get
        Return mAscendente
      End Get
    End Property

    Public Function Compare(ByVal first As Variable, ByVal second As Variable) As Integer Implements System.Collections.Generic.IComparer(Of Variable).Compare
      Dim out As Integer

      ' compara il primo elemento col secondo
      Select Case mTipoOrdinamento
        Case ComparerType.Name
          out = first.Name.CompareTo(second.Name)
        Case ComparerType.MemoryArea
          out = first.MemoryArea.Name.CompareTo(second.MemoryArea.Name)
        Case ComparerType.DataType
          out = first.DataType.CompareTo(second.DataType)
        Case ComparerType.Address
          ' The address strings zero-pad the number, so within one area prefix text order matches
          ' numeric order.
          out = first.ModbusAddress.CompareTo(second.ModbusAddress)
        Case ComparerType.Value
          ' Values compare as text, so 10 sorts before 9.
          out = first.Value.ToString.CompareTo(second.Value.ToString)
      End Select

      ' Risultato + o - a seconda dell'ordinamento ascendente o discendente
      If mAscendente Then Return out Else Return (out - 2 * out)

    End Function

  End Class

End Namespace
