Imports Landador.Modbus

''' <summary>Tree node of a memory area: its name, Modbus table and unit number.</summary>
Public Class NodoMemoryArea
    Inherits TreeNode
    Implements IDisposable

    Public ReadOnly Property MemoryArea As MemoryArea

    Public Sub New(memoryArea As MemoryArea)
        Me.MemoryArea = memoryArea
        ImageKey = "Memory"
        SelectedImageKey = ImageKey
        UpdateName()
    End Sub

    Public Sub UpdateName()
        Text = String.Format("{0} ({1}, {2})", MemoryArea.Name, MemoryArea, MemoryArea.Address)
        ToolTipText = MemoryArea.Description
    End Sub

    ''' <summary>The node holds nothing to release; the slave window disposes each node.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
