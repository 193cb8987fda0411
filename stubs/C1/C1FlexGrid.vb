' Stand-in for the outside grid control under the namespace that 001_Landador and 002_EVLETIX
' import, C1.Win.C1FlexGrid. The grid is the one of FlexGrid.vb; these subclasses only give the
' events and results this namespace's own class names. The enums repeat the values of FlexGrid.vb's
' that these callers set; DrawModeEnum and ImageAlignEnum are only used here.
Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits FlexGrid.GridBase(Of CellRange, HitTestInfo, BeforeMouseDownEventArgs, SortColEventArgs, UnboundValueEventArgs, RowColEventArgs)
    End Class

    Public Class CellRange
        Inherits FlexGrid.CellRange
    End Class

    Public Class HitTestInfo
        Inherits FlexGrid.HitTestInfo
    End Class

    Public Class BeforeMouseDownEventArgs
        Inherits FlexGrid.BeforeMouseDownEventArgs
    End Class

    Public Class SortColEventArgs
        Inherits FlexGrid.SortColEventArgs
    End Class

    Public Class UnboundValueEventArgs
        Inherits FlexGrid.UnboundValueEventArgs
    End Class

    Public Class RowColEventArgs
        Inherits FlexGrid.RowColEventArgs
    End Class

    Public Enum AllowDraggingEnum
        None = FlexGrid.AllowDraggingEnum.None
    End Enum

    Public Enum AllowSortingEnum
        None = FlexGrid.AllowSortingEnum.None
    End Enum

    Public Enum FocusRectEnum
        Solid = FlexGrid.FocusRectEnum.Solid
    End Enum

    Public Enum SelectionModeEnum
        Row = FlexGrid.SelectionModeEnum.Row
        RowRange = FlexGrid.SelectionModeEnum.RowRange
    End Enum

    Public Enum VisualStyle
        Office2010Blue = FlexGrid.VisualStyle.Office2010Blue
    End Enum

    Public Enum KeyActionEnum
        None = FlexGrid.KeyActionEnum.None
        MoveAcrossOut = FlexGrid.KeyActionEnum.MoveAcrossOut
    End Enum

    Public Enum HitTestTypeEnum
        Cell = FlexGrid.HitTestTypeEnum.Cell
    End Enum

    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    Public Enum ImageAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            Light3D = FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        End Enum
    End Namespace

End Namespace
