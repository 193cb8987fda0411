Namespace ModbusUIConfig
    ''' <summary>The lists the dialogs offer, built once (see Risorse.ConstLocDS).</summary>
    Public Module Config
        ''' <summary>
        ''' Declared first because the fields below read its tables, and module fields are
        ''' initialised in textual order.
        ''' </summary>
        Public ReadOnly Definition As New Risorse.ConstLocDS
        Public ReadOnly Views As Risorse.ConstLocDS.ViewsDataTable = Definition.Views
        ''' <summary>
        ''' These are the same table objects that Definition holds, not copies.
        ''' </summary>
        Public ReadOnly TipoConnessione As DataTable = Definition.TipoConnessione
        Public ReadOnly Baudrate As DataTable = Definition.Baudrate
        Public ReadOnly Parity As DataTable = Definition.Parity
    End Module
End Namespace
