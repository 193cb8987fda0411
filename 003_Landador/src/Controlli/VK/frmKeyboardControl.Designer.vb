Namespace Controlli.VK
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboardControl
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ctlKeyboard = New KeyboardControl()
        Me.SuspendLayout()
        '
        'ctlKeyboard
        '
        Me.ctlKeyboard.Location = New System.Drawing.Point(1, 0)
        Me.ctlKeyboard.Name = "ctlKeyboard"
        Me.ctlKeyboard.Size = New System.Drawing.Size(860, 307)
        Me.ctlKeyboard.TabIndex = 0
        '
        'frmKeyboardControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 308)
        Me.Controls.Add(Me.ctlKeyboard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmKeyboardControl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Virtual Keyboard"
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ctlKeyboard As KeyboardControl
End Class
End Namespace
