Namespace Risorse
    ''' <summary>Constants of the program, read by Configuration.Load from Res.Constant.</summary>
    Public Class ConstDS
        Inherits DataSet

        ''' <summary>
        ''' Created with the set and added to Tables in the constructor, so rows loaded into ConstDS
        ''' land in these same instances.
        ''' </summary>
        Public ReadOnly Baudrate As New BaudrateDataTable
        Public ReadOnly VarDataType As New VarDataTypeDataTable

        Public Sub New()
            DataSetName = "ConstDS"
            Tables.AddRange({Baudrate, VarDataType})
        End Sub

        Public Class BaudrateDataTable
            Inherits TypedTable(Of NomeRow)

            Public Sub New()
                ' One key column: ID is the primary key, so FindByID looks a rate up by ID and two
                ' rows with the same ID cannot both be loaded.
                MyBase.New("Baudrate", 1, "ID", GetType(Integer), "Nome", GetType(String))
            End Sub
        End Class

        ''' <summary>Names of DriverProtocollo.ProtocolDataType, by value.</summary>
        Public Class VarDataTypeDataTable
            Inherits TypedTable(Of VarDataTypeRow)

            Public Sub New()
                MyBase.New("VarDataType", 1, "ID", GetType(Integer), "Desc", GetType(String))
            End Sub
        End Class

        Public Class VarDataTypeRow
            Inherits DataRow

            Public Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub

            Public ReadOnly Property Desc As String
                Get
                    ' CStr of DBNull throws, so a row with no Desc fails here instead of giving an
                    ' empty string.
                    Return CStr(Me("Desc"))
                End Get
            End Property
        End Class
    End Class
End Namespace
