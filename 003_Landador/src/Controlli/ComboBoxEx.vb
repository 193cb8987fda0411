' Owner-drawn combo box that paints a flat look over the standard control while it is a drop-down
' list. The constructor forces fixed owner draw and drop-down-list style, then applies Flat, which
' switches user painting and double buffering on or off. OnPaint calls paintComboBox, which fills
' the background, draws the border and arrow box in colours chosen by enabled and focus state, and
' raises OnDrawItem with a ComboBoxEdit state so the selected text goes through the same path as
' list rows. Mouse-enter, hover and focus handlers redraw only the border and arrow between
' paints. For any other drop-down style, Flat reads as False.
Namespace Controlli

Public Class ComboBoxEx
	Inherits ComboBox

	Public Sub New()
		' DrawMode is shadowed below as read-only, so the base property is set here; fixed owner
		' draw makes OnDrawItem run for each list row.
		MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
		DropDownStyle = ComboBoxStyle.DropDownList
		' Assigning the field's value through the property runs the setter, which turns UserPaint
		' and double buffering on at startup; DropDownStyle must already be DropDownList, because
		' the getter checked there reports False for other styles.
		Flat = mFlat
	End Sub

#Region " FLAT RENDERING "

	''' <summary>
	''' Backing value for Flat; it only has effect while DropDownStyle is DropDownList.
	''' </summary>
	Private mFlat As Boolean = True

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		' OnPaint is only raised while the UserPaint style is on, which the Flat setter controls.
		MyBase.OnPaint(e)
		' paintComboBox draws on e.Graphics over the base painting.
		If Flat Then paintComboBox(e.Graphics)
	End Sub

	Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
		MyBase.OnDrawItem(e)
		' Background and selection are drawn before the text so the text lands on top; both
		' helpers return at once when Index is -1.
		DrawComboBoxItem(e)
		DrawComboBoxItemText(e)
	End Sub

	Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
		MyBase.OnMouseEnter(e)
		' Border and arrow are repainted straight away in the highlighted colours rather than
		' waiting for the next paint; the Graphics from CreateGraphics is disposed after each use.
		If Flat Then
			Dim g As Graphics = CreateGraphics()
			drawComboBoxBorder(g, Drawing.Colors.VSNetBorderColor)
			drawComboBoxArrowSelected(g)
			g.Dispose()
		End If
	End Sub

	Protected Overrides Sub OnMouseHover(ByVal e As System.EventArgs)
		MyBase.OnMouseHover(e)
		If Flat Then
			Dim g As Graphics = CreateGraphics()
			drawComboBoxBorder(g, Drawing.Colors.VSNetBorderColor)
			drawComboBoxArrowSelected(g)
			g.Dispose()
		End If
	End Sub

	Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
		MyBase.OnLostFocus(e)
		If Flat Then
			Dim g As Graphics = CreateGraphics()
			' The Window-coloured border blends into the background, so an unfocused control shows
			' no visible frame.
			drawComboBoxBorder(g, SystemColors.Window)
			drawComboBoxArrowNormal(g, False)
			g.Dispose()
		End If
	End Sub

	Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
		MyBase.OnGotFocus(e)
		If Flat Then
			Dim g As Graphics = CreateGraphics()
			drawComboBoxBorder(g, Drawing.Colors.VSNetBorderColor)
			drawComboBoxArrowSelected(g)
			g.Dispose()
		End If
	End Sub

	<System.ComponentModel.Browsable(False)> _
	Public ReadOnly Property ArrowWidth() As Integer
		Get
			' For example, a 17-pixel scroll bar gives an arrow box 16 pixels wide.
			Return SystemInformation.VerticalScrollBarWidth - 1
		End Get
	End Property

	''' <summary>
	''' Hidden from the designer and not serialized, so the fixed owner draw set in the constructor
	''' can't be changed from outside.
	''' </summary>
	<System.ComponentModel.Browsable(False), _
		System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never), _
		System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Shadows ReadOnly Property DrawMode() As DrawMode
		Get
			Return MyBase.DrawMode
		End Get
	End Property

	<System.ComponentModel.DefaultValue(GetType(ComboBoxStyle), "DropDownList")> _
	Public Overloads Property DropDownStyle() As ComboBoxStyle
		Get
			Return MyBase.DropDownStyle
		End Get
		Set(ByVal Value As ComboBoxStyle)
			' Any style other than DropDownList turns custom painting off so the native control
			' draws its editable box; setting DropDownList again does not turn it back on, only a
			' later Flat assignment does.
			If Value <> ComboBoxStyle.DropDownList Then
				SetStyle(ControlStyles.DoubleBuffer Or _
							  ControlStyles.UserPaint Or _
							  ControlStyles.AllPaintingInWmPaint, False)
			End If
			MyBase.DropDownStyle = Value
		End Set
	End Property

	<System.ComponentModel.Category("Appearance"), _
		System.ComponentModel.DefaultValue(True), _
		System.ComponentModel.Description("Indica la modalità di visualizzazione del controllo.")> _
	Public Overloads Property Flat() As Boolean
		Get
			If DropDownStyle = ComboBoxStyle.DropDownList Then
				Return mFlat
			Else
				Return False
			End If
		End Get
		Set(ByVal Value As Boolean)
			mFlat = Value
			' The getter is read rather than mFlat, so setting True while the style isn't
			' DropDownList still leaves custom painting off.
			If Flat Then
				SetStyle(ControlStyles.DoubleBuffer Or _
							  ControlStyles.UserPaint Or _
							  ControlStyles.AllPaintingInWmPaint, True)
			Else
				SetStyle(ControlStyles.DoubleBuffer Or _
							  ControlStyles.UserPaint Or _
							  ControlStyles.AllPaintingInWmPaint, False)
			End If
			Invalidate()
		End Set
	End Property

	Private Sub paintComboBoxBackground(ByVal g As Graphics, ByVal backColor As Color)
		Dim rect As Rectangle = ClientRectangle
		' Shrinking by one pixel on each side leaves the outer edge for drawComboBoxBorder.
		rect.Inflate(-1, -1)
		Dim brush As New SolidBrush(backColor)
		g.FillRectangle(brush, rect)
		brush.Dispose()
	End Sub

	Private Sub drawComboBoxBorder(ByVal g As Graphics, ByVal color As Color)
		Dim pen As New Pen(color, 1)
		' DrawRectangle outlines one pixel beyond width and height, so subtracting one puts the
		' outline on the last client column and row.
		g.DrawRectangle(pen, ClientRectangle.Left, ClientRectangle.Top, _
			ClientRectangle.Width - 1, ClientRectangle.Height - 1)
		pen.Dispose()
	End Sub

	Private Sub drawComboBoxArrowNormal(ByVal g As Graphics, ByVal disable As Boolean)
		Dim rect As Rectangle = calculateArrowBoxCoordinates()

		Dim brush As New SolidBrush(Drawing.Colors.VSNetControlColor)

		' Enabled boxes are filled and outlined in Window colour; disabled ones are filled from
		' one pixel in, with no outline.
		If disable = False Then
			g.FillRectangle(brush, rect)
			Dim pen As New Pen(SystemBrushes.Window, 1)
			g.DrawRectangle(pen, rect)
			pen.Dispose()
		Else
			g.FillRectangle(brush, rect.Left + 1, rect.Top + 1, rect.Width - 1, rect.Height - 1)
		End If
		brush.Dispose()

		drawArrowGlyph(g, rect, disable)
	End Sub

	Private Sub drawComboBoxArrowSelected(ByVal g As Graphics)
		Dim rect As Rectangle = calculateArrowBoxCoordinates()

		Dim brush As SolidBrush
		' The pressed colour shows while the list is open, the selection colour otherwise.
		If DroppedDown Then
			brush = New SolidBrush(Drawing.Colors.VSNetPressedColor)
		Else
			brush = New SolidBrush(Drawing.Colors.VSNetSelectionColor)
		End If
		g.FillRectangle(brush, rect)
		brush.Dispose()
		Dim pen As New Pen(Drawing.Colors.VSNetBorderColor, 1)
		g.DrawRectangle(pen, rect)
		pen.Dispose()

		drawArrowGlyph(g, rect, False)
	End Sub

	Private Function calculateArrowBoxCoordinates() As Rectangle
		Dim clientRect As Rectangle = ClientRectangle
		Dim arrowRect As Rectangle = New Rectangle

		' For a client width of 120 and ArrowWidth 16, X is 104 and Width 15, so the outlined box
		' spans columns 104 to 119, sharing the control border's column.
		arrowRect.X = clientRect.Right - ArrowWidth
		arrowRect.Y = clientRect.Top
		arrowRect.Width = ArrowWidth - 1
		arrowRect.Height = clientRect.Height - 1

		Return arrowRect
	End Function

	Private Sub drawArrowGlyph(ByVal g As Graphics, ByVal arrowRect As Rectangle, ByVal disable As Boolean)
		' Downward triangle centred in the box: for a box at 104,0 sized 15 by 20, the points are
		' (109,9), (114,9) and the tip (111,12).
		Dim arrow As Point() = New Point(2) {}
		arrow(0) = New Point(arrowRect.Left + (arrowRect.Width \ 2) - 2, _
			arrowRect.Top + (arrowRect.Height \ 2) - 1)
		arrow(1) = New Point(arrowRect.Left + (arrowRect.Width \ 2) + 3, _
			arrowRect.Top + (arrowRect.Height \ 2) - 1)
		arrow(2) = New Point(arrowRect.Left + (arrowRect.Width \ 2), _
			arrowRect.Top + (arrowRect.Height \ 2) - 1 + 3)

		If disable Then
			g.FillPolygon(SystemBrushes.ControlDark, arrow)
		Else
			g.FillPolygon(Brushes.Black, arrow)
		End If
	End Sub

	Private Sub paintComboBox(ByVal g As Graphics)
		Dim clientRect As Rectangle = ClientRectangle

		If Flat Then
			paintComboBoxBackground(g, BackColor)
			' Disabled draws a ControlDark border and a greyed arrow; otherwise focus on the
			' control or any child picks highlighted over normal colours.
			If Enabled Then
				If Not ContainsFocus Then
					drawComboBoxBorder(g, SystemColors.Window)
					drawComboBoxArrowNormal(g, False)
				Else
					drawComboBoxBorder(g, Drawing.Colors.VSNetBorderColor)
					drawComboBoxArrowSelected(g)
				End If
			Else
				drawComboBoxBorder(g, SystemColors.ControlDark)
				drawComboBoxArrowNormal(g, True)
			End If
		End If

		' The whole client area is passed with the ComboBoxEdit state and the current
		' SelectedIndex, so OnDrawItem draws the selected text in the edit area; an index of -1
		' draws nothing.
		Dim drawItemArgs As New DrawItemEventArgs( _
			g, _
			Font, _
			clientRect, _
			SelectedIndex, _
			DrawItemState.ComboBoxEdit)
		OnDrawItem(drawItemArgs)
	End Sub

	Protected Overridable Sub DrawComboBoxItem(ByVal e As DrawItemEventArgs)
		If e.Index = -1 Then Exit Sub

		If Flat Then
			' Flat UI

			Dim g As Graphics = e.Graphics
			Dim rect As Rectangle
			Dim isSelected As Boolean = (e.State And DrawItemState.Selected) > 0
			' For the edit area the flat branch draws nothing and returns, keeping the background
			' painted by paintComboBox; only list rows go on.
			If (e.State And DrawItemState.ComboBoxEdit) > 0 Then
				rect = ClientRectangle
				Exit Sub
			Else
				rect = e.Bounds
			End If

			If isSelected Then
				Dim pen As New Pen(Drawing.Colors.VSNetBorderColor)
				Dim brush As New SolidBrush(Drawing.Colors.VSNetSelectionColor)
				g.FillRectangle(brush, rect)
				g.DrawRectangle(pen, rect.Left - 1, rect.Top, rect.Width + 1, rect.Height)
				pen.Dispose()
				brush.Dispose()
			Else
				' Unselected rows are filled in the item's own back colour, one pixel taller than
				' their bounds.
				g.FillRectangle(New SolidBrush(e.BackColor), rect.Left, rect.Top, rect.Width, rect.Height + 1)
			End If
		Else
			' Non-flat UI
			e.DrawBackground()
			e.DrawFocusRectangle()
		End If

	End Sub

	Protected Overridable Sub DrawComboBoxItemText(ByVal e As DrawItemEventArgs)
		If e.Index = -1 Then Exit Sub

		Dim g As Graphics = e.Graphics

		Dim isEdit As Boolean = (e.State And DrawItemState.ComboBoxEdit) > 0

		Dim rect As Rectangle
		If isEdit Then
			rect = ClientRectangle
		Else
			rect = e.Bounds
		End If

		' The row text is the item's ToString result.
		Dim text As String = Items(e.Index).ToString()
		Dim size As Size = g.MeasureString(text, Font).ToSize

		' Centres the text vertically and clamps it: in a 21-pixel row, text 15 high starts 3
		' pixels down; text 25 high gives -2, clamped to 1, with height cut to 19.
		Dim top As Integer = rect.Top + (rect.Height - size.Height) \ 2
		If top < rect.Top + 1 Then
			top = rect.Top + 1
		End If
		Dim height As Integer
		If size.Height < rect.Height - 2 Then
			height = size.Height
		Else
			height = rect.Height - 2
		End If

		' In the edit area the text width leaves out ArrowWidth so it never runs under the arrow
		' box; the flat case uses the control's ForeColor rather than the event's.
		If isEdit Then
			If Flat Then
				g.DrawString(text, Font, _
				  New SolidBrush(ForeColor), _
				  New RectangleF(rect.Left + 1, top, rect.Width - 1 - ArrowWidth, height))
			Else
				g.DrawString(text, Font, _
				  New SolidBrush(e.ForeColor), _
				  New RectangleF(rect.Left + 1, top, rect.Width - 1 - ArrowWidth, height))
			End If
		Else
			g.DrawString(text, Font, _
			  New SolidBrush(e.ForeColor), _
			  New RectangleF(rect.Left, top, rect.Width, height))
		End If

	End Sub

#End Region

End Class

End Namespace
