' Button that changes its look to suit its parent's background. With no parent, or on a parent
' with the system Control colour, it uses the standard visual-style rendering; otherwise it uses a
' flat style painted from a fixed palette. Changes to back colour, parent back colour and Enabled
' all go through setColors, which reads the palette built for each instance by the nested
' ButtonColors class. The base FlatStyle and FlatAppearance are hidden from the designer and code
' editor because setColors overwrites them.
Imports System.Drawing
Imports System.ComponentModel
Imports Landador.Controlli.Drawing

Namespace Controlli
Public Class ButtonEx2
    Inherits Button

    Public Sub New()

    End Sub

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads ReadOnly Property FlatAppearance() As System.Windows.Forms.FlatButtonAppearance
        Get
            Return MyBase.FlatAppearance
        End Get
    End Property

    <Browsable(False), EditorBrowsable(EditorBrowsableState.Never), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property FlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return MyBase.FlatStyle
        End Get
        Set(ByVal value As System.Windows.Forms.FlatStyle)
            MyBase.FlatStyle = value
        End Set
    End Property

    Protected Overrides Sub OnBackColorChanged(e As EventArgs)
        MyBase.OnBackColorChanged(e)
        setColors()
    End Sub
    Protected Overrides Sub OnParentBackColorChanged(e As EventArgs)
        MyBase.OnParentBackColorChanged(e)
        setColors()
    End Sub
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Forced because the enabled and disabled palettes differ while FlatStyle stays the same,
        ' so the style check alone would skip the update.
        setColors(True)
    End Sub
    Private Sub setColors(Optional force As Boolean = False)

        If Parent Is Nothing OrElse Parent.BackColor = SystemColors.Control Then
            ' Without force this branch runs only when the style must change. Setting BackColor
            ' below raises OnBackColorChanged, but FlatStyle is already set by then, so the nested
            ' call does nothing and the recursion stops.
            If force OrElse Me.FlatStyle <> System.Windows.Forms.FlatStyle.Standard Then
                Me.UseCompatibleTextRendering = False
                Me.FlatStyle = System.Windows.Forms.FlatStyle.Standard
                Me.BackColor = SystemColors.Control
                Me.UseVisualStyleBackColor = True
            End If

        ElseIf force OrElse Me.FlatStyle <> System.Windows.Forms.FlatStyle.Flat Then
            Dim btColor As ButtonColors = mButtonColors
            Me.UseCompatibleTextRendering = False
            Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            If Me.Enabled = True Then
                Me.BackColor = DarkColor(btColor.BackColor, 10)
                Me.FlatAppearance.BorderColor = btColor.BorderColor
            Else
                ' Disabled buttons get a pale background and a grey border, both derived from the
                ' disabled colour.
                Me.BackColor = LightenColor(btColor.DisabledForeColor, 90)
                Me.FlatAppearance.BorderColor = btColor.DisabledForeColor
            End If
            Me.FlatAppearance.MouseDownBackColor = btColor.MouseDownBackColor
            Me.FlatAppearance.MouseOverBackColor = btColor.MouseOverBackColor

            Me.UseVisualStyleBackColor = True
            btColor = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Built by a field initializer, so each button has its own palette before the constructor body
    ''' runs.
    ''' </summary>
    Private mButtonColors As ButtonColors = ButtonColors.GetButtonColors()
    Private Class ButtonColors
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property MouseOverBackColor As Color
        Public Property MouseDownBackColor As Color
        Public Property BorderColor As Color

        Public Property DisabledForeColor As Color

        Public Sub New()
        End Sub

        Public Shared Function GetButtonColors() As ButtonColors
            Dim btColor As New ButtonColors
            btColor.MouseOverBackColor = Color.FromArgb(247, 212, 145)
            ' The pressed colour is derived from the hover colour, so the two stay matched if the
            ' hover colour changes.
            btColor.MouseDownBackColor = DarkColor(btColor.MouseOverBackColor, 20)
            btColor.BorderColor = Color.FromArgb(0, 120, 215)
            btColor.BackColor = Color.FromArgb(227, 239, 255)
            btColor.DisabledForeColor = Color.FromArgb(160, 160, 160)
            Return btColor
        End Function
    End Class

End Class
End Namespace
