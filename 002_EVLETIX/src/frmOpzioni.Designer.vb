<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioni))
        Me.lblSfondo = New System.Windows.Forms.Label
        Me.btnSfondo = New System.Windows.Forms.Button
        Me.lblAssi = New System.Windows.Forms.Label
        Me.btnAssi = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnAnnulla = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblSfondo
        '
        resources.ApplyResources(Me.lblSfondo, "lblSfondo")
        Me.lblSfondo.Name = "lblSfondo"
        '
        'btnSfondo
        '
        resources.ApplyResources(Me.btnSfondo, "btnSfondo")
        Me.btnSfondo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSfondo.Name = "btnSfondo"
        Me.btnSfondo.UseVisualStyleBackColor = True
        '
        'lblAssi
        '
        resources.ApplyResources(Me.lblAssi, "lblAssi")
        Me.lblAssi.Name = "lblAssi"
        '
        'btnAssi
        '
        resources.ApplyResources(Me.btnAssi, "btnAssi")
        Me.btnAssi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAssi.Name = "btnAssi"
        Me.btnAssi.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'frmOpzioni
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnAnnulla
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Controls.Add(Me.lblSfondo)
        Me.Controls.Add(Me.btnSfondo)
        Me.Controls.Add(Me.lblAssi)
        Me.Controls.Add(Me.btnAssi)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAnnulla)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpzioni"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSfondo As System.Windows.Forms.Label
    Friend WithEvents btnSfondo As System.Windows.Forms.Button
    Friend WithEvents lblAssi As System.Windows.Forms.Label
    Friend WithEvents btnAssi As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
End Class
