' A list of Variable bound to one MemoryArea: Add attaches each variable to that area, and name
' lookups return the first match or Nothing.
Imports System.Collections.Generic

Namespace Modbus

  Public Class Variables
    Inherits List(Of Variable)

    Public Sub New(ByVal memoryArea As MemoryArea)
      mMemoryArea = memoryArea
    End Sub

    Private ReadOnly mMemoryArea As MemoryArea
    ''' <summary>
    ''' Shadows, not Overrides, so calls through a List(Of Variable) reference skip the attachment.
    ''' </summary>
    Public Shadows Sub Add(ByVal item As Variable)
      MyBase.Add(item)
      item.MemoryArea = mMemoryArea
    End Sub

    Public Function GetVariable(ByVal name As String) As Variable
      For Each item As Variable In Me
        If item.Name = name Then Return item
      Next
      Return Nothing
    End Function

    Public Function Contains(ByVal name As String) As Boolean
      Return (GetVariable(name) IsNot Nothing)
    End Function

  End Class

End Namespace
