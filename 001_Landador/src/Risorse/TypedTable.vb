Namespace Risorse
    ''' <summary>
    ''' Base of the typed tables of ConstDS, ConstLocDS and DefinitionDS: columns by name and type,
    ''' written as XML attributes; the first keyCount columns make the primary key.
    ''' </summary>
    Public Class TypedTable(Of TRow As DataRow)
        Inherits TypedTableBase(Of TRow)

        Public Sub New()
        End Sub

        Protected Sub New(name As String, keyCount As Integer, ParamArray columnsAndTypes() As Object)
            TableName = name
            For i = 0 To columnsAndTypes.Length - 1 Step 2
                Columns.Add(CStr(columnsAndTypes(i)), CType(columnsAndTypes(i + 1), Type)).ColumnMapping = MappingType.Attribute
            Next
            PrimaryKey = Columns.Cast(Of DataColumn).Take(keyCount).ToArray
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As TRow
            Get
                Return CType(Rows(index), TRow)
            End Get
        End Property

        Public Function FindByID(id As Integer) As TRow
            Return CType(Rows.Find(id), TRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return CType(Activator.CreateInstance(GetType(TRow), builder), DataRow)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(TRow)
        End Function
    End Class

    ''' <summary>Row of a table of names by ID (baud rates, parities, connection kinds, views, commands, variables).</summary>
    Public Class NomeRow
        Inherits DataRow

        Public Sub New(builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ID As Integer
            Get
                Return CInt(Me("ID"))
            End Get
        End Property

        Public ReadOnly Property Nome As String
            Get
                Return CStr(Me("Nome"))
            End Get
        End Property
    End Class
End Namespace
