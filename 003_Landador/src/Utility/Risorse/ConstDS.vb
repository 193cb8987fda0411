Namespace Utility.Risorse
    ''' <summary>
    ''' Typed DataSet of the Utility constants, filled by Configuration.Load from Res.Constant: the
    ''' date and time formats (ID, Desc) that DateTimeFormats and the options dialogs offer.
    ''' </summary>
    <Serializable>
    Public Class ConstDS
        Inherits DataSet

        ''' <summary>
        ''' The DataSet owns this one table: the constructor adds it to Tables, and the property
        ''' returns this same instance.
        ''' </summary>
        Private mDateTimeFormats As New DateTimeFormatsDataTable

        Public Sub New()
            DataSetName = "ConstDS"
            Tables.Add(mDateTimeFormats)
        End Sub

        Public ReadOnly Property DateTimeFormats As DateTimeFormatsDataTable
            Get
                Return mDateTimeFormats
            End Get
        End Property

        <Serializable>
        Public Class DateTimeFormatsDataTable
            Inherits TypedTableBase(Of DateTimeFormatsRow)

            Public Sub New()
                TableName = "DateTimeFormats"
                Columns.Add("ID", GetType(Integer))
                Columns.Add("Desc", GetType(String))
                ' ID is the primary key, which Rows.Find in FindByID relies on; adding a second
                ' row with an existing ID raises a ConstraintException.
                PrimaryKey = New DataColumn() {Columns("ID")}
            End Sub

            Public Function FindByID(ByVal id As Integer) As DateTimeFormatsRow
                ' Returns Nothing when no row has that ID; the cast holds because
                ' NewRowFromBuilder makes every row of this table a DateTimeFormatsRow.
                Return CType(Rows.Find(id), DateTimeFormatsRow)
            End Function

            ''' <summary>
            ''' NewRow and loads call this, which is why every row of the table is a
            ''' DateTimeFormatsRow.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
                Return New DateTimeFormatsRow(builder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(DateTimeFormatsRow)
            End Function
        End Class

        Public Class DateTimeFormatsRow
            Inherits DataRow

            Friend Sub New(ByVal builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public Property ID As Integer
                Get
                    Return CInt(Me("ID"))
                End Get
                Set(ByVal value As Integer)
                    Me("ID") = value
                End Set
            End Property

            Public Property Desc As String
                Get
                    ' Desc has no default, so a row added without it holds DBNull, and CStr throws
                    ' InvalidCastException on it.
                    Return CStr(Me("Desc"))
                End Get
                Set(ByVal value As String)
                    Me("Desc") = value
                End Set
            End Property
        End Class
    End Class
End Namespace
