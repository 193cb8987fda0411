Imports Landador.Modbus

''' <summary>
''' Tree node of a slave. The slave's events come from its listener thread; the node passes them
''' to the tree's thread: a new state changes the image, changed values go to the form's
''' VariablesUpdate when the form is an IModbusSlaveForm.
''' </summary>
Public Class NodoSlave
    Inherits TreeNode
    Implements IDisposable

    Private ReadOnly mForm As Form

    Public ReadOnly Property Slave As ModbusSlave
    Public Property Logger As WelroFen.Log

    Public Sub New(form As Form, slave As ModbusSlave)
        mForm = form
        Me.Slave = slave
        AddHandler slave.ConnectedChanged, AddressOf slave_Changed
        AddHandler slave.VariablesChanged, AddressOf slave_Changed
        UpdateName()
        aggiorna()
    End Sub

    Public Sub UpdateName()
        Text = Slave.Name
        ToolTipText = Slave.Description
    End Sub

    ''' <summary>Image of the slave's state, names of its areas.</summary>
    Public Sub aggiorna()
        ImageKey = If(Slave.IsError, "Errore", If(Slave.IsConnected, "Connesso", "Disconnesso"))
        SelectedImageKey = ImageKey
        For Each n As NodoMemoryArea In Nodes
            n.UpdateName()
        Next
    End Sub

    Private Sub slave_Changed(sender As Object, e As EventArgs)
        Dim tv As TreeView = TreeView
        If tv Is Nothing OrElse Not tv.IsHandleCreated Then Return
        tv.BeginInvoke(New MethodInvoker(AddressOf onChanged))
    End Sub

    Private Sub onChanged()
        Try
            aggiorna()
            If TypeOf mForm Is IModbusSlaveForm Then DirectCast(mForm, IModbusSlaveForm).VariablesUpdate(Me)
        Catch ex As Exception
            If Logger IsNot Nothing Then Logger.WriteException(ex.ToString, True)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Slave.ConnectedChanged, AddressOf slave_Changed
        RemoveHandler Slave.VariablesChanged, AddressOf slave_Changed
    End Sub
End Class
