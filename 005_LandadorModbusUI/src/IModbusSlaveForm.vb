''' <summary>The slave window as the dialogs and tree nodes see it.</summary>
Public Interface IModbusSlaveForm
    Function GetTreeView() As TreeView
    Sub AggiornaGrids(Optional forceUpdate As Boolean = False)
    ''' <summary>Values of the slave's variables changed.</summary>
    Sub VariablesUpdate(nodo As NodoSlave)
End Interface
