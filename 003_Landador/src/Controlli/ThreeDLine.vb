' User control that draws its Text as a header at the top-left corner, followed by a 3D line
' running from just after the text to the right edge. HeaderText is an alias for Text, while
' LineStyle sets the border style and Spacing sets the gap before the line. Each setter repaints,
' and the constructor enables double buffering and resize redraw so the line follows the width.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Controlli
    <Designer(GetType(Design.McDesigner))>
    Public Class ThreeDLine
        Inherits UserControl

#Region "Private Variables"

        Private mSpacing As Integer
        Private mBorderStyle As Border3DStyle = Border3DStyle.Etched

#End Region

#Region "Properties"

        <Category("Appearance"), DefaultValue(""), Description("Testo di intestazione della linea.")>
        Public Overloads Property HeaderText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
                Invalidate()
            End Set
        End Property

        <Category("Appearance"), DefaultValue(GetType(Border3DStyle), "Etched"), Description("Stile del bordo 3D della linea.")>
        Public Property LineStyle As Border3DStyle
            Get
                Return mBorderStyle
            End Get
            Set(value As Border3DStyle)
                If value <> mBorderStyle Then
                    mBorderStyle = value
                    Invalidate()
                End If
            End Set
        End Property

        <Category("Appearance"), DefaultValue(0), Description("Distanza tra il testo e la linea.")>
        Public Property Spacing As Integer
            Get
                Return mSpacing
            End Get
            Set(value As Integer)
                If value <> mSpacing Then
                    mSpacing = value
                    Invalidate()
                End If
            End Set
        End Property

#End Region

#Region "Overrides"


        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, font As Font = Me.Font
            Dim brush As Brush = New SolidBrush(ForeColor)
            Dim format As StringFormat = StringFormat.GenericTypographic
            Dim rect As New RectangleF(0, 0, Width, Height)
            ' Measuring with Width as the maximum width lets long headers wrap, and the measured
            ' size decides where the line starts.
            Dim size = g.MeasureString(Text, font, Width)
            g.DrawString(Text, font, brush, 0, 0, format)
            brush.Dispose()
            Dim point As Point

            ' The line is drawn only if the text plus spacing leaves room. It sits at half the
            ' text height, and only its top edge is painted. Example: width 200, text 50 wide and
            ' spacing 4 give a line starting at x 54 and spanning 146 pixels.
            If size.Width + Spacing < Width Then
                point.X = size.Width + Spacing
                point.Y = size.Height / 2
                ControlPaint.DrawBorder3D(g, point.X, point.Y, Width - point.X, 5, mBorderStyle, Border3DSide.Top)
            End If

        End Sub

#End Region

#Region "Construction"

        Public Sub New()
            SetStyle(ControlStyles.DoubleBuffer, True)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.ResizeRedraw, True)
            UpdateStyles()
        End Sub

#End Region

    End Class

End Namespace
