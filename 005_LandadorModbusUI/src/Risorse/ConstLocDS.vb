Namespace Risorse
    ''' <summary>
    ''' The lists of the dialogs, each a table of (ID, Nome) whose row order is the order of the
    ''' value it stands for: Views (ViewsEnum), TipoConnessione (ConnectionType), Baudrate, Parity
    ''' (ParityEnum) and ElencoArea (DataModel).
    ''' </summary>
    Public Class ConstLocDS
        Inherits DataSet

        ''' <summary>
        ''' Created empty along with the other properties, but added to Tables and filled only in
        ''' the constructor body.
        ''' </summary>
        Public ReadOnly Property Views As New ViewsDataTable
        ''' <summary>
        ''' Property initializers run in this order before the constructor body, so Tables holds
        ''' these four lists before Views; lista gives TipoConnessione the rows (0, TCP), (1, UDP),
        ''' (2, Seriale).
        ''' </summary>
        Public ReadOnly Property TipoConnessione As DataTable = lista("TipoConnessione", "TCP", "UDP", "Seriale")
        Public ReadOnly Property Baudrate As DataTable = lista("Baudrate", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200")
        Public ReadOnly Property Parity As DataTable = lista("Parity", "Nessuna", "Dispari", "Pari", "Mark", "Space")
        Public ReadOnly Property ElencoArea As DataTable = lista("ElencoArea", "Ingressi digitali (1x)", "Coil (0x)", "Registri di ingresso (3x)", "Holding register (4x)")

        Public Sub New()
            DataSetName = "ConstLocDS"
            Tables.Add(Views)
            For Each nome In {"Decimale", "Esadecimale", "Binario", "Int32", "Float"}
                ' The row count before each add becomes that row's ID, so the IDs run 0 to 4, from
                ' Decimale 0 through Float 4.
                Views.Rows.Add(Views.Rows.Count, nome)
            Next
        End Sub

        Private Function lista(nome As String, ParamArray voci() As String) As DataTable
            ' Tables.Add throws on a name already in the DataSet, so each list name can be used
            ' only once.
            Dim t As DataTable = Tables.Add(nome)
            t.Columns.Add("ID", GetType(Integer))
            t.Columns.Add("Nome", GetType(String))
            For i = 0 To voci.Length - 1
                t.Rows.Add(i, voci(i))
            Next
            Return t
        End Function

        Public Class ViewsDataTable
            Inherits TypedTableBase(Of ViewsRow)

            Public Sub New()
                TableName = "Views"
                Columns.Add("ID", GetType(Integer))
                Columns.Add("Nome", GetType(String))
            End Sub

            ''' <summary>
            ''' Makes Rows.Add and NewRow build ViewsRow objects, so any Views row can be cast to
            ''' ViewsRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New ViewsRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(ViewsRow)
            End Function
        End Class

        Public Class ViewsRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property Nome As String
                Get
                    ' A Nome left as DBNull makes CStr throw InvalidCastException.
                    Return CStr(Me("Nome"))
                End Get
            End Property
        End Class
    End Class
End Namespace
