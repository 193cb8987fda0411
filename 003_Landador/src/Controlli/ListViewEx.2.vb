' Draws the column headers of a ListView itself and leaves the items to the default rendering.
' OnDrawColumnHeader fills the background, draws the borders and then draws the header text. In
' Clickable style the fill uses the system highlight colour. Otherwise it is a vertical gradient
' between HeaderBackColor and HeaderBackColor2. The border colour comes from the luminosity of the
' first back colour. The HeaderFontBold and HeaderForeColor fields control how the text is drawn.
' ListView raises these draw callbacks only when OwnerDraw is True, and this code does not set it.
Imports System

Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Imports Landador.Controlli.VirtualKeys
Imports Landador.Controlli.Drawing

Namespace Controlli
Public Class ListViewEx
	Inherits ListView

#Region "Costanti e Variabili globali"

	Public Shared ReadOnly Property DefaultHeaderBackColor As Color
		Get
			Return Color.FromArgb(255, 211, 89)
		End Get
	End Property
	Public Shared ReadOnly Property DefaultHeaderBackColor2 As Color
		Get
			Return Color.FromArgb(255, 239, 114)
		End Get
	End Property

	''' <summary>
	''' Backing fields start at the defaults, and the designer's DefaultValue attributes below
	''' repeat the same values.
	''' </summary>
	Private mHeaderBackColor As Color = DefaultHeaderBackColor
	Private mHeaderBackColor2 As Color = DefaultHeaderBackColor2
	Private mHeaderForeColor As Color = SystemColors.WindowText
	Private mHeaderFontBold As Boolean

#End Region

#Region "Metodi"

	''' <summary>
	''' DrawListViewColumnHeaderEventHandler
	''' </summary>
	Protected Overrides Sub OnDrawColumnHeader(ByVal e As DrawListViewColumnHeaderEventArgs)

		' Dimensiono il rettangolo in cui scrivere:
		' 1. Il rettangolo inizia a 5 pixel dalla sinistra della colonna.
		Dim stFormat As New StringFormat()
		' ... elissi
		stFormat.Trimming = StringTrimming.EllipsisCharacter
		' The text is kept to one line and trimmed with an ellipsis when the column is too narrow,
		' and it is centred vertically in the header.
		stFormat.FormatFlags = StringFormatFlags.NoWrap
		stFormat.LineAlignment = StringAlignment.Center
		stFormat.Alignment = StringAlignment.Near

		Try

			' Maps the column's TextAlign to the string alignment, so Right becomes Far and the
			' text ends 5 pixels inside the right edge.
			Select Case e.Header.TextAlign
				Case HorizontalAlignment.Left
					stFormat.Alignment = StringAlignment.Near
				Case HorizontalAlignment.Right
					stFormat.Alignment = StringAlignment.Far
				Case HorizontalAlignment.Center
					stFormat.Alignment = StringAlignment.Center
			End Select

			If Me.HeaderStyle = ColumnHeaderStyle.Clickable Then

				' disegno il Background utilizzando il colore di selezione
				Using hl As New SolidBrush(SystemColors.Highlight)
					e.Graphics.FillRectangle(hl, e.Bounds)
				End Using

			Else

				' disegno il Background del normale colore del controllo
				Using bg As New Drawing2D.LinearGradientBrush(e.Bounds, Me.HeaderBackColor, Me.HeaderBackColor2, Drawing2D.LinearGradientMode.Vertical)
					e.Graphics.FillRectangle(bg, e.Bounds)
				End Using

			End If


			' disegno i Bordi
			Dim colPen As Color
			' Chooses the border colour: a back colour with luminosity below 120 takes LightColor
			' with 80, and any other takes DarkColor with 40. This reads the field directly rather
			' than the property getter.
			If Luminosity(mHeaderBackColor) < 120.0F Then
				colPen = LightColor(mHeaderBackColor, 80)
			Else
				colPen = DarkColor(mHeaderBackColor, 40)
			End If

			Dim relief As New Pen(colPen)
			' Every column gets a left edge. Only the last column also gets a right edge, so
			' adjacent columns share one vertical line instead of doubling it. The -1 offsets keep
			' the lines inside the bounds.
			e.Graphics.DrawLine(relief, e.Bounds.X, 0, e.Bounds.X, e.Bounds.Height - 1)
			If e.ColumnIndex = Me.Columns.Count - 1 Then
				e.Graphics.DrawLine(relief, e.Bounds.X + e.Bounds.Width - 1, 0, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Height - 1)
			End If
			e.Graphics.DrawLine(relief, e.Bounds.X, e.Bounds.Height - 1, e.Bounds.X + e.Bounds.Width - 1, e.Bounds.Height - 1)
			e.Graphics.DrawLine(relief, e.Bounds.X, 0, e.Bounds.X + e.Bounds.Width - 1, 0)
			relief.Dispose()

			' disegno il Testo
			Dim fnt As Font
			' A bold font is a new object that this method owns and disposes afterwards. The
			' control's own Font is borrowed, so it is never disposed here.
			If mHeaderFontBold Then
				fnt = New Font(Me.Font, FontStyle.Bold)
			Else
				fnt = Me.Font
			End If
			Dim marginH = 5
			' Insets the text by marginH on both sides. For example, a column at X=0 with width
			' 100 gets a text area from X=5 with width 90.
			Dim rct1 As New RectangleF(e.Bounds.X + marginH, e.Bounds.Y,
									   e.Bounds.Width - marginH * 2, e.Bounds.Height)
			Using fg As New SolidBrush(mHeaderForeColor)
				e.Graphics.DrawString(e.Header.Text, fnt,
									  fg, rct1, stFormat)
			End Using
			If mHeaderFontBold Then
				fnt.Dispose()
			End If

		Finally
			' Disposes the StringFormat even if drawing throws.
			stFormat.Dispose()
		End Try

	End Sub

	Protected Overrides Sub OnDrawItem(e As DrawListViewItemEventArgs)
		' The base call raises DrawItem first, so setting DrawDefault afterwards means items are
		' always system-drawn, whatever a handler chose.
		MyBase.OnDrawItem(e)
		' disegno normale
		e.DrawDefault = True

	End Sub

	Public Sub New()
	End Sub

#End Region

#Region "Property"

	<System.ComponentModel.DefaultValue(GetType(Color), "255, 211, 89")>
	<System.ComponentModel.Description("The back color of Column Header.")>
	<System.ComponentModel.Category("Appearance")>
	Public Property HeaderBackColor As Color
		Get
			' Reading an Empty colour restores the default, so setting Color.Empty resets the
			' property. The setter does not invalidate, so the new colour appears on the next
			' repaint.
			If mHeaderBackColor = Color.Empty Then
				mHeaderBackColor = DefaultHeaderBackColor
			End If
			Return mHeaderBackColor
		End Get
		Set(value As Color)
			mHeaderBackColor = value
		End Set
	End Property

	<System.ComponentModel.DefaultValue(GetType(Color), "255, 239, 114")>
	<System.ComponentModel.Description("The back color 2 of Column Header.")>
	<System.ComponentModel.Category("Appearance")>
	Public Property HeaderBackColor2 As Color
		Get
			If mHeaderBackColor2 = Color.Empty Then
				mHeaderBackColor2 = DefaultHeaderBackColor2
			End If
			Return mHeaderBackColor2
		End Get
		Set(value As Color)
			mHeaderBackColor2 = value
		End Set
	End Property

	<System.ComponentModel.DefaultValue(GetType(Color), "WindowText")>
	<System.ComponentModel.Description("The fore color of Column Header.")>
	<System.ComponentModel.Category("Appearance")>
	Public Property HeaderForeColor As Color
		Get
			Return mHeaderForeColor
		End Get
		Set(value As Color)
			' Unlike the other header properties, this setter forces an immediate repaint.
			mHeaderForeColor = value
			' forza il ridisegno del controllo
			Invalidate()
		End Set
	End Property

	<System.ComponentModel.DefaultValue(False)>
	<System.ComponentModel.Description("The font of Column Header is bold if TRUE.")>
	<System.ComponentModel.Category("Appearance")>
	Public Property HeaderFontBold As Boolean
		Get
			Return mHeaderFontBold
		End Get
		Set(value As Boolean)
			' No Invalidate here, so a change to bold shows only when the header is next redrawn.
			mHeaderFontBold = value
		End Set
	End Property

#End Region

End Class
End Namespace
