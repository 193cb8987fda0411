Imports Landador.Risorse

Namespace Risorse
Public Class Configuration
    Private mConstants As New ConstDS
    Private mConstantsLoc As New ConstLocDS
    Private mDefinition As New DefinitionDS

    Public Sub Load()
        Dim reader As IO.StringReader

        reader = New IO.StringReader(Res.Constant)
        mConstants.Clear()
        mConstants.ReadXml(reader)
        reader.Close()

        reader = New IO.StringReader(Res.ConstantLoc)
        mConstantsLoc.Clear()
        mConstantsLoc.ReadXml(reader)
        reader.Close()

        reader = New IO.StringReader(Res.Definition)
        mDefinition.Clear()
        mDefinition.ReadXml(reader)
        reader.Close()

    End Sub

    Public ReadOnly Property Costanti() As ConstDS
        Get
            Return mConstants
        End Get
    End Property

    Public ReadOnly Property CostantiLocalizzate() As ConstLocDS
        Get
            Return mConstantsLoc
        End Get
    End Property

    Public ReadOnly Property Definition() As DefinitionDS
        Get
            Return mDefinition
        End Get
    End Property

    Public ReadOnly Property Parity() As ConstLocDS.ParityDataTable
        Get
            Return mConstantsLoc.Parity
        End Get
    End Property

    Public ReadOnly Property Views() As ConstLocDS.ViewsDataTable
        Get
            Return mConstantsLoc.Views
        End Get
    End Property

    Public ReadOnly Property Baudrate() As ConstDS.BaudrateDataTable
        Get
            Return mConstants.Baudrate
        End Get
    End Property

    Public ReadOnly Property TipoConnessione() As ConstLocDS.TipoConnessioneDataTable
      Get
            Return mConstantsLoc.TipoConnessione
        End Get
    End Property

    Public ReadOnly Property VarDataType() As ConstDS.VarDataTypeDataTable
        Get
            Return mConstants.VarDataType
        End Get
    End Property

    Public Shared Function GetNomeFromID(ByVal dt As DataTable, ByVal ID As Integer) As String
        Dim rows() As DataRow
        rows = dt.Select(dt.Columns(0).ColumnName & "=" & ID)
        If rows.Length = 0 Then
            Return String.Empty
        End If
        Return rows(0).Item(1).ToString
    End Function

    Public Shared Function GetIDFromNome(ByVal dt As DataTable, ByVal name As String) As Integer
        Dim rows() As DataRow
        rows = dt.Select(dt.Columns(1).ColumnName & "='" & Replace(name, "'", "''") & "'")
        If rows.Length = 0 Then
            Return -1
        End If
        Return CInt(rows(0).Item(0))
    End Function

    Public Function GetErrorCode(ByVal protocol As Integer, ByVal i As Integer, ByVal j As Integer) As String
        Dim tipo As DefinitionDS.MainCodesRow
        Dim tipoSub As DefinitionDS.SubCodesRow

        tipo = mDefinition.MainCodes.FindByMainCodeProtocol(i, protocol)
        If tipo Is Nothing Then
            Return "Undefined error"
        End If

        tipoSub = mDefinition.SubCodes.FindByProtocolMainCodeSubCode(protocol, i, j)
        If tipoSub Is Nothing Then
            Return tipo.Errors
        End If
        Return tipo.Errors & " - " & tipoSub.Errors

    End Function

    Public Function TipoDatiFindByIDTipoPLC(ByVal tipoPLC As Integer) As Risorse.DefinitionDS.TipoDatiRow()
        Return CType(mDefinition.TipoDati.Select("IDTipoPLC=" & tipoPLC), DefinitionDS.TipoDatiRow())
    End Function

    Public Function TipoDatiFindByIDTipoPLCIDTipoArea(ByVal tipoPLC As Integer, ByVal area As Integer) As Risorse.DefinitionDS.TipoDatiRow()
        Return CType(mDefinition.TipoDati.Select("IDTipoPLC=" & tipoPLC & "AND IDArea=" & area), DefinitionDS.TipoDatiRow())
    End Function
End Class
End Namespace
