' Extends the WinForms TabControl so that it paints its own headers, page frame and background. It
' can also hide pages and restore them later, refuses to select disabled pages, and raises
' separate mouse events for tab headers. Painting goes through OnPaintBackground. That method
' composes a full-size bitmap from a cached picture of the parent (drawBufferImage), the back
' colour, drawBorder and one paintTab call per tab, with the selected tab painted last. Each
' paintTab builds the tab in a horizontal frame with createTabBaseBitmap and the paint*Tab
' routines, writes image and text through OnDrawItem, then turns the bitmap into place for Left
' and Right alignment. Selection changes made by mouse press, Alt+arrows and Ctrl+Tab all pass
' through OnSelectedIndexChanging, which raises the cancellable SelectedIndexChanging event before
' assigning SelectedTab, and OnSelecting then cancels any disabled target.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Design
Imports System.ComponentModel.Design
Imports System.Security.Permissions
Imports System.Reflection
Imports Landador.Extensions

Namespace Controlli

    ''' <summary>
    ''' Owner-drawn tab control whose DrawMode is fixed at OwnerDrawFixed for its whole life,
    ''' because the public DrawMode is shadowed as read-only. The hover index and the parent
    ''' snapshot are kept in fields shared by the mouse handlers and the paint routines.
    ''' </summary>
    <ToolboxItemFilterAttribute("Containers"), ToolboxBitmap(GetType(TabControl))>
    Public Class TabControlEx
        Inherits TabControl
        ''' <summary>
        ''' When True, ProcessCmdKey swallows only the exact Ctrl+Tab combination; Ctrl+Shift+Tab,
        ''' Ctrl+PageUp, Ctrl+PageDown and Alt+arrows still change page.
        ''' </summary>
        Private mDisableNavigationByKeys As Boolean
        ''' <summary>
        ''' Shown on a right-button release over a tab header; when set it takes precedence over
        ''' mTabContextMenu, so at most one menu opens per release.
        ''' </summary>
        Private mTabContextMenuStrip As ContextMenuStrip
        ''' <summary>
        ''' Used only when mTabContextMenuStrip is Nothing.
        ''' </summary>
        Private mTabContextMenu As ContextMenu
        Private mNoHeader As Boolean
        ''' <summary>
        ''' Every page that was in TabPages at any HideTabPage call; the list only grows, and
        ''' ShowTabPage restores only pages found here.
        ''' </summary>
        Private mAllTabPages As New List(Of TabPage)

        Public Sub New()
            ' UserPaint with AllPaintingInWmPaint routes all drawing through OnPaintBackground and
            ' OnPaint, and ResizeRedraw repaints the whole control on every size change.
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.Opaque, False)
            ' Set on the base property because the public DrawMode is shadowed as read-only.
            MyBase.DrawMode = TabDrawMode.OwnerDrawFixed
            ' Buffering is done by hand in OnPaintBackground, so the control-level flag stays off.
            MyBase.DoubleBuffered = False
        End Sub

        ''' <summary>
        ''' The Tab* events are raised only while the pointer is over a tab header; elsewhere the
        ''' matching base Mouse* handler runs instead, so each mouse message reaches listeners of
        ''' one kind or the other, never both.
        ''' </summary>
        <Category("Mouse")>
        Public Shadows Event TabMouseUp As MouseEventHandler
        <Category("Mouse")>
        Public Shadows Event TabMouseDown As MouseEventHandler
        <Category("Mouse")>
        Public Shadows Event TabClick As MouseEventHandler
        <Category("Mouse")>
        Public Shadows Event TabDoubleClick As MouseEventHandler
        <Category("Mouse")>
        Public Shadows Event TabMouseEnter As EventHandler
        <Category("Mouse")>
        Public Shadows Event TabMouseLeave As EventHandler
        <Category("Mouse")>
        Public Shadows Event TabMouseHover As EventHandler
        <Category("Mouse")>
        Public Shadows Event TabMouseMove As MouseEventHandler
        ''' <summary>
        ''' Raised by ProcessCmdKey before Ctrl+Tab navigation; a handler that sets Handled stops
        ''' the page change, while the key still counts as processed.
        ''' </summary>
        <Category("Key")>
        Public Shadows Event CtrlTabPress As KeyEventHandler
        ''' <summary>
        ''' Raised by OnSelectedIndexChanging before SelectedTab is assigned; setting Cancel keeps
        ''' the current page.
        ''' </summary>
        <Category("Behavior")>
        Public Shadows Event SelectedIndexChanging As TabControlCancelEventHandler

        ''' <summary>
        ''' Records every current page in mAllTabPages, skipping duplicates, before removing tb, so
        ''' that ShowTabPage can put it back later; a page not currently in TabPages is ignored.
        ''' Example: with pages A, B and C, hiding B records A, B and C and leaves A and C on
        ''' screen.
        ''' </summary>
        Public Sub HideTabPage(ByVal tb As TabPage)
            Dim ListPages As TabPage
            If Me.TabPages.Contains(tb) Then
                For Each ListPages In Me.TabPages
                    If mAllTabPages.Contains(ListPages) Then
                    Else
                        mAllTabPages.Add(ListPages)
                    End If
                Next
                Me.TabPages.Remove(tb)
            End If
        End Sub

        ''' <summary>
        ''' Appends tb only if an earlier HideTabPage recorded it and it is not already shown, so
        ''' after hiding B from A, B, C this gives A, C, B. A page that was never recorded is
        ''' ignored silently.
        ''' </summary>
        Public Sub ShowTabPage(ByVal tb As TabPage)
            If mAllTabPages.Contains(tb) Then
                If Me.TabPages.Contains(tb) Then
                Else
                    Me.TabPages.Add(tb)
                End If
            Else
            End If

        End Sub

        ''' <summary>
        ''' Same checks as the single-argument overload, but inserts at index while index is below
        ''' the page count and appends otherwise. With A and C shown, index 1 restores A, B, C and
        ''' index 5 gives A, C, B. A negative index is passed to Insert unchanged.
        ''' </summary>
        Public Sub ShowTabPage(ByVal tb As TabPage, ByVal index As Integer)
            If mAllTabPages.Contains(tb) Then
                If Me.TabPages.Contains(tb) Then
                Else
                    If index < Me.TabPages.Count Then
                        Me.TabPages.Insert(index, tb)
                    Else
                        Me.TabPages.Add(tb)
                    End If
                End If
            Else
            End If
        End Sub

        ''' <summary>
        ''' Refuses disabled pages by cancelling before the base handler runs, so no Selecting event
        ''' is raised for them; an index of -1 also skips the base handler.
        ''' </summary>
        Protected Overrides Sub OnSelecting(ByVal e As TabControlCancelEventArgs)
            If e.TabPageIndex > -1 Then
                If Not (Me.TabPages(e.TabPageIndex).Enabled) Then
                    e.Cancel = True
                Else
                    MyBase.OnSelecting(e)
                End If
            End If
        End Sub

        <Category("Behavior"), DefaultValue(False), Description("Attiva o disattiva i tasti per navigare tra le schede.")>
        Public Property DisableNavigationByKeys() As Boolean
            Get
                Return mDisableNavigationByKeys
            End Get
            Set(ByVal value As Boolean)
                mDisableNavigationByKeys = value
            End Set
        End Property

        <Category("Behavior"), DefaultValue(DirectCast(Nothing, ContextMenuStrip)), Description("Menu contestuale che appare quando l'utente fa clic con il pulsante destro del mouse sulla scheda.")>
        Public Property TabContextMenuStrip() As ContextMenuStrip
            Get
                Return mTabContextMenuStrip
            End Get
            Set(ByVal value As ContextMenuStrip)
                mTabContextMenuStrip = value
            End Set
        End Property
        <Category("Behavior"), Browsable(False), DefaultValue(DirectCast(Nothing, ContextMenu)), Description("Menu contestuale che appare quando l'utente fa clic con il pulsante destro del mouse sulla scheda.")>
        Public Property TabContextMenu() As ContextMenu
            Get
                Return mTabContextMenu
            End Get
            Set(ByVal value As ContextMenu)
                mTabContextMenu = value
            End Set
        End Property

        <Category("Behavior"), DefaultValue(False), Description("Nasconde la Tab Header.")>
        Public Property NoHeader() As Boolean
            Get
                Return mNoHeader
            End Get
            Set(ByVal value As Boolean)
                mNoHeader = value
            End Set
        End Property

#Region " Fields "

        ''' <summary>
        ''' Color.Empty means unset: BackColor then follows the parent's colour, or the base default
        ''' when there is no parent.
        ''' </summary>
        Private mBackColor As Color = Color.Empty
        ''' <summary>
        ''' When False, only DisplayRectangle is filled with BackColor, so the parent snapshot stays
        ''' visible around the header strip.
        ''' </summary>
        Private mUseBackColorBehindTabs As Boolean
        ''' <summary>
        ''' When True, changing BackColor also moves TabColor to a darker shade, but only while
        ''' TabColor was still following the old back colour.
        ''' </summary>
        Private mTabColorDarker As Boolean
        ''' <summary>
        ''' Snapshot of what the parent paints under this control. It is drawn first in
        ''' OnPaintBackground and copied under see-through tabs, and drawBufferImage rebuilds it.
        ''' </summary>
        Private mBufferImage As Bitmap
        ''' <summary>
        ''' Color.Empty means unset: TabColor then reads as BackColor, while paint3DTab falls back
        ''' to the page's own BackColor instead.
        ''' </summary>
        Private mTabColor As Color = Color.Empty
        ''' <summary>
        ''' Starts at DefaultSelectedTabColor; an Empty value is replaced by that default on the
        ''' next read through SelectedTabColor.
        ''' </summary>
        Private mSelectedTabColor As Color = DefaultSelectedTabColor
        ''' <summary>
        ''' Set the first time the control becomes visible, so the disabled-selection check in
        ''' OnVisibleChanged runs only once.
        ''' </summary>
        Private mFirstShown As Boolean
        Private mDoubleBufferTabpages As Boolean
        Private mRotateImageWithTab As Boolean
        ''' <summary>
        ''' Fill colour for an enabled, unselected, hovered Normal tab while HotTrack is on.
        ''' </summary>
        Private mHotColor As Color = SystemColors.HotTrack
        ''' <summary>
        ''' Chooses the gradient fill instead of the flat fill in paint3DTab.
        ''' </summary>
        Private mBevel As Boolean

#End Region

#Region " Misc Properties "

        ''' <summary>
        ''' Index of the tab under the pointer, or -1 for none; paintFlatTab outlines that tab when
        ''' HotTrack is on.
        ''' </summary>
        Private mHotTabID As Integer = -1

        ''' <summary>
        ''' Opaque colour that matches the DefaultValue attribute of SelectedTabColor, so the
        ''' designer treats that value as unchanged.
        ''' </summary>
        Public Shared ReadOnly Property DefaultSelectedTabColor As Color
            Get
                Return Color.FromArgb(255, 211, 89)
            End Get
        End Property

        <DefaultValue(False), Category("Appearance"), Description("Gets/sets whether or not the TabColor is BackColor darker.")>
        Public Property TabColorDarker() As Boolean
            Get
                Return Me.mTabColorDarker
            End Get
            Set(ByVal value As Boolean)
                Me.mTabColorDarker = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The getter resolves an unset colour through the parent first, then through the base
        ''' default. The setter compares TabColor with three colours: the new colour, the previous
        ''' resolved colour, and that previous colour darkened by 30. If TabColorDarker is on and
        ''' any of them matches, TabColor becomes the new colour darkened by 30. A TabColor chosen
        ''' separately is left alone.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Always), Browsable(True), DefaultValue(GetType(Color), "Control")>
        Public Overrides Property BackColor() As Color
            Get
                If Me.mBackColor.Equals(Color.Empty) AndAlso Me.Parent IsNot Nothing Then
                    Return Me.Parent.BackColor
                ElseIf Me.mBackColor.Equals(Color.Empty) Then
                    Return MyBase.BackColor	  ' Use default Control backcolor
                Else
                    Return Me.mBackColor
                End If
            End Get
            Set(ByVal value As Color)
                ' Captured before the store, so b is the colour shown until now, which may have
                ' come from the parent.
                Dim b As Color = BackColor
                Me.mBackColor = value
                ' Raised by hand because the value is stored in mBackColor rather than in
                ' MyBase.BackColor; the OnBackColorChanged override then invalidates the control.
                OnBackColorChanged(System.EventArgs.Empty)
                If Me.mTabColorDarker Then
                    ' Example: with TabColor never set, TabColor already reads as the new
                    ' BackColor, so the first test matches and TabColor is stored as
                    ' DarkColor(new, 30). At the next change that stored value equals
                    ' DarkColor(old, 30), which the third test catches, so the tab keeps tracking
                    ' the back colour.
                    If Me.TabColor = Me.mBackColor OrElse Me.TabColor = b OrElse Me.TabColor = Drawing.Colors.DarkColor(b, 30) Then
                        Me.TabColor = Drawing.Colors.DarkColor(Me.mBackColor, 30)
                    End If
                End If
            End Set
        End Property

        <DefaultValue(False), Category("Appearance"), Description("Gets/sets whether or not the BackColor should be painted behind tabs.")>
        Public Property UseBackColorBehindTabs() As Boolean
            Get
                Return Me.mUseBackColorBehindTabs
            End Get
            Set(ByVal value As Boolean)
                Me.mUseBackColorBehindTabs = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Reads through BackColor when unset, so an unset TabColor follows the back colour,
        ''' including a colour inherited from the parent.
        ''' </summary>
        <Category("Appearance"), Description("The color of unselected tabs without Visual Style."), DefaultValue(GetType(Color), "Control")>
        Public Property TabColor() As Color
            Get
                If Me.mTabColor.Equals(Color.Empty) Then
                    Return Me.BackColor
                Else
                    Return Me.mTabColor
                End If
            End Get
            Set(ByVal value As Color)
                Me.mTabColor = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Assigning Color.Empty is undone on the next read, which stores and returns
        ''' DefaultSelectedTabColor.
        ''' </summary>
        <Description("The color of the selected tab without Visual Style."), DefaultValue(GetType(Color), "255, 211, 89"), Category("Appearance")>
        Public Property SelectedTabColor() As Color
            Get
                If Me.mSelectedTabColor.Equals(Color.Empty) Then
                    Me.mSelectedTabColor = DefaultSelectedTabColor
                End If

                Return Me.mSelectedTabColor
            End Get
            Set(ByVal value As Color)
                Me.mSelectedTabColor = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Controls whether OnDrawItem pre-rotates the image to cancel the turn that paintTab later
        ''' applies to Left and Right tabs; the setter skips repainting when the value does not
        ''' change.
        ''' </summary>
        <DefaultValue(False), Description("Gets/sets whether or not a tabs Image should be rotated with the tab."), Category("Appearance")>
        Public Property RotateImageWithTab() As Boolean
            Get
                Return Me.mRotateImageWithTab
            End Get
            Set(ByVal value As Boolean)
                If Me.mRotateImageWithTab = value Then Exit Property
                Me.mRotateImageWithTab = value
                Me.Invalidate()
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Always), Browsable(True)>
        Public Overrides Property ForeColor() As Color
            Get
                Return MyBase.ForeColor
            End Get
            Set(ByVal value As Color)
                MyBase.ForeColor = value
            End Set
        End Property

        <DefaultValue(GetType(Color), "HotTrack"), Description("The color of text on a tab which the mouse is over. Only applies if HotTrack is true."), Category("Appearance")>
        Public Property HotColor() As Color
            Get
                Return Me.mHotColor
            End Get
            Set(ByVal value As Color)
                Me.mHotColor = value
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Only the currently selected page is updated by the setter. Every other page receives the
        ''' value when it becomes selected, through OnSelectedIndexChanged, and an unchanged value
        ''' does nothing.
        ''' </summary>
        <Description("Sets DoubleBuffer on TabPages to help with flicker. Should only be set if using transparency."), Category("Behavior"), DefaultValue(False)>
        Public Property DoubleBufferTabPages() As Boolean
            Get
                Return Me.mDoubleBufferTabpages
            End Get
            Set(ByVal value As Boolean)
                If Me.mDoubleBufferTabpages = value Then Exit Property
                Me.mDoubleBufferTabpages = value

                ' Apply value to existing pages
                If Me.SelectedIndex <> -1 Then
                    Me.setDoubleBuffered(Me.SelectedTab)
                End If
            End Set
        End Property

#End Region

#Region " Hidden Properties "

        ' DrawMode is always OwnerDrawFixed

        <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
        Public Shadows ReadOnly Property DrawMode() As TabDrawMode
            Get
                Return MyBase.DrawMode
            End Get
        End Property

#End Region

#Region " Overridden Properties "

        ''' <summary>
        ''' Area left for page content. tw is the inset of the frame that drawBorder draws (4 for
        ''' Normal, 0 for the button styles), and s is the depth of all header rows. Example:
        ''' Normal, Top, ItemSize height 18, one row, 200 by 100 control: s = 5 + 18 = 23, giving
        ''' (4, 23, 192, 73). With Buttons the same sizes give s = 3 + 18 = 21 and (0, 21, 200, 79).
        ''' </summary>
        Public Overrides ReadOnly Property DisplayRectangle() As Rectangle
            Get
                Dim tp As Integer = Me.ItemSize.Height
                Dim s As Integer = 5
                Dim tw As Integer = 0

                If Me.Appearance = TabAppearance.Normal Then
                    tw = 4
                End If

                ' Top and Bottom are the two lowest TabAlignment values, so horizontal tabs take
                ' their header depth from the item height and vertical tabs from the item width.
                If Me.Alignment <= TabAlignment.Bottom Then
                    tp = Me.ItemSize.Height
                Else
                    tp = Me.ItemSize.Width
                End If

                If Me.Appearance = TabAppearance.Normal Then
                    s = 5 + tp * Me.RowCount
                Else
                    s = (3 + tp) * Me.RowCount
                End If

                ' The header rows sit on the aligned side. Left shifts the page right by s, Right
                ' only narrows it, Bottom only shortens it, and Top (the Else case) shifts it
                ' down.
                Select Case Alignment
                    Case TabAlignment.Bottom
                        Return New Rectangle(tw, tw, Width - (tw * 2), Height - s - tw)
                    Case TabAlignment.Left
                        Return New Rectangle(s, tw, Width - s - tw, Height - (tw * 2))
                    Case TabAlignment.Right
                        Return New Rectangle(tw, tw, Width - s - tw, Height - (tw * 2))
                    Case Else
                        Return New Rectangle(tw, s, Width - (tw * 2), Height - s - tw)
                End Select
            End Get
        End Property
#End Region

#Region " Custom Properties "

        <Category("Behavior"), DefaultValue(False), Description("Tab Header sfumate.")>
        Public Property Bevel() As Boolean
            Get
                Return mBevel
            End Get
            Set(ByVal value As Boolean)
                mBevel = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Resolves the tab under the current cursor position rather than an event location, so it
        ''' can be read outside mouse handlers; Nothing when the pointer is over no header.
        ''' </summary>
        <Browsable(False)>
        Public ReadOnly Property HoverTab() As TabPage
            Get
                Return Me.tabFromPoint(PointToClient(Control.MousePosition))
            End Get
        End Property

#End Region

#Region " Overridden Events "

        ''' <summary>
        ''' On a header, a right-button release shows TabContextMenuStrip at the pointer, and
        ''' TabContextMenu only when no strip is set. The base MouseUp is not raised for releases
        ''' over headers.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(e.Location)
            If hitIndex <> -1 Then
                RaiseEvent TabMouseUp(Me, e)
                If e.Button = MouseButtons.Right AndAlso Not (Me.mTabContextMenuStrip Is Nothing) Then
                    Me.TabContextMenuStrip.Show(Me, e.Location)
                End If
                If e.Button = MouseButtons.Right AndAlso Not (Me.mTabContextMenu Is Nothing) AndAlso (Me.mTabContextMenuStrip Is Nothing) Then
                    Me.TabContextMenu.Show(Me, e.Location)
                End If
            Else
                MyBase.OnMouseUp(e)
            End If
        End Sub

        ''' <summary>
        ''' A press on a header selects the page by hand. The cancellable arguments go through
        ''' OnSelectedIndexChanging, which raises SelectedIndexChanging and then assigns
        ''' SelectedTab, and OnSelecting there refuses disabled pages.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(e.Location)
            If hitIndex <> -1 Then
                RaiseEvent TabMouseDown(Me, e)
                Dim e1 As New TabControlCancelEventArgs(TabPages(hitIndex), hitIndex, False, TabControlAction.Selecting)
                Me.OnSelectedIndexChanging(e1)
            Else
                MyBase.OnMouseDown(e)
            End If
        End Sub

        ''' <summary>
        ''' Header clicks raise TabClick in place of MouseClick; clicks elsewhere reach the base
        ''' handler.
        ''' </summary>
        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(e.Location)
            If hitIndex <> -1 Then
                RaiseEvent TabClick(Me, e)
            Else
                MyBase.OnMouseClick(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(e.Location)
            If hitIndex <> -1 Then
                RaiseEvent TabDoubleClick(Me, e)
            Else
                MyBase.OnMouseDoubleClick(e)
            End If
        End Sub

        ''' <summary>
        ''' EventArgs carries no location, so this handler and the leave and hover handlers hit-test
        ''' the cursor position mapped into client coordinates.
        ''' </summary>
        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(PointToClient(Control.MousePosition))
            If hitIndex <> -1 Then
                RaiseEvent TabMouseEnter(Me, e)
            Else
                MyBase.OnMouseEnter(e)
            End If
        End Sub

        ''' <summary>
        ''' After the event, the hover index is cleared, which repaints only if a tab was hot; in
        ''' the designer, hover tracking is left alone.
        ''' </summary>
        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(PointToClient(Control.MousePosition))
            If hitIndex <> -1 Then
                RaiseEvent TabMouseLeave(Me, e)
            Else
                MyBase.OnMouseLeave(e)
            End If
            If Not Me.DesignMode Then Me.hotTabID = -1
        End Sub

        Protected Overrides Sub OnMouseHover(ByVal e As EventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(PointToClient(Control.MousePosition))
            If hitIndex <> -1 Then
                RaiseEvent TabMouseHover(Me, e)
            Else
                MyBase.OnMouseHover(e)
            End If
        End Sub

        ''' <summary>
        ''' Recomputes the hovered index on every move. hotTabID invalidates only when the index
        ''' changes, so moving within one tab does not repaint.
        ''' </summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            Dim hitIndex = Me.GetTabIndexFromPoint(e.Location)
            If hitIndex <> -1 Then
                RaiseEvent TabMouseMove(Me, e)
            Else
                MyBase.OnMouseMove(e)
            End If
            If Not Me.DesignMode Then
                Dim hover = Me.HoverTab
                Me.hotTabID = If(hover Is Nothing, -1, Me.TabPages.IndexOf(hover))
            End If
        End Sub

        ' Back color changed
        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            ' Repaints after base handling, because the border and the tabs read BackColor while
            ' drawing.
            MyBase.OnBackColorChanged(e)
            Me.Invalidate()
        End Sub

        ' Font changed
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            Me.OnFontChanged(EventArgs.Empty)
        End Sub

        ' New Control deselected

        Protected Overrides Sub OnDeselected(ByVal e As TabControlEventArgs)
            ' Invalidates the whole control rather than one tab: the selected Normal tab is drawn
            ' larger and overlaps its neighbours, and the gap in the page frame moves with the
            ' selection.
            MyBase.OnDeselected(e)

            ' Redraw entire control
            Me.Invalidate()
        End Sub

        ' Draw Item
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            ' Draws the image and caption of one tab onto the bitmap that paintTab passes in,
            ' whose bounds start at the origin and are laid out as a horizontal tab. The control's
            ' DrawItem event is not raised from here. Image and text are packed into one block
            ' that is centred in the bounds.
            Dim selected As Boolean
            Dim currentPage As TabPage
            Dim textBounds As Rectangle
            Dim rect As Rectangle
            Dim padBounds As Rectangle
            Dim imageBounds As Rectangle
            Dim textSize As Size
            Dim topSpacing As Integer
            Dim drawImage As Boolean
            Dim img As Bitmap
            Dim fmt As StringFormat
            Dim foreBrush As SolidBrush
            Dim isRightToLeft As Boolean
            Dim hc As Color

            currentPage = Me.TabPages(e.Index)     ' single index for all tabs with a particular index

            rect = e.Bounds
            selected = (e.Index = Me.SelectedIndex)

            ' default string format: a copy, since Mono shares GenericTypographic (its text boxes draw with it)
            fmt = New System.Drawing.StringFormat(System.Drawing.StringFormat.GenericTypographic)
            ' The caption is centred on one unwrapped line with no trimming.
            fmt.Trimming = System.Drawing.StringTrimming.None
            fmt.FormatFlags = System.Drawing.StringFormatFlags.NoWrap
            fmt.Alignment = System.Drawing.StringAlignment.Center
            fmt.LineAlignment = System.Drawing.StringAlignment.Center

            ' draw image if one exists
            drawImage = (Not (If(currentPage.ImageIndex < 0, Not (StringExtensions.IsNotEmptyOrWhiteSpace(currentPage.ImageKey)), False))) AndAlso (Not (Me.ImageList Is Nothing))
            If drawImage Then
                ' ImageKey is used only when ImageIndex is -1; a key that is not found leaves img
                ' Nothing, which turns drawing off again.
                If currentPage.ImageIndex = -1 Then
                    img = CType(Me.ImageList.Images(currentPage.ImageKey), Bitmap)
                Else
                    img = CType(Me.ImageList.Images(currentPage.ImageIndex), Bitmap)
                End If
                drawImage = (Not img Is Nothing)
            End If

            ' Mirrored only when RightToLeft is Yes and RightToLeftLayout is on, the same test
            ' used by the flips in createTabBaseBitmap and drawBufferImage.
            isRightToLeft = (Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes) AndAlso Me.RightToLeftLayout

            ' Get actual text size
            textSize = e.Graphics.MeasureString(currentPage.Text, Me.Font, rect.Width, fmt).ToSize()
            textSize.Height = rect.Height
            textSize.Width = textSize.Width + 2

            textBounds = New System.Drawing.Rectangle(System.Drawing.Point.Empty, textSize)

            imageBounds = System.Drawing.Rectangle.Empty
            ' padBounds is the whole image-plus-text block; with an image it widens by the image
            ' width plus Padding.X. Example: 42-wide text, a 16 by 16 image and Padding.X of 6
            ' give a 64-wide block.
            padBounds = textBounds

            ' Workout image size/margins 
            If drawImage Then
                imageBounds.Size = Me.ImageList.ImageSize
                padBounds.Width = padBounds.Width + (imageBounds.Width + Me.Padding.X)
                padBounds.Height = Math.Max(textBounds.Height, imageBounds.Height)
            End If

            ' Centres the block in the tab. In an 80-wide tab the 64-wide block starts at (80 -
            ' 64) \ 2 = 8, so the image sits at 8 and the text at 72 - 42 = 30; with no image, the
            ' 42-wide text starts at 19.
            padBounds.Offset((rect.Width - padBounds.Width) \ 2, (rect.Height - padBounds.Height) \ 2)

            ' Workout image position
            imageBounds.X = If(isRightToLeft, padBounds.Right - imageBounds.Width, padBounds.Left)
            ' The image takes the left end of the centred block and the text the right end, or the
            ' other way round under mirrored layout.
            textBounds.X = If(isRightToLeft, padBounds.Left, padBounds.Right - textBounds.Width)
            ' Centres each part vertically on its own height: a 16-high image in a 20-high tab
            ' moves down 2.
            imageBounds.Offset(0, (rect.Height - imageBounds.Height) \ 2)
            textBounds.Offset(0, (rect.Height - textBounds.Size.Height) \ 2)

            ' Adjust for tab selection
            If selected Then
                ' The content of the selected Normal tab moves 2 pixels away from the page side,
                ' matching the larger tab drawn for it. The button styles shift the content 1
                ' pixel down and across so the tab looks pressed.
                If Me.Appearance = TabAppearance.Normal Then
                    imageBounds.Offset(0, If(Me.Alignment = TabAlignment.Bottom, 2, -2))
                    textBounds.Offset(0, If(Me.Alignment = TabAlignment.Bottom, 2, -2))
                Else
                    imageBounds.Offset(1, 1)
                    textBounds.Offset(If(isRightToLeft, -1, 1), 1)
                End If
            End If

            If Me.Alignment <> TabAlignment.Bottom Then
                imageBounds.Offset(0, 1)
                textBounds.Offset(0, 1)
            End If

            ' Draw image
            If drawImage Then
                ' paintTab later turns Left tabs by 270 degrees and Right tabs by 90. Turning the
                ' image first by 90 or 270 makes the two turns add up to a full circle, so the
                ' image ends upright while the text runs along the tab.
                If Not Me.mRotateImageWithTab Then
                    Select Case Me.Alignment
                        Case TabAlignment.Left
                            img.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                        Case TabAlignment.Right
                            img.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                    End Select
                End If

                ' Disabled pages get the greyed image from ControlPaint and GrayText for the
                ' caption.
                If currentPage.Enabled Then
                    e.Graphics.DrawImage(img, imageBounds)
                Else
                    ControlPaint.DrawImageDisabled(e.Graphics, img, imageBounds.X, imageBounds.Y, Color.Empty)
                End If

                img.Dispose()
            End If

            ' Draw string
            hc = Me.ForeColor
            If Not currentPage.Enabled Then hc = SystemColors.GrayText
            foreBrush = New SolidBrush(hc)
            e.Graphics.DrawString(currentPage.Text, Me.Font, foreBrush, textBounds, fmt)
        End Sub

        ' Selected Index changing

        Protected Overridable Sub OnSelectedIndexChanging(ByVal e As TabControlCancelEventArgs)
            ' Single path for the selection changes made here by mouse, Alt+arrows and Ctrl+Tab.
            ' Handlers may cancel; otherwise SelectedTab is assigned, which still goes through
            ' OnSelecting and so cannot land on a disabled page.
            RaiseEvent SelectedIndexChanging(Me, e)

            ' manipulate SelectedTab to change index
            If Not e.Cancel Then Me.SelectedTab = e.TabPage
        End Sub

        ' CtrlTab pressed
        Protected Overridable Sub OnCtrlTabPressed(ByVal e As KeyEventArgs)
            RaiseEvent CtrlTabPress(Me, e)
        End Sub

        ' Redraw
        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            ' Builds the whole control in an off-screen bitmap and copies it to the screen with
            ' one DrawImage. The order is parent snapshot, back colour, border, unselected tabs,
            ' then the selected tab, which is larger for Normal appearance and must cover its
            ' neighbours and the frame edge.
            Dim draw As Graphics
            Dim imrect As Rectangle
            Dim i As Integer

            ' A zero-sized Bitmap cannot be created, so nothing is drawn while either dimension is
            ' 0.
            If (Me.Width > 0) AndAlso (Me.Height > 0) Then
                draw = e.Graphics
                draw.Flush(Drawing2D.FlushIntention.Sync)

                Using buffer As New Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)

                    Using draw2 = Graphics.FromImage(buffer)
                        ' draw buffered image
                        If Not (Me.mBufferImage Is Nothing) Then draw2.DrawImage(Me.mBufferImage, System.Drawing.Point.Empty)

                        ' draw background
                        imrect = Me.ClientRectangle

                        ' Without UseBackColorBehindTabs, the back colour fills only the page
                        ' area, leaving the parent snapshot visible behind the headers.
                        If Not Me.mUseBackColorBehindTabs Then imrect = Me.DisplayRectangle

                        Using backBrush = New SolidBrush(Me.BackColor)
                            draw2.FillRectangle(backBrush, imrect)
                        End Using

                        ' draw border, don't change the position in the code.
                        drawBorder(draw2)

                        ' Unselected tabs are painted first in index order; the selected index is
                        ' skipped here and painted last.
                        For i = 0 To TabCount - 1
                            ' draw unselected tabs...
                            If i <> Me.SelectedIndex Then paintTab(draw2, i)
                        Next

                        ' draw selected tab
                        If Me.SelectedIndex <> -1 AndAlso Me.SelectedIndex < Me.TabPages.Count Then
                            paintTab(draw2, Me.SelectedIndex)
                        End If

                        draw.DrawImage(buffer, 0, 0)
                    End Using
                End Using
            End If
        End Sub

        ' Control resized

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            ' The parent snapshot depends on the control's size, so it is taken again after each
            ' resize.
            MyBase.OnResize(e)

            ' Redraw background image
            Me.drawBufferImage()
        End Sub

        ' Selected Index changed

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)

            If Me.SelectedIndex <> -1 Then    ' may be -1 if all are disabled
                ' Apply double buffer style
                Me.setDoubleBuffered(Me.SelectedTab)
            End If
        End Sub

        ' Control visibility changed

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)

            ' Runs once per control. The first time the control becomes visible, a disabled
            ' selected page is replaced by the first enabled one, or by Nothing when no page is
            ' enabled.
            If Me.Visible AndAlso Not Me.mFirstShown Then
                ' First shown - select a tab
                Me.mFirstShown = True
                If Me.SelectedIndex <> -1 AndAlso Not Me.SelectedTab.Enabled Then Me.SelectedTab = Me.getFirstEnabledTab()
            End If

            ' Redraw
            Me.drawBufferImage()
        End Sub

        ' Control key down
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' Key values 37 to 40 are Left, Up, Right and Down. Alt+arrow wraps at both ends. A
            ' disabled target is refused by OnSelecting instead of being skipped.
            ' With no page selected, Left and Up take the last page and Right and Down the first; a
            ' control with no pages lets the keys pass.
            If e.Alt AndAlso TabCount > 0 AndAlso e.KeyValue >= 37 AndAlso e.KeyValue <= 40 Then
                ' Handle alt left/right/up/down
                Dim index As Integer
                Dim e2 As TabControlCancelEventArgs

                ' Marked as handled, yet the base handler still runs below with the same
                ' arguments.
                e.Handled = True
                index = Me.SelectedIndex

                ' Example with 4 pages: Left or Up from index 0 or -1 goes to 3, while Right or
                ' Down from 3 goes to (3 + 1) Mod 4 = 0, and from -1 to 0.
                If e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Up Then
                    ' move to the left
                    If index <= 0 Then
                        index = TabCount - 1
                    Else
                        index -= 1
                    End If
                    ' move to the right
                ElseIf e.KeyCode = Keys.Right OrElse e.KeyCode = Keys.Down Then
                    index = (index + 1) Mod TabCount
                End If
                ' The chosen page goes through OnSelectedIndexChanging like a mouse press, so
                ' SelectedIndexChanging handlers can cancel it.
                e2 = New TabControlCancelEventArgs(Me.TabPages(index), index, False, TabControlAction.Selecting)
                Me.OnSelectedIndexChanging(e2)
            End If

            MyBase.OnKeyDown(e)
        End Sub

        ' Get the first enabled tab

        Private Function getFirstEnabledTab() As TabPage
            ' Scans the pages in index order and returns the first enabled one; Nothing when there
            ' are no pages or none is enabled.
            Dim t As TabPage
            Dim i As Integer

            If Me.TabCount > 0 Then
                For i = 0 To Me.TabCount - 1
                    t = Me.TabPages(i)
                    If t.Enabled Then Return t
                Next
            End If

            Return Nothing
        End Function

        ' Get the last enabled tab

        Private Function getLastEnabledTab() As TabPage
            Dim t As TabPage
            Dim i As Integer

            If Me.TabCount > 0 Then
                For i = Me.TabCount - 1 To 0 Step -1
                    t = Me.TabPages(i)
                    If t.Enabled Then Return t
                Next
            End If

            Return Nothing
        End Function

        ' Get next/prev enabled tab

        Private Function getNextEnabledTab(ByVal forward As Boolean, ByVal wrap As Boolean) As TabPage
            ' Searches outward from the page after the selection (forward) or before it
            ' (backward); with wrap, the search continues from the far end. Forward wrapping runs
            ' up to and including the selected page, so a lone enabled selected page is returned,
            ' while backward wrapping stops before it. With SelectedIndex -1, forward starts at
            ' page 0 and backward at the last page. Example: 5 pages, page 3 selected, page 4
            ' disabled: forward with wrap returns page 0 if it is enabled.
            Dim i As Integer

            If forward Then
                For i = Me.SelectedIndex + 1 To Me.TabCount - 1
                    If Me.TabPages(i).Enabled Then Return Me.TabPages(i)
                Next

                If wrap Then
                    For i = 0 To Me.SelectedIndex
                        If Me.TabPages(i).Enabled Then Return Me.TabPages(i)
                    Next
                End If
            Else
                For i = Me.SelectedIndex - 1 To 0 Step -1
                    If Me.TabPages(i).Enabled Then Return Me.TabPages(i)
                Next

                If wrap Then
                    For i = Me.TabCount - 1 To Me.SelectedIndex + 1 Step -1
                        If Me.TabPages(i).Enabled Then Return Me.TabPages(i)
                    Next
                End If
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Treats Ctrl+Tab and Ctrl+PageDown as forward and Ctrl+Shift+Tab and Ctrl+PageUp as
        ''' backward, always wrapping and skipping disabled pages. All four combinations return
        ''' True, so the base TabControl never handles them; every other key goes to the base.
        ''' </summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            Dim ctrlPress As Boolean
            Dim shiftPress As Boolean
            Dim e As KeyEventArgs
            Dim p As TabPage
            Dim e2 As TabControlCancelEventArgs

            ' Only the exact Ctrl+Tab combination is blocked; with Shift or with PageUp/PageDown
            ' the keys still navigate.
            If Me.mDisableNavigationByKeys AndAlso keyData = (Keys.Tab Or Keys.Control) Then
                ' Disables ctrl+tab navigation
                Return True
            End If

            ctrlPress = (keyData = (Keys.Tab Or Keys.Control) OrElse keyData = (Keys.Next Or Keys.Control))
            shiftPress = (keyData = (Keys.Tab Or Keys.Control Or Keys.Shift) OrElse keyData = (Keys.Prior Or Keys.Control))
            If ctrlPress OrElse shiftPress Then
                e = New KeyEventArgs(keyData)
                Me.OnCtrlTabPressed(e)

                ' When a CtrlTabPress handler sets Handled, no page is chosen here, but the key is
                ' still reported as processed.
                If Not e.Handled Then
                    p = Me.getNextEnabledTab(ctrlPress, True)
                    If Not (p Is Nothing) Then
                        e2 = New TabControlCancelEventArgs(p, p.TabIndex, False, TabControlAction.Selecting)
                        Me.OnSelectedIndexChanging(e2)
                        ' Focusing the control lets paintTab draw the focus rectangle, which it
                        ' does only while the control has focus.
                        Me.Focus()
                    End If
                End If
                Return True
            Else
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
        End Function

        ''' <summary>
        ''' Selects the first enabled page whose Text marks charCode as its mnemonic, with an
        ''' ampersand before the letter. The assignment goes straight to SelectedTab, without
        ''' SelectedIndexChanging. When no page matches, the base processing runs.
        ''' </summary>
        Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
            Dim p As TabPage
            For Each p In Me.TabPages
                If p.Enabled AndAlso Control.IsMnemonic(charCode, p.Text) Then
                    Me.SelectedTab = p
                    Return True
                End If
            Next

            Return MyBase.ProcessMnemonic(charCode)
        End Function

#End Region

#Region " Methods "

        ''' <summary>
        ''' Linear hit test over the header rectangles in client coordinates; the first rectangle
        ''' containing p wins, and -1 means no header, which the mouse overrides use to tell headers
        ''' from the page area.
        ''' </summary>
        Protected Function GetTabIndexFromPoint(ByVal p As Point) As Integer
            Dim x As Integer

            For x = 0 To Me.TabCount - 1
                If Me.GetTabRect(x).Contains(p) Then Return x
            Next

            Return -1
        End Function

#Region " Serialized Properties "

        ''' <summary>
        ''' The designer writes BackColor whenever the stored value is not SystemColors.Control, the
        ''' colour ResetBackColor stores.
        ''' </summary>
        Private Function ShouldSerializeBackColor() As Boolean
            Return Not Me.mBackColor.Equals(SystemColors.Control)
        End Function

#End Region

#Region " Serialized Event Wrappers "

        Public Overrides Sub ResetBackColor()
            Me.BackColor = SystemColors.Control
        End Sub

#End Region

#Region " Double Buffering "

        ''' <summary>
        ''' Control.DoubleBuffered is protected, so it is looked up by reflection among the page
        ''' type's non-public instance properties and set to the DoubleBufferTabPages value; if the
        ''' lookup returns Nothing, the page is left as is.
        ''' </summary>
        Private Sub setDoubleBuffered(ByVal page As TabPage)
            Dim pi As PropertyInfo

            ' Get protected DoubleBuffered property
            pi = page.GetType().GetProperty("DoubleBuffered", BindingFlags.NonPublic Or BindingFlags.Instance)
            If Not pi Is Nothing Then
                ' Set non-public DoubleBuffered property value
                pi.SetValue(page, Me.mDoubleBufferTabpages, Nothing)
            End If
        End Sub

#End Region


        ''' <summary>
        ''' Returns a new bitmap holding the background and frame of one tab, laid out so that
        ''' OnDrawItem can draw into it as a horizontal tab; the caller disposes it. For Bottom, the
        ''' bitmap is flipped, painted and flipped back. For Left and Right, it is turned sideways
        ''' for painting and left that way, and paintTab turns it back after the text is drawn.
        ''' </summary>
        Private Function createTabBaseBitmap(ByVal id As Integer) As Bitmap
            Dim tabBmp As Bitmap
            Dim g As System.Drawing.Drawing2D.GraphicsContainer
            Dim tabrect As Rectangle

            tabrect = Me.GetTabRect(id)

            ' The selected Normal tab grows by 2 on each side, 4 pixels overall, matching the same
            ' inflation of the destination rectangle in paintTab.
            If Me.Appearance = TabAppearance.Normal AndAlso id = Me.SelectedIndex Then
                ' Make selected tab slightly bigger than the rest for normal tabs
                tabrect.Inflate(2, 2)
            End If

            ' A Bitmap cannot have a zero width or height, so 2 pixels are used instead.
            If tabrect.Width = 0 Then tabrect.Width += 2
            If tabrect.Height = 0 Then tabrect.Height += 2
            tabBmp = New Bitmap(tabrect.Width, tabrect.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)

            Using draw = Graphics.FromImage(tabBmp)
                g = draw.BeginContainer()

                ' Ensure source background is painted
                ' for non-alpha tabs to avoid ClearType colours showing

                If Me.tabIsPartiallyTransparent(id) AndAlso (Me.BackColor.A < 255 OrElse Not Me.UseBackColorBehindTabs) Then
                    ' For a tab that may show through, the part of the parent snapshot under the
                    ' tab is copied in. When no snapshot exists yet, one is made for later paints
                    ' and this bitmap stays unfilled. Opaque cases are cleared to BackColor.
                    If Me.mBufferImage Is Nothing Then
                        Me.drawBufferImage()
                    Else
                        ' The source rectangle is in control coordinates, the same space as the
                        ' snapshot, so the bitmap receives exactly the pixels behind the tab.
                        draw.DrawImage(Me.mBufferImage, 0, 0, tabrect, GraphicsUnit.Pixel)
                    End If
                Else
                    draw.Clear(Me.BackColor)
                End If

                draw.EndContainer(g)
                draw.Flush(Drawing2D.FlushIntention.Sync)
            End Using

            ' Rotate image so it can be painted directly onto screen
            ' Using drawImageUnscaled will work with transparent images
            ' but always creates a Format24BppRgb image
            Select Case Me.Alignment
                ' Bottom is flipped vertically so the routines below can draw it like a top tab;
                ' Left and Right are turned to lie horizontally, which swaps width and height.
                Case TabAlignment.Bottom
                    tabBmp.RotateFlip(RotateFlipType.RotateNoneFlipY)
                Case TabAlignment.Left
                    tabBmp.RotateFlip(RotateFlipType.Rotate90FlipX)
                Case TabAlignment.Right
                    tabBmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select

            tabBmp = New Bitmap(tabBmp)

            ' Draw tab onto bitmap
            Using draw = Graphics.FromImage(tabBmp)
                g = draw.BeginContainer()

                ' Buttons and FlatButtons have their own frame routines; Normal tabs use
                ' paint3DTab.
                Select Case Me.Appearance
                    Case TabAppearance.Buttons
                        Me.paintButtonTab(draw, New Rectangle(System.Drawing.Point.Empty, tabBmp.Size), id)
                    Case TabAppearance.FlatButtons
                        Me.paintFlatTab(draw, New Rectangle(System.Drawing.Point.Empty, tabBmp.Size), id)
                    Case Else
                        Me.paint3DTab(draw, New Rectangle(System.Drawing.Point.Empty, tabBmp.Size), id)
                End Select

                draw.EndContainer(g)
                draw.Flush(Drawing2D.FlushIntention.Sync)
            End Using

            ' Rotate image so it can be painted directly onto screen
            ' Using drawImageUnscaled will work with transparent images
            ' but always creates a Format24BppRgb image
            If Me.Alignment = TabAlignment.Bottom Then
                ' Rotate180FlipX equals a vertical flip, so a Bottom tab stands upright again; a
                ' Left tab is mirrored horizontally, which combines with the 270-degree turn in
                ' paintTab.
                tabBmp.RotateFlip(RotateFlipType.Rotate180FlipX)
            ElseIf Me.Alignment = TabAlignment.Left Then
                tabBmp.RotateFlip(RotateFlipType.RotateNoneFlipX)
            End If

            ' Under mirrored layout, the finished tab is also flipped horizontally.
            If Me.RightToLeftLayout AndAlso Me.RightToLeft = RightToLeft.Yes Then tabBmp.RotateFlip(RotateFlipType.RotateNoneFlipX)

            Return tabBmp
        End Function

        ''' <summary>
        ''' Decides whether createTabBaseBitmap must copy the parent snapshot under a tab. Without
        ''' visual styles, Normal tabs always count as see-through, and button tabs only when their
        ''' fill colour has alpha below 255.
        ''' </summary>
        Private Function tabIsPartiallyTransparent(ByVal id As Integer) As Boolean
            Dim rnd As VisualStyleRenderer

            If Me.visualStylesEnabled Then
                rnd = New VisualStyleRenderer(Me.getVisualStyleElement(id))
                Return rnd.IsBackgroundPartiallyTransparent()
            Else
                If Me.Appearance = TabAppearance.Normal Then
                    Return True
                ElseIf id = Me.SelectedIndex Then
                    Return Me.SelectedTabColor.A < 255
                Else
                    Return Me.TabColor.A < 255
                End If
            End If
        End Function

        Private Function getVisualStyleElement(ByVal id As Integer) As VisualStyleElement
            Dim s As Boolean

            ' Work out state and adjust as appropriate
            Dim first As Boolean
            Dim last As Boolean
            Dim partBound As Boolean

            s = Me.Alignment >= TabAlignment.Left
            Dim er = Me.GetTabRect(id)
            first = If(s, er.Top <= 3, er.Left <= 3)
            last = If(s, er.Bottom >= Me.Height - 4, er.Right >= Me.Width - 4)
            partBound = If(s, If(Me.Alignment = TabAlignment.Left, er.Left <= 3, er.Right >= Me.Width - 3), er.Top <= 3)

            ' Default state 
            Dim partState As Integer = 1 ' Normal
            Dim stateId As TabItemState = TabItemState.Normal

            ' First or last tab 
            If first Then partState += 1
            If last Then partState += 2

            ' partially bounds?
            If partBound Then partState += 4

            ' Current state
            If id = Me.SelectedIndex Then
                stateId = TabItemState.Selected
            ElseIf Me.TabPages(id).Enabled Then
                If Me.HoverTab Is Me.TabPages(id) AndAlso Me.HotTrack AndAlso Not Me.DesignMode Then
                    stateId = TabItemState.Hot
                End If
            Else
                stateId = TabItemState.Disabled
            End If

            Return VisualStyleElement.CreateElement("TAB", partState, stateId)
        End Function

        Private Function handleArrowKeys(ByVal keyCode As Keys) As Boolean
            If Me.Appearance <> TabAppearance.Normal Then Return True  ' Only to change tab on Normal appearance

            ' Find next tab to select...

            If Me.SelectedIndex = -1 Then
                Me.SelectedTab = Me.getFirstEnabledTab()
                Return True
            End If

            ' Selected tab found, index tab left/right/up/down
            Dim tabLocation As Point
            Dim sr = Me.GetTabRect(Me.SelectedIndex)
            Dim vtab As Boolean = Me.Alignment >= TabAlignment.Left
            Dim t As TabPage
            Dim indexLocation As Point

            ' Adjust location accordingly
            If Me.RightToLeft = RightToLeft.Yes AndAlso Me.RightToLeftLayout Then
                If keyCode = Keys.Left Then
                    keyCode = Keys.Right
                ElseIf keyCode = Keys.Right Then
                    keyCode = Keys.Left
                End If
            End If

            Select Case keyCode
                Case Keys.Left
                    If vtab Then
                        tabLocation = New Point(sr.Left - 3, sr.Top + sr.Height \ 2)
                        indexLocation = If(vtab, New Point(0, -3), Point.Empty)
                    Else
                        t = Me.getNextEnabledTab(False, False)
                        If t IsNot Nothing Then Me.SelectedTab = t
                        Return True
                    End If
                Case Keys.Up
                    If (Not vtab) Then
                        tabLocation = New Point(sr.Left + sr.Width \ 2, sr.Top - 3)
                        indexLocation = If(vtab, Point.Empty, New Point(-3, 0))
                    Else
                        t = Me.getNextEnabledTab(False, False)
                        If t IsNot Nothing Then Me.SelectedTab = t
                        Return True
                    End If
                Case Keys.Right
                    If vtab Then
                        tabLocation = New Point(sr.Right + 3, sr.Top + sr.Height \ 2)
                        indexLocation = If(vtab, New Point(0, -3), Point.Empty)
                    Else
                        t = Me.getNextEnabledTab(True, False)
                        If t IsNot Nothing Then Me.SelectedTab = t
                        Return True
                    End If
                Case Keys.Down
                    If (Not vtab) Then
                        tabLocation = New Point(sr.Left + sr.Width \ 2, sr.Bottom + 3)
                        indexLocation = If(vtab, Point.Empty, New Point(-3, 0))
                    Else
                        t = Me.getNextEnabledTab(True, False)
                        If t IsNot Nothing Then Me.SelectedTab = t
                        Return True
                    End If
                Case Else
                    Return False
            End Select

            ' Don't move into a large blank area, but check the Client area is not empty under Display Area (i.e Pages are partially visible)
            Do While Me.ClientRectangle.Contains(tabLocation) AndAlso Not Me.DisplayRectangle.Contains(tabLocation)
                ' Look for a tab to change selection
                ' Use TabPage.Enabled property to skip disabled tabs
                t = Me.tabFromPoint(tabLocation)

                If t IsNot Nothing AndAlso t.Enabled Then
                    Me.SelectedTab = t
                    Return True
                End If

                If indexLocation.IsEmpty Then Return True
                tabLocation.Offset(indexLocation)
            Loop

            Return True
        End Function

#End Region
        ''' <summary>
        ''' Returns False, so each drawing routine here takes its own colour-based branch rather
        ''' than VisualStyleRenderer.
        ''' </summary>
        Private ReadOnly Property visualStylesEnabled() As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Invalidates only when the index actually changes, so repeated moves over the same tab
        ''' cause no repaint.
        ''' </summary>
        Private Property hotTabID() As Integer
            Get
                Return mHotTabID
            End Get
            Set(ByVal value As Integer)
                If mHotTabID <> value Then
                    mHotTabID = value
                    Me.Invalidate()
                End If
            End Set
        End Property
        ''' <summary>
        ''' Maps a client point to its page through GetTabIndexFromPoint; Nothing for a point
        ''' outside every header.
        ''' </summary>
        Private Function tabFromPoint(ByVal point As Point) As TabPage
            Dim id As Integer = Me.GetTabIndexFromPoint(point)
            If (id >= 0 AndAlso id < Me.TabCount) Then
                Return Me.TabPages(id)
            Else
                Return Nothing
            End If
        End Function
        ''' <summary>
        ''' Takes a snapshot of the parent's painting under this control into mBufferImage, so
        ''' see-through areas and tabs can show what lies behind. It needs a parent, a created
        ''' handle and a positive size, and it reuses the existing bitmap unless the size has
        ''' changed.
        ''' </summary>
        Private Sub drawBufferImage()
            If Me.Parent Is Nothing Then Return
            If Not Me.Created OrElse Me.Width <= 0 OrElse Me.Height <= 0 Then Return

            ' Create new image buffer
            If Me.mBufferImage Is Nothing OrElse Not mBufferImage.Size.Equals(Me.Size) Then mBufferImage = New Bitmap(Me.Width, Me.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)

            Dim pe As PaintEventArgs
            Dim rect As Rectangle

            Using draw = Graphics.FromImage(mBufferImage)
                Dim g As System.Drawing.Drawing2D.GraphicsContainer = draw.BeginContainer()
                ' The parent paints in its own client space, so shifting by minus Left and minus
                ' Top puts the control's corner at the bitmap origin. Example: for a control at
                ' (10, 30), parent pixel (10, 30) lands at (0, 0), and Bounds limits the parent's
                ' painting to the area under the control.
                rect = Me.Bounds
                draw.TranslateTransform(0 - Me.Left, 0 - Me.Top)
                ' Fix for corrupted background
                pe = New PaintEventArgs(draw, rect)
                ' The parent's background is painted first, then its foreground, the same order as
                ' a normal paint.
                Me.InvokePaintBackground(Me.Parent, pe)
                Me.InvokePaint(Me.Parent, pe)
                draw.ResetTransform()
                draw.EndContainer(g)
                draw.Flush(Drawing2D.FlushIntention.Sync)
            End Using

            ' Under mirrored layout, the snapshot is flipped horizontally, as the finished tabs
            ' are in createTabBaseBitmap.
            If Me.RightToLeftLayout AndAlso Me.RightToLeft = RightToLeft.Yes Then mBufferImage.RotateFlip(RotateFlipType.RotateNoneFlipX)
        End Sub
        ''' <summary>
        ''' Draws the frame around the page area for Normal appearance only; the button styles get
        ''' no frame. The frame is DisplayRectangle grown by 4, which undoes the inset that
        ''' DisplayRectangle applies for Normal tabs, trimmed by one pixel on the header side so it
        ''' meets the tabs.
        ''' </summary>
        Private Sub drawBorder(ByVal gfx As System.Drawing.Graphics)
            Dim displayRect As Rectangle
            If Me.Appearance = TabAppearance.Normal Then
                displayRect = Me.DisplayRectangle
                displayRect.Inflate(4, 4)
                Select Case Me.Alignment
                    Case TabAlignment.Top
                        displayRect.Y += 1
                        displayRect.Height -= 1
                    Case TabAlignment.Bottom
                        displayRect.Height += 1
                    Case TabAlignment.Left
                        displayRect.X += 1
                        displayRect.Width -= 1
                    Case TabAlignment.Right
                        displayRect.Width += 1
                End Select


                If Me.visualStylesEnabled Then
                    Dim tabRenderer As New VisualStyleRenderer(VisualStyleElement.Tab.Pane.Normal)
                    tabRenderer.DrawBackground(gfx, displayRect)

                Else

                    ' The selected tab's rectangle, grown by 2 like the tab itself, is cut out of
                    ' the clip, leaving a gap where that tab joins the page. With no selection,
                    ' the empty rectangle excludes nothing.
                    Dim rect As Rectangle = Rectangle.Empty
                    If Me.SelectedIndex <> -1 AndAlso Me.SelectedIndex < Me.TabPages.Count Then
                        rect = Me.GetTabRect(Me.SelectedIndex)
                        rect.Inflate(2, 2)
                    Else
                        ' Nothing is selected so don't punch a hole in the background
                    End If
                    gfx.SetClip(rect, System.Drawing.Drawing2D.CombineMode.Exclude)

                    ' Edge bounds
                    Dim edgeRect As Rectangle = Me.DisplayRectangle
                    edgeRect.Inflate(4, 4)
                    If Me.Alignment <= TabAlignment.Bottom Then
                        edgeRect.Height -= 1
                        If Me.Alignment = TabAlignment.Top Then
                            edgeRect.Y += 1
                        End If
                    Else
                        edgeRect.Width -= 1
                        If Me.Alignment = TabAlignment.Left Then
                            edgeRect.X += 1
                        End If
                    End If

                    ' Get tab page colour (or backcolor if using visual styles)
                    Dim tabPageColor As Color
                    ' The frame takes the selected page's colour, so page and frame read as one
                    ' surface. A page using the visual-style colour gives
                    ' Control.DefaultBackColor, and with no selection BackColor is used.
                    If Me.SelectedIndex = -1 Then
                        tabPageColor = Me.BackColor
                    ElseIf Me.SelectedTab IsNot Nothing Then
                        If Me.SelectedTab.UseVisualStyleBackColor Then
                            tabPageColor = Control.DefaultBackColor
                        Else
                            tabPageColor = Me.SelectedTab.BackColor
                        End If
                    End If

                    ' Fill background
                    Using backBrush = New SolidBrush(tabPageColor)
                        gfx.FillRectangle(backBrush, edgeRect)
                    End Using

                    ' Draw outer rect
                    Dim lightColor As Color = Drawing.Colors.LightenColor(tabPageColor, 40)
                    Dim lightestColor As Color = Drawing.Colors.LightenColor(tabPageColor, 80)

                    Dim darkColor As Color = Drawing.Colors.DarkenColor(tabPageColor, 25)
                    Dim darkestColor As Color = Drawing.Colors.DarkenColor(tabPageColor, 40)

                    ' Two-pixel raised frame: lightest then light on the outer and inner top-left
                    ' edges, and darkest then dark on the outer and inner bottom-right edges.
                    Using p As Pen = New Pen(lightestColor)

                        ' Edge outer
                        gfx.DrawLines(p, {New Point(edgeRect.Left, edgeRect.Bottom - 2), New Point(edgeRect.Left, edgeRect.Top), New Point(edgeRect.Right - 2, edgeRect.Top)})

                        p.Color = lightColor
                        gfx.DrawLines(p, {New Point(edgeRect.Left + 1, edgeRect.Bottom - 3), New Point(edgeRect.Left + 1, edgeRect.Top + 1), New Point(edgeRect.Right - 3, edgeRect.Top + 1)})

                        p.Color = darkestColor
                        gfx.DrawLines(p, {New Point(edgeRect.Right - 1, edgeRect.Top), New Point(edgeRect.Right - 1, edgeRect.Bottom - 1), New Point(edgeRect.Left, edgeRect.Bottom - 1)})

                        p.Color = darkColor
                        gfx.DrawLines(p, {New Point(edgeRect.Right - 2, edgeRect.Top + 1), New Point(edgeRect.Right - 2, edgeRect.Bottom - 2), New Point(edgeRect.Left + 1, edgeRect.Bottom - 2)})
                    End Using

                    ' The clip is reset because the tabs are painted afterwards on the same
                    ' Graphics and must not be cut by the gap.
                    gfx.ResetClip()
                End If
            End If
            gfx.Flush(Drawing2D.FlushIntention.Sync)
        End Sub
        ''' <summary>
        ''' Paints one tab onto the composed bitmap. createTabBaseBitmap gives the frame, OnDrawItem
        ''' adds image and text, and Left and Right tabs are turned upright by 270 and 90 degrees
        ''' before being drawn into GetTabRect. Indices outside the page list are ignored.
        ''' </summary>
        Private Sub paintTab(ByVal gfx As Graphics, ByVal index As Integer)
            If index <> -1 AndAlso index < Me.TabPages.Count Then
                Dim currentAlignment As TabAlignment = Me.Alignment
                Dim tabBmp As Bitmap = Me.createTabBaseBitmap(index)
                Dim tabRect As Rectangle = New Rectangle(Point.Empty, tabBmp.Size)

                Using tabGraphics As Graphics = Graphics.FromImage(tabBmp)
                    ' DrawItemState.Default is passed even for the selected tab; OnDrawItem works
                    ' out selection from SelectedIndex itself.
                    Dim e As DrawItemEventArgs = New DrawItemEventArgs(tabGraphics, Me.Font, tabRect, index, System.Windows.Forms.DrawItemState.Default)
                    Me.OnDrawItem(e)
                    tabGraphics.Flush(Drawing2D.FlushIntention.Sync)
                End Using

                Select Case Me.Alignment
                    Case TabAlignment.Left
                        tabBmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        Exit Select
                    Case TabAlignment.Right
                        tabBmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        Exit Select
                End Select

                Dim destinationRect As Rectangle = Me.GetTabRect(index)

                ' Grown by 2 for the selected Normal tab, so the bitmap, inflated the same way, is
                ' drawn at its own size and overlaps the page frame.
                If index = Me.SelectedIndex AndAlso Me.Appearance = TabAppearance.Normal Then
                    destinationRect.Inflate(2, 2)
                End If

                gfx.DrawImage(tabBmp, destinationRect)
                tabBmp.Dispose()

                ' FlatButtons get a one-pixel dark separator and a one-pixel light separator, 4
                ' and 5 pixels to the right of each tab.
                If Me.Appearance = TabAppearance.FlatButtons Then
                    Using p As Pen = New Pen(Drawing.Colors.DarkenColor(Me.BackColor, 25))
                        gfx.DrawLine(p, destinationRect.Right + 4, destinationRect.Top, destinationRect.Right + 4, destinationRect.Bottom)
                        p.Color = Drawing.Colors.LightenColor(Me.BackColor, 80)
                        gfx.DrawLine(p, destinationRect.Right + 5, destinationRect.Top, destinationRect.Right + 5, destinationRect.Bottom)
                    End Using
                End If

                ' The focus rectangle sits 2 pixels inside the tab and is drawn only while the
                ' control has focus and focus cues are shown.
                destinationRect.Inflate(-2, -2)
                If Me.Focused AndAlso Me.ShowFocusCues AndAlso index = Me.SelectedIndex Then
                    ControlPaint.DrawFocusRectangle(gfx, destinationRect)
                End If
                gfx.Flush(Drawing2D.FlushIntention.Sync)
            End If
        End Sub

        ''' <summary>
        ''' Fills a button-style tab and draws a two-pixel bevel; for the selected tab the light and
        ''' dark colours swap, so it looks pressed in. The edges chosen for each alignment, together
        ''' with the flips and turns in createTabBaseBitmap and paintTab, put the light edges on the
        ''' top and left of the finished tab in every alignment.
        ''' </summary>
        Private Sub paintButtonTab(ByVal g As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle, ByVal id As Integer)
            Dim baseColor = Me.TabColor
            Dim tp As TabPage = Me.TabPages(id)

            ' The selected tab uses SelectedTabColor and the others TabColor, which follows
            ' BackColor when unset.
            If Me.SelectedIndex = id Then
                baseColor = Me.SelectedTabColor
            End If

            Dim s As Boolean = (id = Me.SelectedIndex OrElse tp Is Me.SelectedTab)
            Dim highlight As Color = If(s, Drawing.Colors.DarkenColor(baseColor, 25), Drawing.Colors.LightenColor(baseColor, 40))
            Dim light As Color = If(s, Drawing.Colors.DarkenColor(baseColor, 40), Drawing.Colors.LightenColor(baseColor, 80))
            Dim dark As Color = If(s, Drawing.Colors.LightenColor(baseColor, 40), Drawing.Colors.DarkenColor(baseColor, 25))
            Dim darkdark As Color = If(s, Drawing.Colors.LightenColor(baseColor, 80), Drawing.Colors.DarkenColor(baseColor, 40))

            ' Clear the background
            Using sb As New SolidBrush(baseColor)
                g.FillRectangle(sb, r)
            End Using

            Using p As New Pen(light)
                Select Case Me.Alignment
                    Case TabAlignment.Top, TabAlignment.Left
                        g.DrawLines(p, {New Point(r.Left, r.Bottom - 1), New Point(r.Left, r.Top), New Point(r.Right - 1, r.Top)})
                        p.Color = darkdark
                        g.DrawLines(p, {New Point(r.Right - 1, r.Top), New Point(r.Right - 1, r.Bottom - 1), New Point(r.Left, r.Bottom - 1)})
                        p.Color = highlight
                        g.DrawLines(p, {New Point(r.Left + 1, r.Bottom - 2), New Point(r.Left + 1, r.Top + 1), New Point(r.Right - 2, r.Top + 1)})
                        p.Color = dark
                        g.DrawLines(p, {New Point(r.Right - 2, r.Top + 1), New Point(r.Right - 2, r.Bottom - 2), New Point(r.Left + 1, r.Bottom - 2)})

                        Exit Select
                    Case TabAlignment.Bottom, TabAlignment.Right
                        g.DrawLines(p, {New Point(r.Left, r.Top), New Point(r.Left, r.Bottom - 1), New Point(r.Right - 1, r.Bottom - 1)})
                        p.Color = darkdark
                        g.DrawLines(p, {New Point(r.Right - 1, r.Bottom - 1), New Point(r.Right - 1, r.Top), New Point(r.Left, r.Top)})
                        p.Color = highlight
                        g.DrawLines(p, {New Point(r.Left + 1, r.Top + 1), New Point(r.Left + 1, r.Bottom - 2), New Point(r.Right - 2, r.Bottom - 2)})
                        p.Color = dark
                        g.DrawLines(p, {New Point(r.Right - 2, r.Bottom - 2), New Point(r.Right - 2, r.Top + 1), New Point(r.Left + 1, r.Top + 1)})
                        Exit Select
                End Select
            End Using

            g.Flush(Drawing2D.FlushIntention.Sync)
        End Sub

        ''' <summary>
        ''' Flat tabs are a plain fill. A frame is drawn only around the selected tab and, with
        ''' HotTrack on, around the hovered tab, and only the selected one gets the inner line that
        ''' makes it look pressed.
        ''' </summary>
        Private Sub paintFlatTab(ByVal g As Graphics, ByVal r As Rectangle, ByVal id As Integer)
            Dim baseColor = Me.TabColor
            Dim tp As TabPage = Me.TabPages(id)

            If Me.SelectedIndex = id Then
                baseColor = Me.SelectedTabColor
            End If

            Dim s As Boolean = (id = Me.SelectedIndex)
            Dim highlight As Color = If(s, Drawing.Colors.DarkenColor(baseColor, 25), Drawing.Colors.LightenColor(baseColor, 40))
            Dim light As Color = If(s, Drawing.Colors.DarkenColor(baseColor, 40), Drawing.Colors.LightenColor(baseColor, 80))
            Dim dark As Color = If(s, Drawing.Colors.LightenColor(baseColor, 40), Drawing.Colors.DarkenColor(baseColor, 25))
            Dim darkdark As Color = If(s, Drawing.Colors.LightenColor(baseColor, 80), Drawing.Colors.DarkenColor(baseColor, 25))

            ' Clear the background
            Using sb As New SolidBrush(baseColor)
                g.FillRectangle(sb, r)
            End Using

            ' AndAlso binds tighter than OrElse, so the hover test reads as (id = hotTabID AndAlso
            ' HotTrack).
            If tp Is Me.SelectedTab OrElse id = Me.SelectedIndex OrElse id = Me.hotTabID AndAlso Me.HotTrack Then
                Using p As New Pen(light)
                    Select Case Me.Alignment
                        Case TabAlignment.Top, TabAlignment.Left
                            g.DrawLines(p, {New Point(r.Left, r.Bottom - 1), New Point(r.Left, r.Top), New Point(r.Right - 1, r.Top)})
                            p.Color = darkdark
                            g.DrawLines(p, {New Point(r.Right - 1, r.Top), New Point(r.Right - 1, r.Bottom - 1), New Point(r.Left, r.Bottom - 1)})
                            If (s) Then
                                p.Color = highlight
                                g.DrawLines(p, {New Point(r.Left + 1, r.Bottom - 2), New Point(r.Left + 1, r.Top + 1), New Point(r.Right - 2, r.Top + 1)})
                                p.Color = dark
                                g.DrawLines(p, {New Point(r.Right - 2, r.Top + 1), New Point(r.Right - 2, r.Bottom - 2), New Point(r.Left + 1, r.Bottom - 2)})
                                Exit Select
                            End If
                            Exit Select
                        Case TabAlignment.Bottom, TabAlignment.Right
                            g.DrawLines(p, {New Point(r.Left, r.Top), New Point(r.Left, r.Bottom - 1), New Point(r.Right - 1, r.Bottom - 1)})
                            p.Color = darkdark
                            g.DrawLines(p, {New Point(r.Right - 1, r.Bottom - 1), New Point(r.Right - 1, r.Top), New Point(r.Left, r.Top)})
                            If (s) Then
                                p.Color = highlight
                                g.DrawLines(p, {New Point(r.Left + 1, r.Top + 1), New Point(r.Left + 1, r.Bottom - 2), New Point(r.Right - 2, r.Bottom - 2)})
                                p.Color = dark
                                g.DrawLines(p, {New Point(r.Right - 2, r.Bottom - 2), New Point(r.Right - 2, r.Top + 1), New Point(r.Left + 1, r.Top + 1)})
                            End If
                            Exit Select
                    End Select
                End Using
            End If

            g.Flush(Drawing2D.FlushIntention.Sync)
        End Sub

        ''' <summary>
        ''' Draws a Normal tab with cut upper corners: a fill chosen by hover, selection and the set
        ''' colours, then a two-pixel frame left open on the page side.
        ''' </summary>
        Private Sub paint3DTab(ByVal g As Graphics, ByVal r As Rectangle, ByVal id As Integer)
            If id = -1 Then Return

            ' Draw actual tab
            If Me.visualStylesEnabled Then
                Dim tabRenderer As New VisualStyleRenderer(Me.getVisualStyleElement(id))
                tabRenderer.DrawBackground(g, r)
            Else

                Dim tp = TabPages(id)
                Dim fillColor As Color
                ' Fill priority: first the hot colour for an enabled, unselected, hovered tab with
                ' HotTrack on outside the designer; then SelectedTabColor for the selected tab;
                ' then an explicitly set TabColor; last the page's own BackColor. The fields are
                ' tested for Empty directly, so an unset TabColor does not fall back to the
                ' control's BackColor here.
                If tp Is Me.HoverTab AndAlso tp IsNot Me.SelectedTab AndAlso tp.Enabled AndAlso Me.HotTrack AndAlso Not Me.DesignMode Then
                    fillColor = Me.mHotColor
                ElseIf (tp Is Me.SelectedTab) AndAlso Not Me.mSelectedTabColor.Equals(Color.Empty) Then
                    fillColor = Me.SelectedTabColor
                ElseIf Not Me.mTabColor.Equals(Color.Empty) Then
                    fillColor = Me.TabColor
                Else
                    fillColor = tp.BackColor
                End If


                ' Local cache
                Dim lightColor As Color = Drawing.Colors.LightenColor(fillColor, 40)      ' Tab highlight
                Dim lightestColor As Color = Drawing.Colors.LightenColor(fillColor, 80)   ' Tab light
                Dim darkColor As Color = Drawing.Colors.DarkenColor(fillColor, 25)      ' Tab shadow
                Dim darkestColor As Color = Drawing.Colors.DarkenColor(fillColor, 40)      ' Tab dark shadow
                ' A fully transparent fill is skipped, so the snapshot or back colour from
                ' createTabBaseBitmap stays visible while the frame is still drawn.
                If fillColor.A <> 0 Then

                    ' The fill is inset 2 pixels inside the frame and extended 2 pixels down, so
                    ' in the drawing frame it reaches the edge that joins the page.
                    Dim innerRect As Rectangle = r
                    innerRect.Inflate(-2, -2)
                    innerRect.Height += 2                    ' Hide bottom of tab (unless tabs are vertical)

                    If Me.mBevel Then
                        Dim gBlend As System.Drawing.Drawing2D.Blend = New System.Drawing.Drawing2D.Blend(3)
                        Dim colors(1) As Color
                        colors(1) = fillColor

                        Dim angle As Single
                        Select Case Me.Alignment
                            Case TabAlignment.Bottom
                                angle = 270
                            Case TabAlignment.Left
                                angle = 0
                            Case TabAlignment.Right
                                angle = 180
                            Case Else
                                angle = 90
                        End Select

                        Dim br As New System.Drawing.Drawing2D.LinearGradientBrush(innerRect, Color.Empty, Color.Empty, angle, True)
                        ' Bottom and Right, the odd TabAlignment values, start from a much darker
                        ' shade, and Top and Left from a much lighter one. Each Blend factor is
                        ' how far the colour has moved toward the fill at that position. Top and
                        ' Left reach 20% at 0.2 and the full fill from 0.6; Bottom and Right reach
                        ' 80% at 0.4 and the full fill from 0.8.
                        If (Me.Alignment Mod 2) = 1 Then
                            colors(0) = Drawing.Colors.DarkenColor(colors(1), 90)
                            gBlend.Factors = New Single() {0.0F, 0.8F, 1.0F, 1.0F}
                            gBlend.Positions = New Single() {0.0F, 0.4F, 0.8F, 1.0F}
                        Else
                            colors(0) = Drawing.Colors.LightenColor(colors(1), 90)
                            gBlend.Factors = New Single() {0.0F, 0.2F, 1.0F, 1.0F}
                            gBlend.Positions = New Single() {0.0F, 0.2F, 0.6F, 1.0F}
                        End If
                        br.Blend = gBlend
                        br.LinearColors = colors
                        g.FillRectangle(br, innerRect)

                    Else
                        Using sb As New SolidBrush(fillColor)
                            g.FillRectangle(sb, innerRect)
                        End Using
                    End If
                End If


                ' Draw outer rect
                Using p As New Pen(lightestColor)
                    ' Top and Left draw light edges on the left and top, with a two-pixel diagonal
                    ' at each upper corner, and dark edges on the right. Bottom and Right move the
                    ' dark edge to the top of the drawing frame, which faces away from the page
                    ' once the bitmap is flipped or turned.
                    Select Case Me.Alignment
                        Case TabAlignment.Top, TabAlignment.Left
                            g.DrawLines(p, {New Point(r.Left, r.Bottom), New Point(r.Left, r.Top + 2), New Point(r.Left + 2, r.Top), New Point(r.Right - 3, r.Top)})
                            p.Color = lightColor
                            g.DrawLines(p, {New Point(r.Left + 1, r.Bottom), New Point(r.Left + 1, r.Top + 2), New Point(r.Left + 2, r.Top + 1), New Point(r.Right - 3, r.Top + 1)})
                            p.Color = darkColor
                            g.DrawLines(p, {New Point(r.Right - 2, r.Top + 1), New Point(r.Right - 2, r.Bottom)})
                            p.Color = darkestColor
                            g.DrawLines(p, {New Point(r.Right - 1, r.Top + 2), New Point(r.Right - 1, r.Bottom)})
                            Exit Select
                        Case TabAlignment.Bottom, TabAlignment.Right
                            g.DrawLines(p, {New Point(r.Left, r.Bottom), New Point(r.Left, r.Top + 2)})
                            p.Color = lightColor
                            g.DrawLines(p, {New Point(r.Left + 1, r.Bottom), New Point(r.Left + 1, r.Top + 1)})
                            p.Color = darkestColor
                            g.DrawLines(p, {New Point(r.Left + 2, r.Top), New Point(r.Right - 3, r.Top), New Point(r.Right - 1, r.Top + 2), New Point(r.Right - 1, r.Bottom)})
                            p.Color = darkColor
                            g.DrawLines(p, {New Point(r.Left + 2, r.Top + 1), New Point(r.Right - 3, r.Top + 1), New Point(r.Right - 2, r.Top + 2), New Point(r.Right - 2, r.Bottom)})
                            Exit Select
                    End Select
                End Using
            End If
            g.Flush(Drawing2D.FlushIntention.Sync)
        End Sub
        ''' <summary>
        ''' Once per control instance, on the first paint outside the designer, BackColor is
        ''' assigned to itself. The resolved colour, possibly the parent's, is stored in mBackColor,
        ''' BackColorChanged is raised, and the setter's TabColorDarker adjustment runs against that
        ''' colour.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Static b As Boolean = True
            If Not Me.DesignMode AndAlso b Then
                b = False
                Me.BackColor = Me.BackColor
            End If
        End Sub

    End Class
End Namespace
