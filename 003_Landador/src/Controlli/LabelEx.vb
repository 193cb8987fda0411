' Label that paints its own background through a StyleProperties object created on first use, then
' draws its text. The text is drawn horizontally through the shared Drawing.DrawString helper, or
' rotated to read bottom-to-top when Vertical is set. Style's content serialization lets the
' designer write out the style's inner settings. Setting Vertical or resizing forces a repaint,
' and OnPaint draws the style before the text.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Landador.Controlli.Design
Imports Landador.Drawing
Imports System.Drawing.Design

Namespace Controlli
<Designer(GetType(LabelExDesigner(Of LabelExDesignerActionList)))>
Public Class LabelEx
    Inherits Label

    <Category("Appearance")>
    <Browsable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Style As StyleProperties
        Get
            ' The style is created on first access and bound to this label, so Style never returns
            ' Nothing and the designer can edit it even when no style was set.
            If (mStyle Is Nothing) Then mStyle = New StyleProperties(Me)
            Return mStyle
        End Get
    End Property
    Private mStyle As StyleProperties

    Protected mVertical As Boolean = False
    <DefaultValue(False)>
    <Category("Appearance")>
    <Description("Orientamento della label")>
    Public Property Vertical As Boolean
        Get
            Return mVertical
        End Get
        Set(ByVal Value As Boolean)
            mVertical = Value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' User painting combined with double buffering and AllPaintingInWmPaint avoids flicker,
        ' and ResizeRedraw repaints the whole label on every size change.
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        UpdateStyles()
        FlatStyle = Windows.Forms.FlatStyle.Standard
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim rect = ClientRectangle
        Style.Draw(e.Graphics, rect, Style.Rounding)

        If mVertical Then
            Dim left, top As Single
            Dim size = TextRenderer.MeasureText(e.Graphics, Text, Font)
            ' After the 270 degree rotation the text runs upward from its origin, so top is where
            ' the text starts and it extends size.Width pixels above it, while size.Height becomes
            ' its horizontal extent. Example: Height 200 and text 60 wide give top (200+60-1)/2 =
            ' 129.5, so the text spans about 69.5 to 129.5 and is centred.
            Select Case TextAlign
                Case ContentAlignment.TopLeft
                    left = 0
                    top = size.Width
                Case ContentAlignment.TopCenter
                    left = (Width - size.Height - 1) / 2
                    top = size.Width
                Case ContentAlignment.TopRight
                    left = Width - size.Height - 1
                    top = size.Width
                Case ContentAlignment.MiddleLeft
                    left = 0
                    top = (Height + size.Width - 1) / 2
                Case ContentAlignment.MiddleCenter
                    left = (Width - size.Height - 1) / 2
                    top = (Height + size.Width - 1) / 2
                Case ContentAlignment.MiddleRight
                    left = Width - size.Height - 1
                    top = (Height + size.Width - 1) / 2
                Case ContentAlignment.BottomLeft
                    left = 0
                    top = Height
                Case ContentAlignment.BottomCenter
                    left = (Width - size.Height - 1) / 2
                    top = Height
                Case ContentAlignment.BottomRight
                    left = Width - size.Height - 1
                    top = Height
            End Select
            ' The translation comes before the rotation so that the rotation pivots at the
            ' computed text start rather than at the control origin.
            e.Graphics.TranslateTransform(left, top)
            e.Graphics.RotateTransform(270)
            Dim sb As SolidBrush
            If Enabled Then
                sb = New SolidBrush(ForeColor)
            Else
                sb = New SolidBrush(ControlPaint.LightLight(ForeColor))
            End If
            e.Graphics.DrawString(Text, Font, sb, 0, 0)
            sb.Dispose()
        Else
            Dim sbcolor As Color
            If Enabled Then
                sbcolor = ForeColor
                Landador.Drawing.Drawing.DrawString(e.Graphics, rect, sbcolor, Text, Font, TextAlign, Padding)
            Else
                ' Disabled horizontal text is drawn twice, first as a light copy shifted one pixel
                ' right and down, then as a dark copy at the original place. Both colours are
                ' derived from BackColor rather than ForeColor, which gives an engraved look.
                sbcolor = ControlPaint.LightLight(BackColor)
                rect.Offset(1, 1)
                Landador.Drawing.Drawing.DrawString(e.Graphics, rect, sbcolor, Text, Font, TextAlign, Padding)
                sbcolor = ControlPaint.Dark(BackColor)
                rect.Offset(-1, -1)
                Landador.Drawing.Drawing.DrawString(e.Graphics, rect, sbcolor, Text, Font, TextAlign, Padding)
            End If
        End If


    End Sub
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Invalidate()
    End Sub
End Class

End Namespace
