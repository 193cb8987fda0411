' ButtonEx is a button that paints itself with one of three StyleProperties sets (normal, hot,
' pressed), chosen by a visual state field. The mouse and focus handlers update that field and
' call Invalidate, and OnPaint then picks the matching style and draws the text over it. The state
' is read through a property that promotes a focused, non-pressed button to Hot, so keyboard focus
' looks the same as hovering. All three style objects are created on first access and are
' serialized by the designer as content.
Imports System.ComponentModel
Imports Landador.Controlli.Design
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Drawing2D

Namespace Controlli
    <Designer(GetType(ButtonExDesigner(Of ButtonExDesignerActionList))), DefaultProperty("Style")>
    Public Class ButtonEx
        Inherits Button

        ''' <summary>
        ''' Each style set stays Nothing until its property is first read, so all access must go
        ''' through StyleNormal, StylePressed and StyleHot rather than these fields.
        ''' </summary>
        Private mStyleNormal As StyleProperties
        Private mStylePressed As StyleProperties
        Private mStyleHot As StyleProperties
        ''' <summary>
        ''' Shared by every mouse and focus handler; OnPaint reads it only through the state
        ''' property below.
        ''' </summary>
        Private mState As PushButtonState = PushButtonState.Normal

        ''' <summary>
        ''' UserPaint with AllPaintingInWmPaint leaves all drawing to OnPaint, and ResizeRedraw
        ''' repaints the whole face on every resize; UpdateStyles applies the flags at once.
        ''' </summary>
        Public Sub New()
            MyBase.New
            SetStyle(ControlStyles.DoubleBuffer, True)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.UserPaint, True)
            UpdateStyles
        End Sub

        Public Sub New(blend As BlendFill)
            Me.New
            ' Only the normal style receives the blend; the hot and pressed styles keep whatever
            ' their own StyleProperties starts with.
            StyleNormal.Blend = blend
        End Sub

        <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property StyleNormal As StyleProperties
            Get
                If Me.mStyleNormal Is Nothing Then
                    Me.mStyleNormal = New StyleProperties(Me)
                End If

                Return Me.mStyleNormal
            End Get
        End Property

        <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property StylePressed As StyleProperties
            Get
                If Me.mStylePressed Is Nothing Then
                    Me.mStylePressed = New StyleProperties(Me)
                End If

                Return Me.mStylePressed
            End Get
        End Property

        <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property StyleHot As StyleProperties
            Get
                If Me.mStyleHot Is Nothing Then
                    Me.mStyleHot = New StyleProperties(Me)
                End If

                Return Me.mStyleHot
            End Get
        End Property

        ''' <summary>
        ''' Reading this can change mState: a focused button that is not pressed is stored as Hot,
        ''' so it stays Hot until a mouse leave or lost focus resets it.
        ''' </summary>
        Private ReadOnly Property state As PushButtonState
            Get
                If (Me.Focused AndAlso (Me.mState <> PushButtonState.Pressed)) Then
                    Me.mState = PushButtonState.Hot
                End If

                Return Me.mState
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim style As StyleProperties

            Select Case state
                Case PushButtonState.Hot
                    style = StyleHot
                Case PushButtonState.Pressed
                    style = StylePressed
                Case Else
                    style = StyleNormal
            End Select

            Dim r = ClientRectangle

            ' Fills the whole client area with the chosen style, using that style's own rounding.
            style.Draw(e.Graphics, r, style.Rounding)

            If Enabled Then
                Dim col = ForeColor
                Drawing.Drawing.DrawString(e.Graphics, r, col, Text, Font, TextAlign, Padding)
            Else
                ' Disabled text is embossed: a very light copy is drawn one pixel down and right,
                ' then a dark copy at the original place; the second offset restores r.
                Dim col = ControlPaint.LightLight(BackColor)
                'Disegno il LightLight a 1 pixel di scostamento...
                r.Offset(1, 1)
                Drawing.Drawing.DrawString(e.Graphics, r, col, Text, Font, TextAlign, Padding)
                'e poi il testo col colore Dark...
                col = ControlPaint.Dark(BackColor)
                r.Offset(-1, -1)
                Drawing.Drawing.DrawString(e.Graphics, r, col, Text, Font, TextAlign, Padding)
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Me.mState = PushButtonState.Pressed
            Me.Invalidate
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            Me.mState = PushButtonState.Hot
            Me.Invalidate
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            Me.mState = PushButtonState.Normal
            Me.Invalidate
        End Sub

        ''' <summary>
        ''' Goes through OnMouseEnter so that releasing over the button returns it to Hot; this also
        ''' raises the MouseEnter event again.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Me.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            ' While the left button is held, dragging out of a pressed button drops it to Normal
            ' through OnMouseLeave, which also raises MouseLeave.
            If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) Then
                If ((Not Me.ClientRectangle.Contains(e.Location)) AndAlso (Me.mState = PushButtonState.Pressed)) Then
                    Me.OnMouseLeave(e)
                End If
            End If

            ' Moving inside with the left button held turns a Hot button back to Pressed.
            If ((e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left) Then
                If (Me.ClientRectangle.Contains(e.Location) AndAlso (Me.mState = PushButtonState.Hot)) Then
                    Me.mState = PushButtonState.Pressed
                    Me.Invalidate
                End If
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            ' Focus changes no field here; the repaint lets the state getter promote the button to
            ' Hot.
            MyBase.OnGotFocus(e)
            Me.Invalidate
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Me.mState = PushButtonState.Normal
            Me.Invalidate
        End Sub
    End Class
End Namespace
