' Draws a group box with a settable border colour, an optional inner decorative line and rounded
' corners. The frame starts half a caption height below the top, so its top edge runs through the
' middle of the caption. The caption is then painted over the frame on a BackColor patch.
' createPath builds the frame outline, with straight corners when the radius is 0 and quarter arcs
' otherwise. The border colour follows BackColor automatically until BorderColor is first
' assigned. Without visual styles, the standard GroupBox drawing is used instead.
Option Explicit On
Option Infer On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace Controlli

    Public Class GroupBoxEx
        Inherits GroupBox

#Region "Properties"

        'Tecnica utilizzata: https://www.codeproject.com/Articles/18342/Custom-GroupBox-C

        Private mBorderColor As System.Drawing.Color = SystemColors.ControlDark
        ''' <summary>
        ''' The getter turns Empty into ControlDark. The setter clears mBorderColorToChange, so from
        ''' then on BackColor changes no longer pick the border colour. Invalidate queues a repaint.
        ''' </summary>
        <Description("The border color.")>
        <DefaultValue(GetType(Color), "ControlDark")>
        <Category("Appearance")>
        Public Property BorderColor() As Color
            Get
                If mBorderColor.IsEmpty Then
                    mBorderColor = SystemColors.ControlDark
                End If
                Return mBorderColor
            End Get
            Set(value As Color)
                mBorderColor = value
                mBorderColorToChange = False
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' The inner line is drawn one pixel inside the main border. Transparent, which is also
        ''' what Empty becomes, leaves it invisible.
        ''' </summary>
        Private mBorderColorLight As System.Drawing.Color = Color.Transparent
        <Description("Colour of second border for decoration purposes.")>
        <DefaultValue(GetType(Color), "Transparent")>
        <Category("Appearance")>
        Public Property BorderColorLight() As Color
            Get
                If mBorderColorLight.IsEmpty Then
                    mBorderColorLight = Color.Transparent
                End If
                Return mBorderColorLight
            End Get
            Set(value As Color)
                mBorderColorLight = value
                Invalidate()
            End Set
        End Property

        Private mBorderRadius As Integer = 0
        <Description("Border Radius.")>
        <DefaultValue(0)>
        <Category("Appearance")>
        Public Property BorderRadius() As Integer
            Get
                Return mBorderRadius
            End Get

            Set(value As Integer)
                ' Negative radii are stored as 0, which gives square corners.
                If value < 0 Then
                    value = 0
                End If
                mBorderRadius = value
                Invalidate()
            End Set
        End Property
#End Region

        ''' <summary>
        ''' While automatic colouring is on, a Control-coloured background gets a ControlDark border
        ''' and any other background gets RGB(0,120,215).
        ''' </summary>
        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            If mBorderColorToChange Then
                If MyBase.BackColor = SystemColors.Control Then
                    mBorderColor = SystemColors.ControlDark
                Else
                    mBorderColor = Color.FromArgb(0, 120, 215)
                End If
                Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Evaluates to True: automatic border colour stays on until the BorderColor setter turns
        ''' it off, and nothing in this class turns it back on.
        ''' </summary>
        Private mBorderColorToChange As Boolean = 1 = 1

        ''' <summary>
        ''' Double buffering avoids flicker from the layered fills. ResizeRedraw repaints everything
        ''' on resize, because every coordinate depends on the client size.
        ''' </summary>
        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub


        Private Const PERCENTUALE As Integer = 50
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

            'Ridisegna correttamente anche senza Visual Styles

            If Not Application.RenderWithVisualStyles Then
                ' This path ignores BorderColor, BorderColorLight and BorderRadius.
                MyBase.OnPaint(e)
                Return
            End If

            Dim textSize As Size = TextRenderer.MeasureText(Text, Font)

            ' Integer half of the caption height; a 15-pixel caption gives 7, so the frame's top
            ' edge is at y = 7.
            Dim textHeight As Integer = textSize.Height \ 2

            If String.IsNullOrEmpty(Text) Then
                ' With no Text, the height of "A" is used, so the frame keeps the same top offset
                ' whether or not there is a caption.
                textHeight = TextRenderer.MeasureText("A", Font).Height \ 2
            End If

            ' Width-1 keeps the right edge inside the client area. For a 200x100 client with
            ' textHeight 7, this gives (0, 7, 199, 91).
            Dim borderRectangle As New Rectangle(0, textHeight, ClientRectangle.Width - 1, ClientRectangle.Height - textHeight - 2)

            Dim innerBorderRectangle As New Rectangle(1, borderRectangle.Y + 1, borderRectangle.Width - 2, borderRectangle.Height - 2)
            ' Order matters: the fill goes first so that both lines sit on top of it, and the main
            ' border is drawn last so it overlaps the inner line where they touch.
            Using borderPath As GraphicsPath = createPath(borderRectangle, BorderRadius), lightPath As GraphicsPath = createPath(innerBorderRectangle, BorderRadius), backBrush As New SolidBrush(BackColor), lightPen As New Pen(BorderColorLight), borderPen As New Pen(mBorderColor)
                e.Graphics.FillPath(backBrush, borderPath)
                e.Graphics.DrawPath(lightPen, lightPath)
                e.Graphics.DrawPath(borderPen, borderPath)
            End Using

            ' Y stays at the client top, 0, so the caption box covers the frame's top edge, which
            ' lies half a caption height down.
            Dim adjustedTextRectangle As RectangleF = ClientRectangle

            '6 is the spacing distance from left border
            adjustedTextRectangle.X = adjustedTextRectangle.X + 6

            adjustedTextRectangle.Width = textSize.Width

            '5 is a padding from right side of Text
            adjustedTextRectangle.Width = adjustedTextRectangle.Width + 5
            adjustedTextRectangle.Height = textSize.Height

            Using captionBrush As New SolidBrush(BackColor), textBrush As New SolidBrush(ForeColor)
                ' Filling with BackColor erases the frame segment behind the caption before the
                ' text is drawn. The box starts 6 pixels in and is 5 pixels wider than the
                ' measured text.
                e.Graphics.FillRectangle(captionBrush, adjustedTextRectangle)
                e.Graphics.DrawString(Text, Font, textBrush, adjustedTextRectangle)
            End Using
        End Sub

        ''' <summary>
        ''' Forwards the rectangle's fields to the coordinate overload.
        ''' </summary>
        Private Function createPath(ByVal borderRectangle As Rectangle, ByVal radius As Integer) As GraphicsPath
            Return createPath(borderRectangle.X, borderRectangle.Y, borderRectangle.Width, borderRectangle.Height, radius)
        End Function
        ''' <summary>
        ''' Traces the outline clockwise from the top-left corner. Each corner is either a 90-degree
        ''' arc in a 2r square or two straight segments. With r = 10 on (0, 7, 199, 91), the
        ''' top-left arc box is (0, 7, 20, 20) and the top-right box starts at x = 199-20 = 179.
        ''' </summary>
        Private Function createPath(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer) As GraphicsPath
            Dim topLeft As Boolean = True
            Dim topRight As Boolean = True
            Dim bottomRight As Boolean = True
            Dim bottomLeft As Boolean = True
            If radius < 0 Then
                radius = 0
            End If
            ' With radius 0, every xPlusRadius or minus-radius point equals a corner, so the
            ' straight-corner branches collapse to zero-length segments meeting exactly at the
            ' corners.
            If radius = 0 Then
                topLeft = False
                topRight = False
                bottomRight = False
                bottomLeft = False
            End If
            Dim rightSide As Integer = x + width
            Dim botSide As Integer = y + height
            Dim rightSideMinusRadius As Integer = rightSide - radius
            Dim botSideMinusRadius As Integer = botSide - radius
            Dim xPlusRadius As Integer = x + radius
            Dim yPlusRadius As Integer = y + radius
            Dim radiusTimesTwo As Integer = radius * 2
            Dim RightSideMinusRadiusTimesTwo As Integer = rightSide - radiusTimesTwo
            Dim botSideMinusRadiusTimesTwo As Integer = botSide - radiusTimesTwo
            Dim path As New GraphicsPath
            path.StartFigure()
            If topLeft Then

                ' The arc sweeps from 180 to 270 degrees, that is from the left side up to the
                ' top. GraphicsPath joins it to the previous and next segments.
                path.AddArc(x, y, radiusTimesTwo, radiusTimesTwo, 180, 90)
            Else
                path.AddLine(x, yPlusRadius, x, y)
                path.AddLine(x, y, xPlusRadius, y)
            End If
            path.AddLine(xPlusRadius, y, rightSideMinusRadius, y)
            If topRight Then
                path.AddArc(RightSideMinusRadiusTimesTwo, y, radiusTimesTwo, radiusTimesTwo, 270, 90)
            Else
                path.AddLine(rightSideMinusRadius, y, rightSide, y)
                path.AddLine(rightSide, y, rightSide, yPlusRadius)
            End If
            path.AddLine(rightSide, yPlusRadius, rightSide, botSideMinusRadius)
            If bottomRight Then
                path.AddArc(RightSideMinusRadiusTimesTwo, botSideMinusRadiusTimesTwo, radiusTimesTwo, radiusTimesTwo, 0, 90)
            Else
                path.AddLine(rightSide, botSideMinusRadius, rightSide, botSide)
                path.AddLine(rightSide, botSide, rightSideMinusRadius, botSide)
            End If
            path.AddLine(rightSideMinusRadius, botSide, xPlusRadius, botSide)
            If bottomLeft Then
                path.AddArc(x, botSideMinusRadiusTimesTwo, radiusTimesTwo, radiusTimesTwo, 90, 90)
            Else
                path.AddLine(xPlusRadius, botSide, x, botSide)
                path.AddLine(x, botSide, x, botSideMinusRadius)
            End If
            ' The left edge closes back toward the starting point, and CloseFigure joins the ends.
            path.AddLine(x, botSideMinusRadius, x, yPlusRadius)
            path.CloseFigure()
            Return path
        End Function

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
        End Sub

        ''' <summary>
        ''' Matches the Paint handler signature; each call forces an immediate synchronous repaint
        ''' through Refresh.
        ''' </summary>
        Private Sub OnParentPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
            Me.Refresh()
        End Sub

    End Class


End Namespace
