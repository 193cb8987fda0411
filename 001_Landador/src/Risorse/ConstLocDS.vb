Namespace Risorse
    ''' <summary>Constants shown to the user, read by Configuration.Load from Res.ConstantLoc.</summary>
    Public Class ConstLocDS
        Inherits DataSet

        Public ReadOnly Parity As New ParityDataTable
        Public ReadOnly Views As New ViewsDataTable
        Public ReadOnly TipoConnessione As New TipoConnessioneDataTable

        Public Sub New()
            DataSetName = "ConstLocDS"
            ' The three tables must sit in Tables for loaded rows to reach the typed fields above.
            Tables.AddRange({Parity, Views, TipoConnessione})
        End Sub

        ''' <summary>Parities in the order of DriverIO.ParityEnum.</summary>
        Public Class ParityDataTable
            Inherits TypedTable(Of NomeRow)

            Public Sub New()
                ' ID is the key, so FindByID(n) finds the row whose ID is n, while the indexer
                ' Item(n) gives the nth row in load order; the two agree only while IDs run 0, 1,
                ' 2 in file order.
                MyBase.New("Parity", 1, "ID", GetType(Integer), "Nome", GetType(String))
            End Sub
        End Class

        Public Class ViewsDataTable
            Inherits TypedTable(Of NomeRow)

            Public Sub New()
                MyBase.New("Views", 1, "ID", GetType(Integer), "Nome", GetType(String))
            End Sub
        End Class

        ''' <summary>Connection kinds in the order of Driver.TipiConnessione.</summary>
        Public Class TipoConnessioneDataTable
            Inherits TypedTable(Of NomeRow)

            Public Sub New()
                ' Same layout as Parity and Views, so its rows are NomeRow with ID and Nome.
                MyBase.New("TipoConnessione", 1, "ID", GetType(Integer), "Nome", GetType(String))
            End Sub
        End Class
    End Class
End Namespace
