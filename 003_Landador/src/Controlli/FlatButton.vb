' Draws a flat, owner-painted button. It fills the face with BackColor, and adds a one-pixel
' ForeColor frame only while the button has focus or the mouse is over it. It then draws Image at
' a 5-pixel margin according to ImageAlign, in greyscale when disabled, followed by Text inside a
' rectangle inset 3 pixels. The mouse and focus handlers keep two flags and swap BackColor among
' four colours, and each assignment triggers a repaint. OnPaint reads only those flags and
' BackColor. The colour in use before either state began is kept in mBackColor and restored when
' both states end.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports Landador.Extensions

Namespace Controlli

    ''' <summary>
    ''' With ClassInterfaceType.None, no COM class interface is generated for this type.
    ''' </summary>
    <System.Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.None)>
    Public Class FlatButton
        Inherits System.Windows.Forms.Button

        ''' <summary>
        ''' Restore colour: it is written only when the button leaves the neutral state (neither
        ''' hovered nor focused), so it never captures one of the three state colours.
        ''' </summary>
        Private mBackColor As System.Drawing.Color
        ''' <summary>
        ''' True between GotFocus and LostFocus. OnPaint uses it to decide whether to draw the
        ''' frame, and the handlers use it to pick a colour.
        ''' </summary>
        Private mFocus As Boolean
        ''' <summary>
        ''' True between MouseEnter and MouseLeave, and used alongside mFocus.
        ''' </summary>
        Private mMouseEntered As Boolean

        ''' <summary>
        ''' The three colour setters only store the field and never touch BackColor, so a new value
        ''' shows on the next focus or hover change. DefaultValue only tells the designer what to
        ''' leave unserialised, so it must match the value assigned in the constructor.
        ''' </summary>
        Private mHighlightColor As System.Drawing.Color
        <System.ComponentModel.Category("Appearance")>
        <System.ComponentModel.Description("BackColor for the button when it has the focus.")>
        <System.ComponentModel.DefaultValue(GetType(Color), "Gainsboro")>
        Public Property HighlightColor() As Color
            Get
                Return mHighlightColor
            End Get
            Set(value As Color)
                mHighlightColor = value
            End Set
        End Property

        Private mHoverColor As System.Drawing.Color
        <System.ComponentModel.Category("Appearance")>
        <System.ComponentModel.Description("BackColor for the button when the mouse is hovering over it.")>
        <System.ComponentModel.DefaultValue(GetType(Color), "Silver")>
        Public Property HoverColor() As Color
            Get
                Return mHoverColor
            End Get
            Set(value As Color)
                mHoverColor = value
            End Set
        End Property

        Private mHighlightHover As System.Drawing.Color
        <System.ComponentModel.Category("Appearance")>
        <System.ComponentModel.Description("BackColor for the button when it has the focus and the mouse is hovering over it.")>
        <System.ComponentModel.DefaultValue(GetType(Color), "DarkGray")>
        Public Property HighlightHoverColor() As Color
            Get
                Return mHighlightHover
            End Get
            Set(value As Color)
                mHighlightHover = value
            End Set
        End Property

        ''' <summary>
        ''' The three state colours are set here to the same values their DefaultValue attributes
        ''' declare.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.mFocus = False
            Me.mMouseEntered = False
            'set defaults
            Me.mHighlightColor = Color.Gainsboro
            Me.mHoverColor = Color.Silver
            Me.mHighlightHover = Color.DarkGray
            ' This is the colour restored when neither focus nor hover applies; MouseEnter and
            ' GotFocus take it again from BackColor, so a value assigned later is kept.
            Me.mBackColor = Me.BackColor
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' MyBase.OnPaint is not called, so this method draws the whole face: background or frame,
        ''' then image, then text, each on top of the previous layer.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

            ' Neutral state: the whole client area is filled with no frame. In the other branch,
            ' the frame rectangle is one pixel smaller so its right and bottom lines stay inside
            ' the control, and the fill is inset by one pixel so it does not cover the frame.
            If ((Not Me.mFocus) AndAlso (Not Me.mMouseEntered)) Then

                ' (2) Pulisco lo sfondo.
                'riempie con il colore di sfondo
                Using bgBrush As New SolidBrush(Me.BackColor)
                    e.Graphics.FillRectangle(
                        bgBrush,
                        New Rectangle(0, 0, Me.Width, Me.Height)
                    )
                End Using
            Else
                ' altrimenti, lo riempio con il colore di sfondo in stato over

                Using borderPen As New Pen(Me.ForeColor, 0), fillBrush As New SolidBrush(Me.BackColor)
                    'bordo
                    e.Graphics.DrawRectangle(borderPen, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
                    'riempio
                    e.Graphics.FillRectangle(fillBrush, New Rectangle(1, 1, Me.Width - 2, Me.Height - 2))
                End Using
            End If

            ' (1) Creo il pennello per disegnare il testo ed il rettangolo.
            Dim br As Brush
            ' Set only when Text is non-blank, and read only inside that same block.
            Dim singleLine As Boolean
            ' (1.5) Controllo se lo stato e' abilitato o meno e disegno in base a quello.
            If Me.Image IsNot Nothing Then
                If Me.Enabled Then
                    Select Case Me.ImageAlign
                        Case ContentAlignment.BottomCenter
                            ' Centre positions use CInt, which rounds halves to even. For example,
                            ' Width 101 with a 32-pixel image gives 69/2 = 34.5, which becomes 34.
                            ' A Height of 40 gives y = 40-32-5 = 3.
                            e.Graphics.DrawImage(Me.Image, CInt((Me.Width - Me.Image.Width) / 2), Me.Height - Me.Image.Height - 5, Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.BottomLeft
                            e.Graphics.DrawImage(Me.Image, 5, Me.Height - Me.Image.Height - 5, Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.BottomRight
                            e.Graphics.DrawImage(Me.Image, Me.Width - Me.Image.Width - 5, Me.Height - Me.Image.Height - 5, Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.MiddleCenter
                            e.Graphics.DrawImage(Me.Image, CInt((Me.Width - Me.Image.Width) / 2), CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.MiddleLeft
                            e.Graphics.DrawImage(Me.Image, 5, CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.MiddleRight
                            e.Graphics.DrawImage(Me.Image, Me.Width - Me.Image.Width - 5, CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.TopCenter
                            e.Graphics.DrawImage(Me.Image, CInt((Me.Width - Me.Image.Width) / 2), 5, Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.TopLeft
                            e.Graphics.DrawImage(Me.Image, 5, 5, Me.Image.Width, Me.Image.Height)
                        Case ContentAlignment.TopRight
                            e.Graphics.DrawImage(Me.Image, Me.Width - Me.Image.Width - 5, 5, Me.Image.Width, Me.Image.Height)
                        Case Else
                            ' Reached only for a value outside the nine ContentAlignment members.
                            ' ImageAlign is reset to MiddleCenter and this paint runs again from
                            ' the start with the same Graphics.
                            Me.ImageAlign = ContentAlignment.MiddleCenter
                            OnPaint(e)
                    End Select
                Else
                    ' A new ColorMatrix starts as the identity, so setting the nine RGB cells to
                    ' 1/3 makes each output channel the average of input R, G and B. Alpha is left
                    ' unchanged.
                    Dim ia As New Imaging.ImageAttributes
                    Dim cm As New Imaging.ColorMatrix
                    cm.Matrix00 = 0.33333334F
                    cm.Matrix01 = 0.33333334F
                    cm.Matrix02 = 0.33333334F
                    cm.Matrix10 = 0.33333334F
                    cm.Matrix11 = 0.33333334F
                    cm.Matrix12 = 0.33333334F
                    cm.Matrix20 = 0.33333334F
                    cm.Matrix21 = 0.33333334F
                    cm.Matrix22 = 0.33333334F
                    ia.SetColorMatrix(cm)
                    Select Case Me.ImageAlign
                        Case ContentAlignment.TopCenter
                            e.Graphics.DrawImage(Me.Image, New Rectangle(CInt((Me.Width - Me.Image.Width) / 2), 5, Me.Image.Width, Me.Image.Height), 0, 0, Me.Image.Width, Me.Image.Height, GraphicsUnit.Pixel, ia)
                        Case ContentAlignment.MiddleCenter
                            e.Graphics.DrawImage(Me.Image, New Rectangle(CInt((Me.Width - Me.Image.Width) / 2), CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height), 0, 0, Me.Image.Width, Me.Image.Height, GraphicsUnit.Pixel, ia)
                        ' Only TopCenter and MiddleCenter are placed as set; any other
                        ' alignment is drawn greyed out at MiddleCenter when the button is
                        ' painted disabled.
                        Case Else
                            e.Graphics.DrawImage(Me.Image, New Rectangle(CInt((Me.Width - Me.Image.Width) / 2), CInt((Me.Height - Me.Image.Height) / 2), Me.Image.Width, Me.Image.Height), 0, 0, Me.Image.Width, Me.Image.Height, GraphicsUnit.Pixel, ia)
                    End Select
                    ' ImageAttributes holds a native handle and is released here; the ColorMatrix
                    ' is a plain managed object.
                    ia.Dispose()
                End If
            End If

            ' Disabled text uses the system ControlDark colour, matching the greyed image.
            If Me.Enabled Then
                br = New SolidBrush(Me.ForeColor)
            Else
                br = New SolidBrush(System.Drawing.SystemColors.ControlDark)
            End If

            ' (2.5) Disegno il testo.
            If Me.Text.IsNotEmptyOrWhiteSpace Then
                ' Misuro quanto misura la stringa con le caratteristiche correnti di stile
                ' non mi curo del fatto che contenga degli spazi perche' andro' a mettere il
                ' contenuto all'interno del rettangolo che funge da bordo e sfondo.
                Dim sContent As SizeF = e.Graphics.MeasureString(Me.Text, Me.Font)

                ' Controllo se puo' essere disegnata su una riga
                If CInt(sContent.Width) < Me.Width Then
                    ' The measured width is compared with the full control width, not with the
                    ' text rectangle, which is 6 pixels narrower.
                    singleLine = True
                Else
                    singleLine = False
                End If

                ' Alloco un oggetto StringFormat e lo setto: a copy, since GenericTypographic is
                ' shared by every caller in the process.
                Dim sf As New StringFormat(StringFormat.GenericTypographic)
                ' Word trimming cuts overflowing text at a word boundary, and LineLimit stops a
                ' partly visible last line from being drawn.
                sf.Trimming = StringTrimming.Word
                sf.FormatFlags = StringFormatFlags.LineLimit

                ' Default padding is 3 pixels top and bottom. For single-line Top or Bottom
                ' alignment, the matching offset becomes one text height. For example, with text
                ' height 15 and button height 40, TopLeft gives a rectangle y = 15 and height
                ' 40-3-15 = 22, so the text starts 15 pixels down. Middle alignments keep 3 and 3.
                Dim bottomOffset, topOffset As Integer
                bottomOffset = 3
                topOffset = 3

                Select Case Me.TextAlign
                    Case ContentAlignment.BottomCenter
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Far
                        If singleLine Then
                            bottomOffset = CInt(sContent.Height)
                        End If
                    Case ContentAlignment.BottomLeft
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Far
                        If singleLine Then
                            bottomOffset = CInt(sContent.Height)
                        End If
                    Case ContentAlignment.BottomRight
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Far
                        If singleLine Then
                            bottomOffset = CInt(sContent.Height)
                        End If
                    Case ContentAlignment.MiddleCenter
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                    Case ContentAlignment.MiddleLeft
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Center
                    Case ContentAlignment.MiddleRight
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Center
                    Case ContentAlignment.TopCenter
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Near
                        If singleLine Then
                            topOffset = CInt(sContent.Height)
                        End If
                    Case ContentAlignment.TopLeft
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                        If singleLine Then
                            topOffset = CInt(sContent.Height)
                        End If
                    Case ContentAlignment.TopRight
                        sf.Alignment = StringAlignment.Far
                        sf.LineAlignment = StringAlignment.Near
                        If singleLine Then
                            topOffset = CInt(sContent.Height)
                        End If
                End Select

                Dim rTest As Rectangle
                ' Bounds.Width equals Width, so a 100-pixel button gives a text area x = 3 and
                ' width 94.
                rTest = New Rectangle(3, topOffset, Me.Bounds.Width - 6, Me.Bounds.Height - bottomOffset - topOffset)
                e.Graphics.DrawString(Me.Text, Me.Font, br, rTest, sf)
                sf.Dispose()
            End If

            ' The text brush is created on every paint, even with empty Text, so it is disposed
            ' here outside the text block.
            br.Dispose()
        End Sub

        ''' <summary>
        ''' The four handlers keep this mapping: neither state uses mBackColor (the BackColor held
        ''' when the button left that state), hover alone HoverColor, focus alone HighlightColor,
        ''' both HighlightHoverColor. Assigning BackColor makes Windows Forms repaint, and OnPaint
        ''' picks the colour up from it.
        ''' </summary>
        Private Sub MyBase_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter
            If (Not mFocus) AndAlso (Not mMouseEntered) Then
                mBackColor = Me.BackColor
            End If
            mMouseEntered = True

            If (mFocus) Then
                Me.BackColor = mHighlightHover
                Return
            End If
            Me.BackColor = mHoverColor
        End Sub

        ''' <summary>
        ''' Only the hover flag is cleared; the focus flag decides between HighlightColor and the
        ''' saved colour.
        ''' </summary>
        Private Sub MyBase_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
            mMouseEntered = False

            If (mFocus) Then
                Me.BackColor = mHighlightColor
                Return
            End If
            Me.BackColor = mBackColor
        End Sub

        ''' <summary>
        ''' Trace: BackColor White. MouseEnter saves White and shows Silver. GotFocus skips the save
        ''' because the button is hovered, and shows DarkGray. MouseLeave gives Gainsboro. LostFocus
        ''' restores White.
        ''' </summary>
        Private Sub MyBase_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.GotFocus
            If (Not mFocus) AndAlso (Not mMouseEntered) Then
                mBackColor = Me.BackColor
            End If
            mFocus = True

            If (mMouseEntered) Then
                Me.BackColor = mHighlightHover
                Return
            End If
            Me.BackColor = mHighlightColor
        End Sub

        ''' <summary>
        ''' Clearing the flag first means a later MouseEnter while unfocused will again pick
        ''' HoverColor.
        ''' </summary>
        Private Sub MyBase_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LostFocus
            mFocus = False

            If (mMouseEntered) Then
                Me.BackColor = mHoverColor
                Return
            End If
            Me.BackColor = mBackColor
        End Sub

    End Class

End Namespace
