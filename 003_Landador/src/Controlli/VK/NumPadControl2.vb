Namespace Controlli.VK
''' <summary>
''' The keypad of frmNumPadControl2 and NumPad2Editor: a NumPadControl with the value on its right
''' and an ESC key under it. Digits, the minus sign and the decimal separator are typed at the end of
''' Value (a lone "0" is replaced), CANC empties it; every key goes out through SendKey, where Enter
''' confirms and Escape cancels.
''' </summary>
Public Class NumPadControl2
    Inherits UserControl

    Public Event SendKey(ByVal c As Keys)
    Private WithEvents mPad As New NumPadControl With {.AutoScaleMode = AutoScaleMode.None, .ShowInputTextBox = False, .Dock = DockStyle.Left}
    Private mValue As New TextBox With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Right, .Dock = DockStyle.Top}
    Private WithEvents mEsc As New Button With {.Text = "ESC", .Height = 50, .Dock = DockStyle.Bottom}

    Public Sub New()
        Controls.AddRange({mValue, mEsc, mPad})
        Size = New Size(352, 283)
    End Sub

    Public Property Value As String
        Get
            Return mValue.Text
        End Get
        Set(value As String)
            mValue.Text = value
        End Set
    End Property

    Private Sub mPad_SendKey(ByVal c As Keys) Handles mPad.SendKey
        Select Case c
            Case Keys.NumPad0 To Keys.NumPad9, Keys.Subtract
                If Value = "0" Then Value = ""
                Value &= If(c = Keys.Subtract, "-", CStr(c - Keys.NumPad0))
            Case Keys.Decimal
                Value &= Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Case Keys.Delete
                Value = ""
        End Select
        RaiseEvent SendKey(c)
    End Sub

    Private Sub mEsc_Click(sender As Object, e As EventArgs) Handles mEsc.Click
        RaiseEvent SendKey(Keys.Escape)
    End Sub
End Class
End Namespace
