''' <summary>Typed DataSet of the notes of a log database: table Notes (ID, TimeStamp, Code, Description).</summary>
Public Class dsDR
    Inherits DataSet

    ''' <summary>
    ''' The table is created once and added to Tables in the constructor. Notes returns this same
    ''' instance.
    ''' </summary>
    Private ReadOnly mNotes As New NotesDataTable

    Public Sub New()
        DataSetName = "dsDR"
        Tables.Add(mNotes)
    End Sub

    Public ReadOnly Property Notes As NotesDataTable
        Get
            Return mNotes
        End Get
    End Property

    Public Class NotesDataTable
        Inherits TypedTableBase(Of NotesRow)

        Public Sub New()
            TableName = "Notes"
            ' Column order and types fixed here; NotesRow.ID reads "ID" back as Long.
            Columns.Add("ID", GetType(Long))
            Columns.Add("TimeStamp", GetType(DateTime))
            Columns.Add("Code", GetType(String))
            Columns.Add("Description", GetType(String))
        End Sub

        ''' <summary>
        ''' Lets NewRow and the table's rows be cast to dsDR.NotesRow, as frmNote receives them.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New NotesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(NotesRow)
        End Function
    End Class

    Public Class NotesRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public ReadOnly Property ID As Long
            Get
                ' Read by column name, so it follows the "ID" column added by NotesDataTable.
                Return CLng(Me("ID"))
            End Get
        End Property
    End Class
End Class
