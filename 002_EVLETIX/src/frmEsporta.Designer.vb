<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEsporta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEsporta))
        Me.lblMomento = New System.Windows.Forms.Label
        Me.dtpMomento = New System.Windows.Forms.DateTimePicker
        Me.lblPrima = New System.Windows.Forms.Label
        Me.nudPrima = New System.Windows.Forms.NumericUpDown
        Me.lblDopo = New System.Windows.Forms.Label
        Me.nudDopo = New System.Windows.Forms.NumericUpDown
        Me.chkMedia = New System.Windows.Forms.CheckBox
        Me.chkTutti = New System.Windows.Forms.CheckBox
        Me.btnEsporta = New System.Windows.Forms.Button
        Me.btnChiudi = New System.Windows.Forms.Button
        CType(Me.nudPrima, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDopo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMomento
        '
        resources.ApplyResources(Me.lblMomento, "lblMomento")
        Me.lblMomento.Name = "lblMomento"
        '
        'dtpMomento
        '
        resources.ApplyResources(Me.dtpMomento, "dtpMomento")
        Me.dtpMomento.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpMomento.Name = "dtpMomento"
        '
        'lblPrima
        '
        resources.ApplyResources(Me.lblPrima, "lblPrima")
        Me.lblPrima.Name = "lblPrima"
        '
        'nudPrima
        '
        resources.ApplyResources(Me.nudPrima, "nudPrima")
        Me.nudPrima.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudPrima.Name = "nudPrima"
        '
        'lblDopo
        '
        resources.ApplyResources(Me.lblDopo, "lblDopo")
        Me.lblDopo.Name = "lblDopo"
        '
        'nudDopo
        '
        resources.ApplyResources(Me.nudDopo, "nudDopo")
        Me.nudDopo.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nudDopo.Name = "nudDopo"
        '
        'chkMedia
        '
        resources.ApplyResources(Me.chkMedia, "chkMedia")
        Me.chkMedia.Name = "chkMedia"
        Me.chkMedia.UseVisualStyleBackColor = True
        '
        'chkTutti
        '
        resources.ApplyResources(Me.chkTutti, "chkTutti")
        Me.chkTutti.Name = "chkTutti"
        Me.chkTutti.UseVisualStyleBackColor = True
        '
        'btnEsporta
        '
        resources.ApplyResources(Me.btnEsporta, "btnEsporta")
        Me.btnEsporta.Name = "btnEsporta"
        Me.btnEsporta.UseVisualStyleBackColor = True
        '
        'btnChiudi
        '
        resources.ApplyResources(Me.btnChiudi, "btnChiudi")
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.UseVisualStyleBackColor = True
        '
        'frmEsporta
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Controls.Add(Me.lblMomento)
        Me.Controls.Add(Me.dtpMomento)
        Me.Controls.Add(Me.lblPrima)
        Me.Controls.Add(Me.nudPrima)
        Me.Controls.Add(Me.lblDopo)
        Me.Controls.Add(Me.nudDopo)
        Me.Controls.Add(Me.chkMedia)
        Me.Controls.Add(Me.chkTutti)
        Me.Controls.Add(Me.btnEsporta)
        Me.Controls.Add(Me.btnChiudi)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEsporta"
        Me.ShowInTaskbar = False
        CType(Me.nudPrima, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDopo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMomento As System.Windows.Forms.Label
    Friend WithEvents dtpMomento As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPrima As System.Windows.Forms.Label
    Friend WithEvents nudPrima As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDopo As System.Windows.Forms.Label
    Friend WithEvents nudDopo As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkMedia As System.Windows.Forms.CheckBox
    Friend WithEvents chkTutti As System.Windows.Forms.CheckBox
    Friend WithEvents btnEsporta As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
End Class
