' Extends the ListView so that column headers are painted with a vertical two-color gradient, a
' border and configurable text color and weight, while items keep default drawing. The public
' properties read and write private fields that OnDrawColumnHeader reads on every header paint.
' ListView raises these drawing overrides only when OwnerDraw is True.
#Region "Imports"
Imports System.ComponentModel

Imports Landador.Controlli.Drawing.Colors
#End Region

Namespace Controlli
''' <summary>
''' La ListView con campi colorati
''' </summary>
Public Class ListViewEx
    Inherits ListView

#Region "Libreria"
    ''' <summary>
    ''' Returns the same color value each call; it matches the DefaultValue text on HeaderBackColor,
    ''' so the designer treats it as unchanged and does not serialize it.
    ''' </summary>
    Public Shared ReadOnly Property DefaultHeaderBackColor() As Color
        Get
            Return Color.FromArgb(255, 211, 89)
        End Get
    End Property
    Public Shared ReadOnly Property DefaultHeaderBackColor2() As Color
        Get
            Return Color.FromArgb(255, 239, 114)
        End Get
    End Property

#End Region

#Region "Variabili private"
    ''' <summary>
    ''' Fields start at the defaults, so the Color.Empty fallback in the getters only matters after
    ''' a caller assigns Color.Empty.
    ''' </summary>
    Private mHeaderBackColor As Color = DefaultHeaderBackColor
    Private mHeaderBackColor2 As Color = DefaultHeaderBackColor2
    Private mHeaderForeColor As Color = SystemColors.WindowText

    Private mHeaderFontBold As Boolean

#End Region

#Region "Properties"

    Public Sub New()
    End Sub
#End Region

#Region "Overrides"
    Protected Overrides Sub OnDrawColumnHeader(ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs)
        Dim f As New StringFormat
        f.Trimming = StringTrimming.EllipsisCharacter
        f.FormatFlags = StringFormatFlags.NoWrap
        f.LineAlignment = StringAlignment.Center
        f.Alignment = StringAlignment.Near
        Try
            Select Case e.Header.TextAlign
                Case HorizontalAlignment.Right
                    f.Alignment = StringAlignment.Far
                Case HorizontalAlignment.Center
                    f.Alignment = StringAlignment.Center
            End Select
            ' In Clickable style the whole cell is filled with the system highlight color and the
            ' gradient colors are not used.
            If Me.HeaderStyle = ColumnHeaderStyle.Clickable Then
                e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
            Else
                Dim ilb As New System.Drawing.Drawing2D.LinearGradientBrush(e.Bounds, Me.HeaderBackColor, Me.HeaderBackColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(ilb, e.Bounds)
                ilb.Dispose()
            End If
            Dim backColor As Color
            ' The border color is chosen from the stored back color: below a Luminosity of 120
            ' LightColor is applied with 80, otherwise DarkColor with 40.
            If Luminosity(Me.mHeaderBackColor) < 120 Then
                backColor = LightColor(Me.mHeaderBackColor, 80)
            Else
                backColor = DarkColor(Me.mHeaderBackColor, 40)
            End If
            Dim p As New Pen(backColor)
            e.Graphics.DrawLine(p, e.Bounds.X, 0, e.Bounds.X, e.Bounds.Height - 1) ' First
            ' Each cell draws only its left edge as the divider with the previous column, so just
            ' the last column adds a right edge; with X=100, Width=80, Height=24 the edges fall at
            ' x=100 and x=179 and the bottom at y=23.
            If e.ColumnIndex = Me.Columns.Count - 1 Then
                e.Graphics.DrawLine(p, e.Bounds.X + e.Bounds.Width - 1, 0, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Height - 1) 'Last
            End If
            e.Graphics.DrawLine(p, e.Bounds.X, e.Bounds.Height - 1, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Height - 1) ' Bottom
            e.Graphics.DrawLine(p, e.Bounds.X, 0, e.Bounds.X + e.Bounds.Width - 1, 0) ' Top
            p.Dispose()
            Dim headerFont As Font
            If Me.mHeaderFontBold Then
                ' A bold font is a new object owned here and disposed after drawing, while the
                ' control's own Font is left alone.
                headerFont = New Font(Me.Font, FontStyle.Bold)
            Else
                headerFont = Me.Font
            End If
            Dim paddingLeft As Integer = 5
            ' With 5 pixels of padding per side, an 80-pixel cell at X=100 gives text starting at
            ' 105 and 70 wide; longer text ends in an ellipsis instead of wrapping.
            Dim rect As New RectangleF(e.Bounds.X + paddingLeft, e.Bounds.Y, e.Bounds.Width - (paddingLeft * 2), e.Bounds.Height)
            Dim textBrush As New SolidBrush(Me.mHeaderForeColor)
            e.Graphics.DrawString(e.Header.Text, headerFont, textBrush, rect, f)
            textBrush.Dispose()
            If Me.mHeaderFontBold Then
                headerFont.Dispose()
            End If
        Finally
            f.Dispose()
        End Try
    End Sub
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)
        MyBase.OnDrawItem(e)
        ' Setting DrawDefault lets the ListView paint each item itself, so only headers are custom
        ' drawn.
        e.DrawDefault = True
    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Back Color dello Header
    ''' </summary>
    <Description("The back color of Column Header."), _
    LocCategory("Appearance"), _
    DefaultValue(GetType(Color), "255, 211, 89")> _
    Public Property HeaderBackColor() As Color
        Get
            ' Color.Empty is replaced by the default and stored, so afterwards the field itself
            ' holds the default.
            If mHeaderBackColor.Equals(Color.Empty) Then
                mHeaderBackColor = DefaultHeaderBackColor
            End If
            Return mHeaderBackColor
        End Get
        Set(ByVal Value As Color)
            ' Unlike HeaderForeColor, no Invalidate follows, so the new color shows at the next
            ' header repaint.
            mHeaderBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Secondo Back Color dello Header
    ''' </summary>
    <Description("The back color 2 of Column Header."), _
    LocCategory("Appearance"), _
    DefaultValue(GetType(Color), "255, 239, 114")> _
    Public Property HeaderBackColor2() As Color
        Get
            If mHeaderBackColor2.Equals(Color.Empty) Then
                mHeaderBackColor2 = DefaultHeaderBackColor2
            End If
            Return mHeaderBackColor2
        End Get
        Set(ByVal Value As Color)
            mHeaderBackColor2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Fore Color dell'Header
    ''' </summary>
    <Description("The fore color of Column Header."), _
    LocCategory("Appearance"), _
    DefaultValue(GetType(Color), "WindowText")> _
    Public Property HeaderForeColor() As Color
        Get
            Return mHeaderForeColor
        End Get
        Set(ByVal Value As Color)
            mHeaderForeColor = Value
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Se il font dell'Header sia grassetto
    ''' </summary>
    <Description("The font of Column Header is bold if TRUE."), _
    LocCategory("Appearance"), _
    DefaultValue(False)> _
    Public Property HeaderFontBold() As Boolean
        Get
            Return mHeaderFontBold
        End Get
        Set(ByVal value As Boolean)
            mHeaderFontBold = value
        End Set
    End Property

#End Region
End Class
End Namespace
