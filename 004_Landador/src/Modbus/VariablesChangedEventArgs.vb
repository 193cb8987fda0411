' Wraps the list of changed variables; the constructor keeps the caller's list reference, so
' handlers see any later changes to that list.
Imports System.Collections.Generic

Namespace Modbus

  ''' <summary>
  ''' Definisce gli argomenti per l'evento ModbusSlave.VariablesChanged
  ''' </summary>
  Public Class VariablesChangedEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal vars As List(Of Variable))
      mVariables = vars
    End Sub

    Public ReadOnly Property Variables() As List(Of Variable)
      Get
        Return mVariables
      End Get
    End Property
    Private ReadOnly mVariables As List(Of Variable)

  End Class

End Namespace
