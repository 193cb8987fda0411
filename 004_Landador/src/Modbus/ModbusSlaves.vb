' Holds Modbus slaves keyed by name and funnels their log, connection and variable notifications
' into three collection-level events. Adding a slave sets its Parent to this collection and
' removing it clears that, so each member holds a reference back to the collection. Each raise
' method either fires its event directly or, when the slave has a Target, hands it to
' Target.BeginInvoke, which queues the call asynchronously.
Imports System.Collections.ObjectModel
Imports Landador.Log
Imports Landador.Extensions

Namespace Modbus
    Public Class ModbusSlaves
        Inherits KeyedCollection(Of String, ModbusSlave)

        Public Event ConnectedChanged As EventHandler
        Public Event Log As LogHandler
        Public Event VariablesChanged As VariablesChangedHandler

        ''' <summary>
        ''' Prefixes the message with the slave name. With no Target the event fires on the calling
        ''' thread. Otherwise the backing delegate is checked first, so nothing is queued when no
        ''' handler is attached.
        ''' </summary>
        Friend Sub OnLog(ByVal modbusSlave As ModbusSlave, ByVal message As String, ByVal type As LogType)
            Dim e = New LogEventArgs("Slave {0}: {1}".FormatWith(modbusSlave.Name, message), type)
            If modbusSlave.Target Is Nothing Then
                RaiseEvent Log(modbusSlave, e)
            ElseIf LogEvent IsNot Nothing Then
                modbusSlave.Target.BeginInvoke(LogEvent, New Object() {modbusSlave, e})
            End If
        End Sub

        ''' <summary>
        ''' Follows the same direct-or-BeginInvoke pattern as OnLog, passing empty event arguments.
        ''' </summary>
        Protected Friend Sub OnConnectedChanged(ByVal modbusSlave As ModbusSlave)
            Dim e = EventArgs.Empty
            If modbusSlave.Target Is Nothing Then
                RaiseEvent ConnectedChanged(modbusSlave, e)
            ElseIf ConnectedChangedEvent IsNot Nothing Then
                modbusSlave.Target.BeginInvoke(ConnectedChangedEvent, New Object() {modbusSlave, e})
            End If
        End Sub

        Protected Friend Sub OnVariableChanged(ByVal modbusSlave As ModbusSlave, ByVal vars As List(Of Variable))
            Dim e = New VariablesChangedEventArgs(vars)
            If modbusSlave.Target Is Nothing Then
                RaiseEvent VariablesChanged(modbusSlave, e)
            ElseIf VariablesChangedEvent IsNot Nothing Then
                modbusSlave.Target.BeginInvoke(VariablesChangedEvent, New Object() {modbusSlave, e})
            End If
        End Sub

        ''' <summary>
        ''' The slave Name is the lookup key, so adding a second slave with an existing name throws
        ''' ArgumentException from the base collection.
        ''' </summary>
        Protected Overrides Function GetKeyForItem(ByVal item As ModbusSlave) As String
            Return item.Name
        End Function

        ''' <summary>
        ''' Call this when a slave is renamed so the stored key follows the new name; otherwise
        ''' lookups still use the key recorded at insertion.
        ''' </summary>
        Public Sub ChangeKey(ByVal item As ModbusSlave, ByVal newKey As String)
            MyBase.ChangeItemKey(item, newKey)
        End Sub

        Public Overloads Sub Add(ByVal item As ModbusSlave)
            ' Parent is assigned before insertion, so it stays set even if the base Add throws on
            ' a duplicate name.
            item.Parent = Me
            MyBase.Add(item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            ' Clears the back-reference before the base removes the item.
            Items(index).Parent = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Public Sub ConnectAll()
            ' Connects slaves one at a time in collection order; an exception from one stops the
            ' remaining connects.
            For Each slave In Items
                slave.Connect()
            Next
        End Sub

        Public Sub DisconnectAll()
            For Each slave In Items
                slave.Disconnect()
            Next
        End Sub
    End Class
End Namespace
