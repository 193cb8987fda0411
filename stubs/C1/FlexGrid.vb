' Stand-in for the outside grid control that this machine cannot have, written from its callers:
' 005_LandadorModbusUI (namespace C1.Win.FlexGrid, this file) and 001_Landador and 002_EVLETIX
' (namespace C1.Win.C1FlexGrid, thin subclasses in C1FlexGrid.vb). The grid draws itself: cells with
' fixed and frozen rows and columns, data and user data, styles, binding to a list, selection,
' editing, column resizing, sort and unbound-value events.
' Two strings come from the forms' resources:
'   ColumnInfo = "cols,fixedCols[,fixedRows][,...][Columns:Entry|Entry|...]", each Entry being
'     "Name[=Field][:Width]". Field is the bound property; it is the Name when "=" is left out and
'     none when it is empty, and then the GetUnboundValue/SetUnboundValue events serve the column.
'   StyleInfo = "Name{BackColor:color;ForeColor:color;}..." for named styles such as "Var".
Imports System.Text.RegularExpressions

Namespace C1.Win.FlexGrid

    Public Enum AllowDraggingEnum
        None
        Columns
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
    End Enum

    Public Enum AllowSortingEnum
        None
        SingleColumn
    End Enum

    Public Enum FocusRectEnum
        None
        Solid
        Heavy
    End Enum

    Public Enum SelectionModeEnum
        Cell
        Row
        RowRange
        ListBox
    End Enum

    Public Enum TreeStyleFlags
        None
        Lines
    End Enum

    Public Enum DropModeEnum
        None
        Manual
    End Enum

    Public Enum VisualStyle
        Custom
        Office2010Blue
    End Enum

    Public Enum KeyActionEnum
        None
        MoveDown
        MoveAcrossOut
    End Enum

    Public Enum HitTestTypeEnum
        None
        Cell
        ColumnHeader
        RowHeader
    End Enum

    Public Enum SortFlags
        None
        Ascending
        Descending
    End Enum

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            None
            FixedSingle
            Light3D
        End Enum
    End Namespace

    Public Class BeforeMouseDownEventArgs
        Inherits EventArgs
        Public Button As MouseButtons, X, Y As Integer, Cancel As Boolean
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public OldRange, NewRange As CellRange
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs
        Public Col As Integer, Order As SortFlags, Cancel As Boolean
    End Class

    Public Class UnboundValueEventArgs
        Inherits EventArgs
        Public Row, Col As Integer, Value As Object
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row, Col As Integer, Cancel As Boolean
    End Class

    Public Class HitTestInfo
        Public [Type] As HitTestTypeEnum, Row As Integer = -1, Column As Integer = -1
    End Class

    Public Class CellBorder
        Public Property Color As Color
    End Class

    Public Class CellStyle
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public ReadOnly Property Border As New CellBorder
    End Class

    Public Class CellStyleCollection
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>A style named for the first time is created empty.</summary>
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                ' An unknown name makes a new empty style here. C1FlexGrid's style collection
                ' gives null for a name that was never added, so code that checks for that null
                ' behaves differently against this stub.
                If Not mStyles.ContainsKey(name) Then mStyles(name) = New CellStyle
                Return mStyles(name)
            End Get
        End Property
        Public ReadOnly Property Normal As CellStyle = Item("Normal")
        Public ReadOnly Property Fixed As CellStyle = Item("Fixed")
        Public ReadOnly Property EmptyArea As CellStyle = Item("EmptyArea")
    End Class

    Public Class GridTree
        ''' <summary>
        ''' Stored only. No outline or tree lines are ever drawn, while C1FlexGrid draws its tree
        ''' lines in the tree column.
        ''' </summary>
        Public Property Style As TreeStyleFlags
    End Class

    Public Class CellRange
        Friend Rows As RowCollection, Cols As ColumnCollection
        Public TopRow, BottomRow, LeftCol, RightCol As Integer, IsValid As Boolean

        Public Function ContainsRow(row As Integer) As Boolean
            Return IsValid AndAlso row >= TopRow AndAlso row <= BottomRow
        End Function

        Public Property Style As CellStyle
            Get
                Return Rows(TopRow).CellAt(Cols(LeftCol), True).Style
            End Get
            Set(value As CellStyle)
                For r = TopRow To BottomRow
                    For c = LeftCol To RightCol
                        Rows(r).CellAt(Cols(c), True).Style = value
                    Next
                Next
                Rows.Grid.Changed()
            End Set
        End Property
    End Class

    Friend Interface IGrid
        Sub Changed()
        Function RowItem(index As Integer) As Object
        Function IsRowSelected(index As Integer) As Boolean
    End Interface

    Friend Class Cell
        Public Data, UserData As Object, Style As CellStyle
    End Class

    Public Class Row
        Friend Owner As RowCollection, IsChecked As Boolean, Height As Integer = -1
        Private ReadOnly mCells As New Dictionary(Of Column, Cell)
        Public Property UserData As Object
        Public Property Style As CellStyle

        Friend Function CellAt(col As Column, create As Boolean) As Cell
            If Not mCells.ContainsKey(col) Then
                If Not create Then Return Nothing
                mCells(col) = New Cell
            End If
            Return mCells(col)
        End Function

        ''' <summary>The list item shown by this row of a bound grid.</summary>
        Public ReadOnly Property DataSource As Object
            Get
                Return Owner.Grid.RowItem(Owner.List.IndexOf(Me))
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Owner.Grid.IsRowSelected(Owner.List.IndexOf(Me))
            End Get
            Set(value As Boolean)
                IsChecked = value
                Owner.Grid.Changed()
            End Set
        End Property

        Public Property HeightDisplay As Integer
            Get
                Dim h = If(Height >= 0, Height, Owner.DefaultSize)
                If Owner.MaxSize > 0 Then h = Math.Min(h, Owner.MaxSize)
                Return Math.Max(h, Owner.MinSize)
            End Get
            Set(value As Integer)
                Height = value
                Owner.Grid.Changed()
            End Set
        End Property
    End Class

    Public Class RowCollection
        Friend ReadOnly Grid As IGrid, List As New List(Of Row)
        Public Property Fixed As Integer = 1
        Public Property Frozen As Integer
        Public Property DefaultSize As Integer = 18
        Public Property MinSize As Integer
        Public Property MaxSize As Integer

        Friend Sub New(grid As IGrid)
            Me.Grid = grid
            ' A new grid holds just this one row, while C1FlexGrid starts with 50 rows. The 10
            ' columns made below do match it.
            List.Add(New Row With {.Owner = Me})
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(Count))
                If value < List.Count Then List.RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(New Row With {.Owner = Me})
                End While
                Grid.Changed()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Sub InsertRange(index As Integer, count As Integer)
            For i = 1 To count
                List.Insert(index, New Row With {.Owner = Me})
            Next
            Grid.Changed()
        End Sub

        Public ReadOnly Property Selected As List(Of Row)
            Get
                Return List.Where(Function(r, i) Grid.IsRowSelected(i)).ToList()
            End Get
        End Property
    End Class

    Public Class Column
        Friend Owner As ColumnCollection, Field As String
        Private mWidth As Integer = 80, mVisible As Boolean = True, mCaption As String = ""
        Public Property Name As String = ""
        Public Property Style As New CellStyle
        ''' <summary>Value to image; the image is drawn in the cell, with the text too when ImageAndText.</summary>
        Public Property ImageMap As IDictionary
        Public Property ImageAndText As Boolean = True
        Public Property ImageAlign As Global.C1.Win.C1FlexGrid.ImageAlignEnum
        ''' <summary>Value to the text shown for it.</summary>
        Public Property DataMap As IDictionary

        ''' <summary>Shown in row 0 when that row is fixed and its cell holds no data.</summary>
        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = value
                Owner.Grid.Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(value As Integer)
                mWidth = value
                Owner.Grid.Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Owner.Grid.Changed()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Friend ReadOnly Grid As IGrid, List As New List(Of Column)
        Public Property Fixed As Integer = 1

        Friend Sub New(grid As IGrid)
            Me.Grid = grid
            For i = 1 To 10
                List.Add(New Column With {.Owner = Me})
            Next
        End Sub

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(Count))
                If value < List.Count Then List.RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(New Column With {.Owner = Me})
                End While
                Grid.Changed()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Return List.First(Function(c) c.Name = name)
            End Get
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits GridBase(Of CellRange, HitTestInfo, BeforeMouseDownEventArgs, SortColEventArgs, UnboundValueEventArgs, RowColEventArgs)
    End Class

    ''' <summary>
    ''' The grid itself. The type parameters are the classes its events and results carry, so that
    ''' each namespace's grid hands out its own namespace's classes.
    ''' </summary>
    Public Class GridBase(Of TRange As {CellRange, New}, THit As {HitTestInfo, New}, TMouse As {BeforeMouseDownEventArgs, New},
                             TSort As {SortColEventArgs, New}, TUnbound As {UnboundValueEventArgs, New}, TRowCol As {RowColEventArgs, New})
        Inherits Control
        Implements IGrid, ISupportInitialize

        Public Event BeforeMouseDown As EventHandler(Of TMouse)
        Public Event BeforeDoubleClick As EventHandler(Of TMouse)
        Public Event AfterSelChange As EventHandler(Of RangeEventArgs)
        Public Event BeforeSort As EventHandler(Of TSort)
        Public Event AfterSort As EventHandler(Of TSort)
        Public Event GetUnboundValue As EventHandler(Of TUnbound)
        Public Event SetUnboundValue As EventHandler(Of TUnbound)
        Public Event BeforeResizeColumn As EventHandler(Of TRowCol)
        Public Event AfterResizeColumn As EventHandler(Of TRowCol)

        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public ReadOnly Property Styles As New CellStyleCollection
        Public ReadOnly Property Tree As New GridTree
        ''' <summary>
        ''' Stored only. Columns cannot be dragged to new positions in this stub, unlike in
        ''' C1FlexGrid.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowEditing As Boolean = True
        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Public Property AllowSorting As AllowSortingEnum = AllowSortingEnum.SingleColumn
        ''' <summary>
        ''' Stored only. Binding never creates or names columns from the list's properties as
        ''' C1FlexGrid does, so bound columns here come only from ColumnInfo or from the caller.
        ''' </summary>
        Public Property AutoGenerateColumns As Boolean = True
        ''' <summary>
        ''' Stored only. Column widths are never fitted to the data here.
        ''' </summary>
        Public Property AutoResize As Boolean = True
        Public Property ExtendLastCol As Boolean
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Solid
        Public Property KeyActionEnter As KeyActionEnum = KeyActionEnum.MoveDown
        Public Property KeyActionTab As KeyActionEnum
        Public Property SelectionMode As SelectionModeEnum
        ''' <summary>
        ''' Stored only. No owner-draw event is raised, so cells are always painted by DrawCell
        ''' whatever this holds.
        ''' </summary>
        Public Property DrawMode As Global.C1.Win.C1FlexGrid.DrawModeEnum
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum

        Private mRow, mCol, mRowSel, mColSel As Integer, mMouseRow, mMouseCol As Integer
        Private mSortCol As Integer = -1, mSortOrder As SortFlags
        Private mDataSource As Object, mDataMember As String = "", mList As IList, mProps As PropertyDescriptorCollection
        Private mColumnInfo, mStyleInfo As String, mVisualStyle As VisualStyle, mDropMode As DropModeEnum
        Private mScrollBars As ScrollBars = System.Windows.Forms.ScrollBars.Both
        Private mResizeCol As Integer = -1, mSelecting As Boolean, mEditRow, mEditCol As Integer
        Private ReadOnly mV As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private ReadOnly mH As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}
        Private ReadOnly mEditor As New TextBox With {.Visible = False, .BorderStyle = System.Windows.Forms.BorderStyle.None}

        Public Sub New()
            mRow = -1 : mCol = -1 : mRowSel = -1 : mColSel = -1 : mMouseRow = -1 : mMouseCol = -1
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            SetStyle(ControlStyles.Selectable Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
            Styles.Normal.BackColor = SystemColors.Window
            Styles.Normal.ForeColor = SystemColors.WindowText
            Styles.Normal.Border.Color = SystemColors.ControlLight
            Styles.Fixed.BackColor = SystemColors.Control
            Styles.Fixed.ForeColor = SystemColors.ControlText
            Styles.EmptyArea.BackColor = SystemColors.AppWorkspace
            Controls.AddRange({mEditor, mV, mH})
            AddHandler mV.ValueChanged, Sub() Invalidate()
            AddHandler mH.ValueChanged, Sub() Invalidate()
            AddHandler mEditor.KeyDown, AddressOf EditorKeyDown
            AddHandler mEditor.LostFocus, Sub() FinishEditing(True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Settings"
        Public Property ScrollBars As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(value As ScrollBars)
                mScrollBars = value
                Changed()
            End Set
        End Property

        Public Property VisualStyle As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(value As VisualStyle)
                mVisualStyle = value
                ' Only the fixed cells' back color follows the visual style here. C1FlexGrid
                ' restyles the whole grid for a visual style, including headers, selection and
                ' borders.
                Styles.Fixed.BackColor = If(value = VisualStyle.Office2010Blue, Color.FromArgb(223, 233, 245), SystemColors.Control)
            End Set
        End Property

        Public Property DropMode As DropModeEnum
            Get
                Return mDropMode
            End Get
            Set(value As DropModeEnum)
                mDropMode = value
                AllowDrop = value <> DropModeEnum.None
            End Set
        End Property

        ''' <summary>Column layout; the file's top comment gives the format.</summary>
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(value As String)
                mColumnInfo = value
                Dim parts = value.Split({"Columns:"}, StringSplitOptions.None)
                Dim nums = parts(0).Split(","c)
                Cols.Count = CInt(nums(0))
                Cols.Fixed = CInt(nums(1))
                If nums.Length > 2 AndAlso nums(2).Trim() <> "" Then Rows.Fixed = CInt(nums(2))
                If parts.Length < 2 Then Return
                Dim entries = parts(1).Split({"|"c}, StringSplitOptions.RemoveEmptyEntries)
                If Cols.Count < entries.Length Then Cols.Count = entries.Length
                For i = 0 To entries.Length - 1
                    Dim nameWidth = entries(i).Split(":"c), nameField = nameWidth(0).Split("="c)
                    With Cols(i)
                        .Name = nameField(0).Trim()
                        .Caption = .Name
                        .Field = If(nameField.Length > 1, nameField(1).Trim(), .Name)
                        If nameWidth.Length > 1 Then .Width = CInt(nameWidth(1))
                    End With
                Next
            End Set
        End Property

        ''' <summary>Named styles; the file's top comment gives the format.</summary>
        Public Property StyleInfo As String
            Get
                Return mStyleInfo
            End Get
            Set(value As String)
                mStyleInfo = value
                For Each m As Match In Regex.Matches(If(value, ""), "(\w+)\s*\{([^}]*)\}")
                    For Each pair In m.Groups(2).Value.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim kv = pair.Split(":"c)
                        Dim color = ColorTranslator.FromHtml(kv(1).Trim())
                        ' Any element other than BackColor is taken as ForeColor here. Elements
                        ' such as Font, TextAlign or Border, which C1FlexGrid's style strings
                        ' accept, are not understood.
                        If kv(0).Trim() = "BackColor" Then Styles(m.Groups(1).Value).BackColor = color Else Styles(m.Groups(1).Value).ForeColor = color
                    Next
                Next
            End Set
        End Property
#End Region

#Region "Data"
        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                mDataSource = value
                Bind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return mDataMember
            End Get
            Set(value As String)
                mDataMember = value
                Bind()
            End Set
        End Property

        Private Sub Bind()
            Dim old = TryCast(mList, IBindingList)
            If old IsNot Nothing Then RemoveHandler old.ListChanged, AddressOf ListChanged
            mList = If(mDataSource Is Nothing, Nothing, TryCast(ListBindingHelper.GetList(mDataSource, mDataMember), IList))
            Dim bl = TryCast(mList, IBindingList)
            If bl IsNot Nothing Then AddHandler bl.ListChanged, AddressOf ListChanged
            ListChanged(Nothing, Nothing)
        End Sub

        ''' <summary>One row per list item below the fixed rows; cells read the items when drawn.</summary>
        Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
            If mList Is Nothing Then Return
            mProps = ListBindingHelper.GetListItemProperties(mList)
            Rows.Count = Rows.Fixed + mList.Count
        End Sub

        Private Function RowItem(index As Integer) As Object Implements IGrid.RowItem
            If mList Is Nothing OrElse index < Rows.Fixed OrElse index - Rows.Fixed >= mList.Count Then Return Nothing
            Return mList(index - Rows.Fixed)
        End Function

        Private Function Field(col As Integer) As PropertyDescriptor
            If mProps Is Nothing OrElse String.IsNullOrEmpty(Cols(col).Field) Then Return Nothing
            Return mProps.Find(Cols(col).Field, True)
        End Function

        Public Function GetData(row As Integer, col As Integer) As Object
            Dim item = RowItem(row)
            If item IsNot Nothing Then
                Dim pd = Field(col)
                If pd IsNot Nothing Then Return pd.GetValue(item)
                Dim e As New TUnbound With {.Row = row, .Col = col}
                RaiseEvent GetUnboundValue(Me, e)
                Return e.Value
            End If
            Dim cell = Rows(row).CellAt(Cols(col), False)
            If cell IsNot Nothing Then Return cell.Data
            Return If(row = 0 AndAlso Rows.Fixed > 0, Cols(col).Caption, Nothing)
        End Function

        ''' <summary>On a bound row the value goes to the item's property, or to SetUnboundValue.</summary>
        Public Sub SetData(row As Integer, col As Integer, value As Object)
            Dim item = RowItem(row)
            If item Is Nothing Then
                Rows(row).CellAt(Cols(col), True).Data = value
            ElseIf Field(col) Is Nothing Then
                RaiseEvent SetUnboundValue(Me, New TUnbound With {.Row = row, .Col = col, .Value = value})
            Else
                Dim pd = Field(col)
                pd.SetValue(item, If(TypeOf value Is String AndAlso pd.PropertyType IsNot GetType(String), pd.Converter.ConvertFromString(value), value))
            End If
            Invalidate()
        End Sub

        Public Function GetDataDisplay(row As Integer, col As Integer) As String
            Return Display(col, GetData(row, col))
        End Function

        Private Function Display(col As Integer, value As Object) As String
            Dim map = Cols(col).DataMap
            If map IsNot Nothing AndAlso value IsNot Nothing AndAlso map.Contains(value) Then value = map(value)
            Return Convert.ToString(value)
        End Function

        Public Function GetUserData(row As Integer, col As Integer) As Object
            Return Rows(row).CellAt(Cols(col), False)?.UserData
        End Function

        Public Sub SetUserData(row As Integer, col As Integer, value As Object)
            Rows(row).CellAt(Cols(col), True).UserData = value
        End Sub

        Public Function GetCellRange(row As Integer, col As Integer) As TRange
            Return MakeRange(row, col, row, col)
        End Function

        Private Function MakeRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As TRange
            Dim rg As New TRange With {.Rows = Rows, .Cols = Cols, .TopRow = Math.Min(r1, r2), .BottomRow = Math.Max(r1, r2),
                                       .LeftCol = Math.Min(c1, c2), .RightCol = Math.Max(c1, c2)}
            rg.IsValid = rg.TopRow >= 0 AndAlso rg.LeftCol >= 0 AndAlso rg.BottomRow < Rows.Count AndAlso rg.RightCol < Cols.Count
            Return rg
        End Function
#End Region

#Region "Selection"
        ''' <summary>Cell and Row modes select one cell or row; RowRange and ListBox run from Row to RowSel.</summary>
        Public ReadOnly Property Selection As TRange
            Get
                If SelectionMode = SelectionModeEnum.Cell Then Return MakeRange(mRow, mCol, mRow, mCol)
                Return MakeRange(mRow, Math.Min(Cols.Fixed, Cols.Count - 1), If(SelectionMode = SelectionModeEnum.Row, mRow, mRowSel), Cols.Count - 1)
            End Get
        End Property

        ''' <summary>In ListBox mode setting Row selects that row alone.</summary>
        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(value As Integer)
                If SelectionMode = SelectionModeEnum.ListBox Then
                    For i = 0 To Rows.Count - 1
                        Rows(i).IsChecked = i = value
                    Next
                End If
                SetSel(value, mCol, value, mCol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(value As Integer)
                SetSel(mRow, value, mRowSel, value)
            End Set
        End Property

        Public Property RowSel As Integer
            Get
                Return mRowSel
            End Get
            Set(value As Integer)
                SetSel(mRow, mCol, value, mColSel)
            End Set
        End Property

        Public Overloads Sub [Select](row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub

        Private Sub SetSel(r As Integer, c As Integer, rs As Integer, cs As Integer)
            If r = mRow AndAlso c = mCol AndAlso rs = mRowSel AndAlso cs = mColSel Then Return
            Dim old = Selection
            mRow = r : mCol = c : mRowSel = rs : mColSel = cs
            EnsureVisible(r, c)
            Invalidate()
            RaiseEvent AfterSelChange(Me, New RangeEventArgs With {.OldRange = old, .NewRange = Selection})
        End Sub

        Private Function IsRowSelected(index As Integer) As Boolean Implements IGrid.IsRowSelected
            If SelectionMode = SelectionModeEnum.ListBox Then Return Rows(index).IsChecked
            Return SelectionMode <> SelectionModeEnum.Cell AndAlso Selection.ContainsRow(index)
        End Function

        Private Function IsCellSelected(r As Integer, c As Integer) As Boolean
            If SelectionMode = SelectionModeEnum.Cell Then Return r = mRow AndAlso c = mCol
            Return IsRowSelected(r)
        End Function

        ''' <summary>A cursor outside the scrollable rows or columns moves to the nearest one, or to -1.</summary>
        Private Shared Function Clamp(i As Integer, fixed As Integer, count As Integer) As Integer
            If i >= count Then i = count - 1
            If i < fixed Then i = If(count > fixed, fixed, -1)
            Return i
        End Function

        Public ReadOnly Property MouseRow As Integer
            Get
                Return mMouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return mMouseCol
            End Get
        End Property
#End Region

#Region "Layout"
        ''' <summary>Edges of rows and columns in content pixels, and the counts that do not scroll.</summary>
        Private Class Geo
            Public X(), Y() As Integer, FC, FR As Integer
        End Class

        Private Function Geometry() As Geo
            Dim g As New Geo With {.FC = Math.Min(Cols.Fixed, Cols.Count), .FR = Math.Min(Rows.Fixed + Rows.Frozen, Rows.Count)}
            Dim w = Cols.List.Select(Function(c) If(c.Visible, c.Width, 0)).ToArray()
            If ExtendLastCol AndAlso w.Any(Function(x) x > 0) Then
                Dim last = Array.FindLastIndex(w, Function(x) x > 0)
                w(last) += Math.Max(0, ViewWidth - w.Sum())
            End If
            g.X = Edges(w)
            g.Y = Edges(Rows.List.Select(Function(r) r.HeightDisplay).ToArray())
            Return g
        End Function

        Private Shared Function Edges(sizes() As Integer) As Integer()
            Dim e(sizes.Length) As Integer
            For i = 0 To sizes.Length - 1
                e(i + 1) = e(i) + sizes(i)
            Next
            Return e
        End Function

        Private ReadOnly Property ViewWidth As Integer
            Get
                Return ClientSize.Width - If(mV.Visible, mV.Width, 0)
            End Get
        End Property

        Private ReadOnly Property ViewHeight As Integer
            Get
                Return ClientSize.Height - If(mH.Visible, mH.Height, 0)
            End Get
        End Property

        Private Function CellBounds(g As Geo, r As Integer, c As Integer) As Rectangle
            Return New Rectangle(g.X(c) - If(c >= g.FC, mH.Value, 0), g.Y(r) - If(r >= g.FR, mV.Value, 0), g.X(c + 1) - g.X(c), g.Y(r + 1) - g.Y(r))
        End Function

        ''' <summary>Index of the row or column at pixel p; the part past the frozen ones is scrolled.</summary>
        Private Shared Function Find(e() As Integer, frozen As Integer, p As Integer, scroll As Integer) As Integer
            If p >= e(frozen) Then p += scroll
            For i = 0 To e.Length - 2
                If p >= e(i) AndAlso p < e(i + 1) Then Return i
            Next
            Return -1
        End Function

        Public Function HitTest(x As Integer, y As Integer) As THit
            Dim g = Geometry(), h As New THit
            If x >= 0 AndAlso y >= 0 AndAlso x < ViewWidth AndAlso y < ViewHeight Then
                h.Row = Find(g.Y, g.FR, y, mV.Value)
                h.Column = Find(g.X, g.FC, x, mH.Value)
            End If
            h.Type = If(h.Row < 0 OrElse h.Column < 0, HitTestTypeEnum.None, If(h.Row < Rows.Fixed, HitTestTypeEnum.ColumnHeader,
                     If(h.Column < Cols.Fixed, HitTestTypeEnum.RowHeader, HitTestTypeEnum.Cell)))
            Return h
        End Function

        ''' <summary>Counts, sizes or bars changed: keep the cursor inside, fit the scroll bars, redraw.</summary>
        Friend Sub Changed() Implements IGrid.Changed
            mRow = Clamp(mRow, Rows.Fixed, Rows.Count) : mRowSel = Clamp(mRowSel, Rows.Fixed, Rows.Count)
            mCol = Clamp(mCol, Cols.Fixed, Cols.Count) : mColSel = Clamp(mColSel, Cols.Fixed, Cols.Count)
            Dim g = Geometry(), width = Cols.List.Where(Function(c) c.Visible).Sum(Function(c) c.Width)
            Dim wantV = (mScrollBars And System.Windows.Forms.ScrollBars.Vertical) <> 0 AndAlso g.Y(Rows.Count) > ClientSize.Height
            Dim wantH = (mScrollBars And System.Windows.Forms.ScrollBars.Horizontal) <> 0 AndAlso width > ClientSize.Width - If(wantV, mV.Width, 0)
            FitBar(mV, wantV, g.Y(Rows.Count) - g.Y(g.FR), ClientSize.Height - If(wantH, mH.Height, 0) - g.Y(g.FR))
            FitBar(mH, wantH, width - g.X(g.FC), ClientSize.Width - If(wantV, mV.Width, 0) - g.X(g.FC))
            Invalidate()
        End Sub

        Private Shared Sub FitBar(bar As ScrollBar, show As Boolean, content As Integer, view As Integer)
            bar.Visible = show
            If Not show Then
                bar.Value = 0
                Return
            End If
            bar.Maximum = Math.Max(0, content - 1)
            bar.LargeChange = Math.Max(1, view)
            bar.SmallChange = 18
            bar.Value = Math.Max(0, Math.Min(bar.Value, content - view))
        End Sub

        Private Sub EnsureVisible(r As Integer, c As Integer)
            Dim g = Geometry()
            If r >= g.FR AndAlso r < Rows.Count AndAlso mV.Visible Then mV.Value = Fit(mV, g.Y(r) - g.Y(g.FR), g.Y(r + 1) - g.Y(g.FR), ViewHeight - g.Y(g.FR))
            If c >= g.FC AndAlso c < Cols.Count AndAlso mH.Visible Then mH.Value = Fit(mH, g.X(c) - g.X(g.FC), g.X(c + 1) - g.X(g.FC), ViewWidth - g.X(g.FC))
        End Sub

        Private Shared Function Fit(bar As ScrollBar, first As Integer, last As Integer, size As Integer) As Integer
            Dim v = bar.Value
            If last - v > size Then v = last - size
            If first < v Then v = first
            Return Math.Max(0, Math.Min(v, bar.Maximum - bar.LargeChange + 1))
        End Function

        ''' <summary>Scroll offsets, as negative numbers.</summary>
        Public Property ScrollPosition As Point
            Get
                Return New Point(-mH.Value, -mV.Value)
            End Get
            Set(value As Point)
                mH.Value = Math.Max(0, Math.Min(-value.X, mH.Maximum - mH.LargeChange + 1))
                mV.Value = Math.Max(0, Math.Min(-value.Y, mV.Maximum - mV.LargeChange + 1))
            End Set
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Changed()
        End Sub
#End Region

#Region "Drawing"
        Public Sub ShowSortAt(order As SortFlags, col As Integer)
            mSortOrder = order
            mSortCol = col
            Invalidate()
        End Sub

        ''' <summary>Scrolling cells first, then the frozen rows and columns over them, the corner last.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = Geometry(), gr = e.Graphics
            gr.Clear(Styles.EmptyArea.BackColor)
            For pass = 0 To 3
                For r = 0 To Rows.Count - 1
                    For c = 0 To Cols.Count - 1
                        If If(r < g.FR, 2, 0) + If(c < g.FC, 1, 0) <> pass Then Continue For
                        Dim rc = CellBounds(g, r, c)
                        If rc.Width > 0 AndAlso rc.Height > 0 AndAlso rc.IntersectsWith(e.ClipRectangle) Then DrawCell(gr, r, c, rc)
                    Next
                Next
            Next
            If Focused AndAlso FocusRect <> FocusRectEnum.None AndAlso mRow >= 0 AndAlso mCol >= 0 Then
                Using p As New Pen(SystemColors.WindowText, If(FocusRect = FocusRectEnum.Heavy, 2, 1))
                    Dim rc = CellBounds(g, mRow, mCol)
                    gr.DrawRectangle(p, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
                End Using
            End If
            If BorderStyle = Util.BaseControls.BorderStyleEnum.FixedSingle Then
                gr.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            ElseIf BorderStyle = Util.BaseControls.BorderStyleEnum.Light3D Then
                ControlPaint.DrawBorder3D(gr, ClientRectangle, Border3DStyle.SunkenOuter)
            End If
            MyBase.OnPaint(e)
        End Sub

        Private Sub DrawCell(gr As Graphics, r As Integer, c As Integer, rc As Rectangle)
            Dim fixedCell = r < Rows.Fixed OrElse c < Cols.Fixed, col = Cols(c)
            Dim layers = {Rows(r).CellAt(col, False)?.Style, Rows(r).Style, col.Style, If(fixedCell, Styles.Fixed, Styles.Normal)}
            Dim back = layers.First(Function(s) s IsNot Nothing AndAlso Not s.BackColor.IsEmpty).BackColor
            Dim fore = layers.First(Function(s) s IsNot Nothing AndAlso Not s.ForeColor.IsEmpty).ForeColor
            If Not fixedCell AndAlso IsCellSelected(r, c) Then
                back = SystemColors.Highlight
                fore = SystemColors.HighlightText
            End If
            Using b As New SolidBrush(back)
                gr.FillRectangle(b, rc)
            End Using
            Dim value = GetData(r, c), text = rc
            Dim img = If(col.ImageMap IsNot Nothing AndAlso value IsNot Nothing, TryCast(col.ImageMap(value), Image), Nothing)
            If img IsNot Nothing Then
                Dim x = rc.X + 2
                If col.ImageAlign = Global.C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter Then x = rc.X + (rc.Width - img.Width) \ 2
                If col.ImageAlign = Global.C1.Win.C1FlexGrid.ImageAlignEnum.RightCenter Then x = rc.Right - img.Width - 2
                gr.DrawImage(img, x, rc.Y + (rc.Height - img.Height) \ 2, img.Width, img.Height)
                text = Rectangle.FromLTRB(rc.X + img.Width + 2, rc.Y, rc.Right, rc.Bottom)
            End If
            If img Is Nothing OrElse col.ImageAndText Then
                Using b As New SolidBrush(fore), f As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
                    gr.DrawString(Display(c, value), Font, b, RectangleF.FromLTRB(text.X + 2, text.Y, text.Right - 2, text.Bottom), f)
                End Using
            End If
            If r = Rows.Fixed - 1 AndAlso c = mSortCol AndAlso mSortOrder <> SortFlags.None Then
                Dim x = rc.Right - 10, y = rc.Y + rc.Height \ 2, d = If(mSortOrder = SortFlags.Ascending, -3, 3)
                gr.FillPolygon(SystemBrushes.ControlDark, {New Point(x - 4, y - d), New Point(x + 4, y - d), New Point(x, y + d)})
            End If
            Using p As New Pen(If(fixedCell, SystemColors.ControlDark, Styles.Normal.Border.Color))
                gr.DrawLine(p, rc.Right - 1, rc.Y, rc.Right - 1, rc.Bottom - 1)
                gr.DrawLine(p, rc.X, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
            End Using
        End Sub
#End Region

#Region "Mouse and keys"
        ''' <summary>
        ''' BeforeMouseDown comes first and can cancel the grid's own handling: a left click on a fixed
        ''' row starts a column resize at a column edge and sorts elsewhere, on a cell it selects.
        ''' MouseDown follows with the new selection in place.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim h = HitTest(e.X, e.Y)
            mMouseRow = h.Row : mMouseCol = h.Column
            Dim a As New TMouse With {.Button = e.Button, .X = e.X, .Y = e.Y}
            RaiseEvent BeforeMouseDown(Me, a)
            If Not a.Cancel AndAlso e.Button = MouseButtons.Left AndAlso h.Row >= 0 Then
                mResizeCol = ResizeColAt(e.X, h)
                If mResizeCol >= 0 Then
                    Dim rc As New TRowCol With {.Row = -1, .Col = mResizeCol}
                    RaiseEvent BeforeResizeColumn(Me, rc)
                    If rc.Cancel Then mResizeCol = -1
                ElseIf h.Row < Rows.Fixed Then
                    If h.Column >= 0 AndAlso AllowSorting <> AllowSortingEnum.None Then Sort(h.Column)
                Else
                    SelectAt(h.Row, Math.Max(h.Column, Cols.Fixed))
                    mSelecting = True
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Sub SelectAt(r As Integer, c As Integer)
            Dim shift = (ModifierKeys And Keys.Shift) <> 0, ctrl = (ModifierKeys And Keys.Control) <> 0
            If SelectionMode <> SelectionModeEnum.ListBox Then
                SetSel(If(shift AndAlso mRow >= 0, mRow, r), If(shift AndAlso mCol >= 0, mCol, c), r, c)
            ElseIf ctrl Then
                Rows(r).IsChecked = Not Rows(r).IsChecked
                SetSel(r, c, r, c)
            ElseIf shift AndAlso mRow >= 0 Then
                For i = Math.Min(mRow, r) To Math.Max(mRow, r)
                    Rows(i).IsChecked = True
                Next
                SetSel(mRow, c, r, c)
            Else
                Row = r
                Col = c
            End If
            Invalidate()
        End Sub

        ''' <summary>The column whose right edge is within 3 pixels of x on a fixed row, or -1.</summary>
        Private Function ResizeColAt(x As Integer, h As HitTestInfo) As Integer
            If AllowResizing = AllowResizingEnum.None OrElse h.Row < 0 OrElse h.Row >= Rows.Fixed Then Return -1
            Dim g = Geometry()
            For c = 0 To Cols.Count - 1
                Dim rc = CellBounds(g, h.Row, c)
                If rc.Width > 0 AndAlso Math.Abs(rc.Right - x) <= 3 Then Return c
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim h = HitTest(e.X, e.Y)
            mMouseRow = h.Row : mMouseCol = h.Column
            If mResizeCol >= 0 Then
                Cols(mResizeCol).Width = Math.Max(1, e.X - CellBounds(Geometry(), 0, mResizeCol).X)
            ElseIf mSelecting AndAlso e.Button = MouseButtons.Left AndAlso h.Row >= Rows.Fixed AndAlso h.Column >= 0 AndAlso SelectionMode <> SelectionModeEnum.ListBox Then
                SetSel(mRow, mCol, h.Row, h.Column)
            Else
                Cursor = If(ResizeColAt(e.X, h) >= 0, Cursors.VSplit, Cursors.Default)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If mResizeCol >= 0 Then RaiseEvent AfterResizeColumn(Me, New TRowCol With {.Row = -1, .Col = mResizeCol})
            mResizeCol = -1
            mSelecting = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If mV.Visible Then mV.Value = Math.Max(0, Math.Min(mV.Value - e.Delta \ 40 * Rows.DefaultSize, mV.Maximum - mV.LargeChange + 1))
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnDragOver(e As DragEventArgs)
            Dim p = PointToClient(New Point(e.X, e.Y)), h = HitTest(p.X, p.Y)
            mMouseRow = h.Row : mMouseCol = h.Column
            MyBase.OnDragOver(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            Dim a As New TMouse With {.Button = e.Button, .X = e.X, .Y = e.Y}
            RaiseEvent BeforeDoubleClick(Me, a)
            Dim h = HitTest(e.X, e.Y)
            If Not a.Cancel AndAlso h.Type = HitTestTypeEnum.Cell Then StartEditing(h.Row, h.Column, Nothing)
            MyBase.OnMouseDoubleClick(e)
        End Sub

        ''' <summary>A header click asks BeforeSort, whose handler orders the bound list, then shows the order.</summary>
        Private Sub Sort(col As Integer)
            ' Nothing here reorders rows, bound or not; only the arrow drawn in the header
            ' changes. C1FlexGrid sorts the rows itself when a header is clicked, unless
            ' BeforeSort is cancelled.
            Dim a As New TSort With {.Col = col, .Order = If(col = mSortCol AndAlso mSortOrder = SortFlags.Ascending, SortFlags.Descending, SortFlags.Ascending)}
            RaiseEvent BeforeSort(Me, a)
            If a.Cancel Then Return
            ShowSortAt(a.Order, col)
            RaiseEvent AfterSort(Me, a)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
                Case Keys.Tab
                    Return KeyActionTab <> KeyActionEnum.None
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Arrows move the cursor; Enter and Tab act as KeyActionEnter and KeyActionTab say.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim r = mRow, c = mCol
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.F2 : StartEditing(mRow, mCol, Nothing)
                Case Keys.Enter : If KeyActionEnter = KeyActionEnum.MoveDown Then r += 1
                Case Keys.Tab
                    If KeyActionTab = KeyActionEnum.MoveAcrossOut Then
                        c += If(e.Shift, -1, 1)
                        If c >= Cols.Count Then c = Cols.Fixed : r += 1
                        If c < Cols.Fixed Then c = Cols.Count - 1 : r -= 1
                        If r < Rows.Fixed OrElse r >= Rows.Count Then Parent.SelectNextControl(Me, Not e.Shift, True, True, True)
                    End If
            End Select
            If r >= Rows.Fixed AndAlso r < Rows.Count AndAlso c >= Cols.Fixed AndAlso c < Cols.Count Then
                Row = r
                Col = c
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) Then StartEditing(mRow, mCol, e.KeyChar.ToString())
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub
#End Region

#Region "Editing"
        ''' <summary>A text box over the cell; scrolling cells only, and no read-only bound field.</summary>
        Private Sub StartEditing(r As Integer, c As Integer, first As String)
            ' Every cell is edited in a plain text box, even one with a DataMap or a Boolean
            ' field. For those, C1FlexGrid offers a drop-down list or a check box.
            If Not AllowEditing OrElse r < Rows.Fixed OrElse c < Cols.Fixed OrElse r >= Rows.Count OrElse c >= Cols.Count Then Return
            If RowItem(r) IsNot Nothing AndAlso Field(c)?.IsReadOnly Then Return
            mEditRow = r : mEditCol = c
            mEditor.Bounds = CellBounds(Geometry(), r, c)
            mEditor.Text = If(first, GetDataDisplay(r, c))
            mEditor.Visible = True
            mEditor.Focus()
            If first Is Nothing Then mEditor.SelectAll() Else mEditor.SelectionStart = 1
        End Sub

        Private Sub FinishEditing(commit As Boolean)
            If Not mEditor.Visible Then Return
            mEditor.Visible = False
            If commit Then SetData(mEditRow, mEditCol, mEditor.Text)
            Focus()
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                FinishEditing(e.KeyCode = Keys.Enter)
                e.SuppressKeyPress = True
            End If
        End Sub
#End Region

    End Class

End Namespace
