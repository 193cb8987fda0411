Namespace Risorse
    ''' <summary>
    ''' Definition of the fan bus, read by Configuration.Load from Res.Definition: the commands
    ''' (Comandi, row ID = ComandiEnum value = index in Dispositivo.Comandi), the variables
    ''' (Variabili, row ID = VariabiliEnum value) and their data types (ElencoTipoDati, row ID =
    ''' index).
    ''' </summary>
    Public Class DefinitionDS
        Inherits DataSet

        ''' <summary>
        ''' The six tables live as fields and are added to Tables in the constructor, so loaded rows
        ''' fill these instances and callers reach them without a lookup by name.
        ''' </summary>
        Public ReadOnly Comandi As New ComandiDataTable
        Public ReadOnly Variabili As New VariabiliDataTable
        Public ReadOnly ElencoTipoDati As New ElencoTipoDatiDataTable
        Public ReadOnly TipoDati As New TipoDatiDataTable
        Public ReadOnly MainCodes As New MainCodesDataTable
        Public ReadOnly SubCodes As New SubCodesDataTable

        Public Sub New()
            DataSetName = "DefinitionDS"
            ' The order here only sets the order of Tables; the typed fields reach each table
            ' directly.
            Tables.AddRange({Comandi, Variabili, ElencoTipoDati, TipoDati, MainCodes, SubCodes})
        End Sub

        Public Class ComandiDataTable
            Inherits TypedTable(Of ComandiRow)

            Public Sub New()
                ' ID alone is the key; Indirizzo is typed Byte, so a value outside 0 to 255 cannot
                ' be stored in that column.
                MyBase.New("Comandi", 1, "ID", GetType(Integer), "Nome", GetType(String), "IDArea", GetType(Integer), "Indirizzo", GetType(Byte),
                           "Attivo", GetType(Boolean), "Cicli", GetType(Integer), "Update", GetType(Boolean))
            End Sub
        End Class

        Public Class VariabiliDataTable
            Inherits TypedTable(Of VariabiliRow)

            Public Sub New()
                ' ID alone is the key; no DataRelation is declared between tables, so nothing at
                ' load time checks that IDComando names an existing Comandi row or IDTipoDati an
                ' existing type.
                MyBase.New("Variabili", 1, "ID", GetType(Integer), "Nome", GetType(String), "IDTipoDati", GetType(Integer), "IDComando", GetType(Integer),
                           "Attivo", GetType(Boolean), "IsWritable", GetType(Boolean), "Description", GetType(String))
            End Sub
        End Class

        Public Class ElencoTipoDatiDataTable
            Inherits TypedTable(Of ElencoTipoDatiRow)

            Public Sub New()
                MyBase.New("ElencoTipoDati", 1, "ID", GetType(Integer), "Nome", GetType(String), "TipoWin32", GetType(String))
            End Sub
        End Class

        Public Class TipoDatiDataTable
            Inherits TypedTable(Of TipoDatiRow)

            Public Sub New()
                ' TipoDatiRow adds no properties, so IDTipoPLC and IDArea are read by column name,
                ' e.g. row("IDArea").
                MyBase.New("TipoDati", 1, "ID", GetType(Integer), "IDTipoPLC", GetType(Integer), "IDArea", GetType(Integer))
            End Sub
        End Class

        Public Class MainCodesDataTable
            Inherits TypedTable(Of MainCodesRow)

            Public Sub New()
                ' Two key columns, MainCode then Protocol: one main code may appear once per
                ' protocol, and a second row with the same pair is refused.
                MyBase.New("MainCodes", 2, "MainCode", GetType(Integer), "Protocol", GetType(Integer), "Errors", GetType(String))
            End Sub

            Public Function FindByMainCodeProtocol(mainCode As Integer, protocol As Integer) As MainCodesRow
                ' Find takes the key values in key-column order, MainCode first;
                ' FindByMainCodeProtocol(3, 1) matches MainCode 3 with Protocol 1, and no match
                ' gives Nothing.
                Return CType(Rows.Find({mainCode, protocol}), MainCodesRow)
            End Function
        End Class

        Public Class SubCodesDataTable
            Inherits TypedTable(Of SubCodesRow)

            Public Sub New()
                ' Here the key order is Protocol, MainCode, SubCode, the reverse of MainCodes for
                ' the first two columns.
                MyBase.New("SubCodes", 3, "Protocol", GetType(Integer), "MainCode", GetType(Integer), "SubCode", GetType(Integer), "Errors", GetType(String))
            End Sub

            Public Function FindByProtocolMainCodeSubCode(protocol As Integer, mainCode As Integer, subCode As Integer) As SubCodesRow
                ' Values go to Find in that order, so FindByProtocolMainCodeSubCode(1, 3, 7)
                ' matches Protocol 1, MainCode 3, SubCode 7; no match gives Nothing.
                Return CType(Rows.Find({protocol, mainCode, subCode}), SubCodesRow)
            End Function
        End Class

        ''' <summary>
        ''' Inherits NomeRow for ID and Nome.
        ''' </summary>
        Public Class ComandiRow
            Inherits NomeRow

            ''' <summary>
            ''' TypedTable.NewRowFromBuilder creates rows with Activator.CreateInstance and a
            ''' DataRowBuilder, so this public constructor must stay.
            ''' </summary>
            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            ''' <summary>DriverProtocollo.ProtocolArea the command reads.</summary>
            Public ReadOnly Property IDArea As Integer
                Get
                    ' The getters cast the stored value directly; CInt of DBNull throws, so each
                    ' column is expected to hold a value.
                    Return CInt(Me("IDArea"))
                End Get
            End Property

            ''' <summary>Status index or EEPROM address sent as the data byte.</summary>
            Public ReadOnly Property Indirizzo As Byte
                Get
                    ' The column is already Byte, so CByte only unboxes it.
                    Return CByte(Me("Indirizzo"))
                End Get
            End Property

            Public ReadOnly Property Attivo As Boolean
                Get
                    Return CBool(Me("Attivo"))
                End Get
            End Property

            Public ReadOnly Property Cicli As Integer
                Get
                    Return CInt(Me("Cicli"))
                End Get
            End Property

            Public ReadOnly Property Update As Boolean
                Get
                    Return CBool(Me("Update"))
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Also a NomeRow, so variables are looked up with FindByID like commands.
        ''' </summary>
        Public Class VariabiliRow
            Inherits NomeRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property IDTipoDati As Integer
                Get
                    Return CInt(Me("IDTipoDati"))
                End Get
            End Property

            ''' <summary>ID of the command whose reply updates the variable (Dispositivo.UpdateVarOPC).</summary>
            Public ReadOnly Property IDComando As Integer
                Get
                    Return CInt(Me("IDComando"))
                End Get
            End Property

            Public ReadOnly Property Attivo As Boolean
                Get
                    Return CBool(Me("Attivo"))
                End Get
            End Property

            Public ReadOnly Property IsWritable As Boolean
                Get
                    Return CBool(Me("IsWritable"))
                End Get
            End Property

            Public ReadOnly Property Description As String
                Get
                    ' A missing description throws here rather than reading as empty.
                    Return CStr(Me("Description"))
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Inherits DataRow, not NomeRow, so it has its own Nome and no ID property; the ID is
        ''' still reached through FindByID or row("ID").
        ''' </summary>
        Public Class ElencoTipoDatiRow
            Inherits DataRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property Nome As String
                Get
                    Return CStr(Me("Nome"))
                End Get
            End Property

            ''' <summary>Full name of the .NET type of the value, for Type.GetType.</summary>
            Public ReadOnly Property TipoWin32 As String
                Get
                    Return CStr(Me("TipoWin32"))
                End Get
            End Property
        End Class

        Public Class TipoDatiRow
            Inherits DataRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
        End Class

        ''' <summary>
        ''' MainCodesRow and SubCodesRow expose only Errors; their key columns are read by name.
        ''' </summary>
        Public Class MainCodesRow
            Inherits DataRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property Errors As String
                Get
                    ' CStr throws on DBNull, so an entry without Errors text fails when read.
                    Return CStr(Me("Errors"))
                End Get
            End Property
        End Class

        Public Class SubCodesRow
            Inherits DataRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property Errors As String
                Get
                    ' Same rule as MainCodesRow.Errors.
                    Return CStr(Me("Errors"))
                End Get
            End Property
        End Class
    End Class
End Namespace
