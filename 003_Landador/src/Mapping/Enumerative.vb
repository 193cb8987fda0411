' Map selection and reset callbacks, plus a data Quality scale from Bad 0 to Good 2.
Namespace Mapping

    Public Delegate Sub MapSelected(map As Map, selected As Boolean)
    Public Delegate Sub MapResetSelection()


#Region "TipoQualita'"
    Public Enum Quality
        Bad = 0
        Uncertain = 1
        Good = 2
    End Enum
#End Region
End Namespace
