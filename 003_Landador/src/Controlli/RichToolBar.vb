' Replaces the native drawing of a Windows Forms ToolBar with flat, owner-drawn buttons that have
' hover, pressed, toggle and dropdown looks. The constructor turns on user painting with double
' buffering. OnPaint then walks the visible buttons and sends each one to DrawSeparator or
' DrawButton. DrawButton layers the background, the dropdown divider and arrow, the image and the
' text through the helper Draw methods. Hover and pressed states are read from the live mouse
' position and buttons at paint time, so click and mouse-up handlers only need to invalidate. The
' right-to-left flag cached in rtl is refreshed when RightToLeft changes and is used only by
' DrawText.
Option Strict On
Imports System.Drawing
Imports System.Windows.Forms

Namespace Controlli
Public Class RichToolBar
    Inherits ToolBar

    Public Sub New()
        MyBase.New()
        ' Caches the text direction once at construction; OnRightToLeftChanged keeps it current
        ' afterwards.
        Me.rtl = Me.getrtl()
        ' UserPaint makes OnPaint draw the control, and DoubleBuffer with AllPaintingInWmPaint
        ' draws off-screen and skips the separate background erase to avoid flicker.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.Appearance = ToolBarAppearance.Flat
        Me.BorderStyle = BorderStyle.None
    End Sub

    Protected Overrides Sub OnButtonClick(ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        MyBase.OnButtonClick(e)
        ' Redraws after a click so a toggled Pushed state and the pressed look are repainted at
        ' once.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' The pressed look depends on Control.MouseButtons at paint time, so a repaint after
        ' release clears it.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        ' Hover is taken from the global cursor converted to client coordinates, not from mouse
        ' events, so it matches the moment of painting.
        Dim cursor As Point = Me.PointToClient(Control.MousePosition)

        For Each button As ToolBarButton In Me.Buttons
            If button.Visible Then
                Dim hot As Boolean = button.Rectangle.Contains(cursor)
                If button.Style = ToolBarButtonStyle.Separator Then
                    Me.DrawSeparator(e.Graphics, button)
                Else
                    Me.DrawButton(e.Graphics, hot, button.Rectangle, button)
                End If
            End If
        Next
    End Sub

    Private Sub DrawButton(ByVal g As Graphics, ByVal hot As Boolean, ByVal buttonRect As Rectangle, ByVal btn As ToolBarButton)
        ' Shrinks the rectangle by one pixel because DrawRectangle outlines Width+1 by Height+1
        ' pixels, which keeps the border inside the button.
        buttonRect = New Rectangle(buttonRect.X, buttonRect.Y, buttonRect.Width - 1, buttonRect.Height - 1)
        Dim cursor As Point = Me.PointToClient(Control.MousePosition)
        Dim overDropDown As Boolean = False
        ' A button counts as pressed only while the left button is held and the cursor is over it.
        Dim pressed As Boolean = (Control.MouseButtons = MouseButtons.Left) AndAlso btn.Rectangle.Contains(cursor)
        Dim imageRect, textRect As Rectangle

        If btn.Style = ToolBarButtonStyle.DropDownButton Then
            ' The rightmost 12 pixels form the dropdown zone, e.g. X=0, Width=39 gives a strip
            ' from 27 to 38.
            Dim dropDownRect As New Rectangle(buttonRect.X + buttonRect.Width - 12, buttonRect.Y, 12, buttonRect.Height)
            overDropDown = dropDownRect.Contains(cursor)
        End If

        ' Draw button background
        If hot AndAlso btn.Enabled Then
            ' The hover fill is drawn first, and a pressed fill then paints over it; pressing on
            ' the dropdown zone shows the plain control colour instead.
            Me.DrawBackground(g, Drawing.Colors.VSNetSelectionColor, True, buttonRect)
            If pressed Then
                If overDropDown Then
                    Me.DrawBackground(g, SystemColors.Control, True, buttonRect)
                Else
                    Me.DrawBackground(g, Drawing.Colors.VSNetPressedColor, True, buttonRect)
                End If
            End If

            ' Draw separator over a dropdown button
            If btn.Style = ToolBarButtonStyle.DropDownButton AndAlso (Not overDropDown OrElse Not pressed) Then
                Using dividerPen As New Pen(Drawing.Colors.VSNetSelectionBorderColor)
                    g.DrawLine(dividerPen, buttonRect.Right - 13, buttonRect.Top, buttonRect.Right - 13, buttonRect.Bottom)
                End Using
            End If
        Else
            ' Buttons that are not hovered, or are disabled, get a plain borderless fill, and only
            ' toggle buttons add a state overlay.
            Me.DrawBackground(g, SystemColors.Control, False, buttonRect)
            ' Pushed Button
            If btn.Style = ToolBarButtonStyle.ToggleButton Then
                If btn.Pushed Then
                    Me.DrawBackground(g, Drawing.Colors.VSNetSelectionColor, True, buttonRect)
                End If
                If btn.PartialPush Then
                    ' PartialPush is drawn after Pushed, so it wins when both are set.
                    Me.DrawBackground(g, Drawing.Colors.VSNetCheckedColor, True, buttonRect)
                End If
            End If
        End If

        ' Calculate text and image rectangles
        If Me.TextAlign = ToolBarTextAlign.Right Then
            ' With text on the right, the image sits 3 pixels from the left and is centred
            ' vertically, e.g. height 21 with a 16-pixel image gives Y+2. Text starts 6 pixels
            ' past the image.
            imageRect = New Rectangle(buttonRect.X + 3, buttonRect.Y + (buttonRect.Height - Me.ImageSize.Height) \ 2, Me.ImageSize.Width, Me.ImageSize.Height)
            textRect = New Rectangle(buttonRect.X + Me.ImageSize.Width + 6, buttonRect.Y, buttonRect.Width - Me.ImageSize.Width - 6, buttonRect.Height)
        Else
            ' With text underneath, the image is centred horizontally 3 pixels from the top, and
            ' the text fills the space below it.
            imageRect = New Rectangle(buttonRect.X + (buttonRect.Width - Me.ImageSize.Width) \ 2, buttonRect.Y + 3, Me.ImageSize.Width, Me.ImageSize.Height)
            textRect = New Rectangle(buttonRect.X, buttonRect.Y + Me.ImageSize.Height + 6, buttonRect.Width, buttonRect.Height - Me.ImageSize.Height - 6)
        End If

        ' Shift image and text for dropdown buttons
        If btn.Style = ToolBarButtonStyle.DropDownButton Then
            If Me.TextAlign = ToolBarTextAlign.Right Then
                ' Right-aligned text gives up the 12-pixel dropdown zone so it does not run under
                ' the arrow.
                textRect.Width = textRect.Width - 12
            Else
                ' For stacked layout, image and text move 6 pixels left, half the dropdown zone,
                ' to stay centred in the remaining width.
                imageRect.X = imageRect.X - 6
                textRect.X = textRect.X - 6
            End If

            Dim arrowRect As New Rectangle(buttonRect.X + buttonRect.Width - 13, buttonRect.Y, 13, buttonRect.Height)
            Me.DrawArrow(g, btn, arrowRect)
        End If

        'Draw Image and text
        Me.DrawImage(g, btn, pressed, btn.Enabled, imageRect)
        ' Buttons without text draw only their image.
        If btn.Text.Length <> 0 Then
            Me.DrawText(g, btn.Text, pressed, btn.Enabled, textRect)
        End If
    End Sub

    Private Sub DrawBackground(ByVal g As Graphics, ByVal color As Color, ByVal border As Boolean, ByVal rect As Rectangle)
        Try
            Using fillBrush As New SolidBrush(color)
                g.FillRectangle(fillBrush, rect)
            End Using
            If border Then
                Using borderPen As New Pen(Drawing.Colors.VSNetSelectionBorderColor)
                    g.DrawRectangle(borderPen, rect)
                End Using
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DrawImage(ByVal g As Graphics, ByVal btn As ToolBarButton, ByVal pressed As Boolean, ByVal enabled As Boolean, ByVal rect As Rectangle)
        If Me.ImageList IsNot Nothing Then
            Dim image As Image = Nothing
            ' An in-range ImageIndex takes precedence, and ImageKey is tried only when the index
            ' is unset or out of range.
            If btn.ImageIndex > -1 AndAlso Me.ImageList.Images.Count > btn.ImageIndex Then
                image = Me.ImageList.Images(btn.ImageIndex)
            ElseIf btn.ImageKey <> String.Empty Then
                image = Me.ImageList.Images(btn.ImageKey)
            End If

            If image IsNot Nothing Then
                If pressed Then
                    ' Pressed content is nudged one pixel down and right to look pushed in.
                    rect = New Rectangle(rect.X + 1, rect.Y + 1, rect.Width, rect.Height)
                End If

                If enabled Then
                    g.DrawImageUnscaled(image, rect)
                Else
                    ' Disabled images are drawn in the system's greyed style at the same position.
                    ControlPaint.DrawImageDisabled(g, image, rect.X, rect.Y, Color.Transparent)
                End If
            End If
        End If
    End Sub

    Private Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal pressed As Boolean, ByVal enabled As Boolean, ByVal rect As Rectangle)
        If pressed Then
            rect = New Rectangle(rect.X + 1, rect.Y + 1, rect.Width, rect.Height)
        End If

        Dim sf As New StringFormat()
        ' The alignment matches the layout from DrawButton: vertically centred beside the image,
        ' or bottom-centred beneath it.
        If Me.TextAlign = ToolBarTextAlign.Right Then
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Center
        Else
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Far
        End If

        If Me.rtl Then
            ' Setting FormatFlags replaces any other flags, and only right-to-left is needed here.
            sf.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If

        If enabled Then
            g.DrawString(text, Me.Font, SystemBrushes.ControlText, New RectangleF(CType(rect.X, Single), CType(rect.Y, Single), CType(rect.Width, Single), CType(rect.Height, Single)), sf)
        Else
            Dim r As New RectangleF(CType(rect.X, Single), CType(rect.Y, Single), CType(rect.Width, Single), CType(rect.Height, Single))
            ControlPaint.DrawStringDisabled(g, text, Me.Font, SystemColors.GrayText, r, sf)
        End If
        sf.Dispose()
    End Sub

    Private Sub DrawArrow(ByVal g As Graphics, ByVal btn As ToolBarButton, ByVal rect As Rectangle)
        ' Builds a downward triangle 4 pixels tall around the vertical centre. For a 13x21 rect at
        ' X=26, it has corners (29,8) and (36,8) and its tip at (32,12).
        Dim leftTop As New Point(rect.X + 3, rect.Y + (rect.Height \ 2) - 2)
        Dim rightTop As New Point(rect.X + rect.Width - 3, rect.Y + (rect.Height \ 2) - 2)
        Dim middle As New Point(rect.X + (rect.Width \ 2), rect.Y + (rect.Height \ 2) + 2)

        If btn.Enabled Then
            Using arrowBrush As New SolidBrush(SystemColors.ControlText)
                g.FillPolygon(arrowBrush, New Point() {leftTop, rightTop, middle})
            End Using
        Else
            Using arrowBrush As New SolidBrush(Drawing.Colors.VSNetControlColor)
                g.FillPolygon(arrowBrush, New Point() {leftTop, rightTop, middle})
            End Using
        End If
    End Sub

    Private Sub DrawSeparator(ByVal g As Graphics, ByVal btn As ToolBarButton)
        Try
            Using separatorPen As New Pen(SystemColors.ControlDarkDark)
                g.DrawLine(separatorPen, btn.Rectangle.X + 3, btn.Rectangle.Y + 3, btn.Rectangle.X + 3, btn.Rectangle.Bottom - 4)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Function getrtl() As Boolean
        ' Starts from the system menu alignment. An explicit Yes or No overrides it, while Inherit
        ' keeps the system value.
        Dim ret As Boolean = SystemInformation.RightAlignedMenus
        If Me.RightToLeft = RightToLeft.Yes Then
            ret = True
        End If
        If Me.RightToLeft = RightToLeft.No Then
            ret = False
        End If
        Return ret
    End Function

    Protected Overrides Sub OnRightToLeftChanged(ByVal e As System.EventArgs)
        MyBase.OnRightToLeftChanged(e)
        Me.rtl = Me.getrtl()
        Me.Invalidate()
    End Sub


    ''' <summary>
    ''' Cached text direction read by DrawText, and written only by the constructor and
    ''' OnRightToLeftChanged.
    ''' </summary>
    Private rtl As Boolean = False
End Class
End Namespace
