<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportSettings))
        Me.gbElementi = New System.Windows.Forms.GroupBox
        Me.chkAllarmi = New System.Windows.Forms.CheckBox
        Me.chkTabella = New System.Windows.Forms.CheckBox
        Me.chkGrafico = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblFine = New System.Windows.Forms.Label
        Me.lblInizio = New System.Windows.Forms.Label
        Me.endDate = New System.Windows.Forms.DateTimePicker
        Me.startDate = New System.Windows.Forms.DateTimePicker
        Me.btnPrinterSettings = New System.Windows.Forms.Button
        Me.gbTipoGrafico = New System.Windows.Forms.GroupBox
        Me.chkIstogramma = New System.Windows.Forms.CheckBox
        Me.chkLineaContinua = New System.Windows.Forms.CheckBox
        Me.btnLogo = New System.Windows.Forms.Button
        Me.txtNomeAzienda = New System.Windows.Forms.TextBox
        Me.lblAzienda = New System.Windows.Forms.Label
        Me.gbLogo = New System.Windows.Forms.GroupBox
        Me.btnRemoveImg = New System.Windows.Forms.Button
        Me.lblCtrlENTER = New System.Windows.Forms.Label
        Me.lblLogo = New System.Windows.Forms.Label
        Me.pbLogo = New System.Windows.Forms.PictureBox
        Me.gbCanali = New System.Windows.Forms.GroupBox
        Me.lbCanali = New System.Windows.Forms.ListBox
        Me.lblPerNascondere = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblCanali = New System.Windows.Forms.Label
        Me.lblNumeroCanali = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnAnnulla = New System.Windows.Forms.Button
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.ps = New System.Windows.Forms.PageSetupDialog
        Me.pd = New System.Windows.Forms.PrintDialog
        Me.gbElementi.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbTipoGrafico.SuspendLayout()
        Me.gbLogo.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCanali.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbElementi
        '
        Me.gbElementi.AccessibleDescription = Nothing
        Me.gbElementi.AccessibleName = Nothing
        resources.ApplyResources(Me.gbElementi, "gbElementi")
        Me.gbElementi.BackgroundImage = Nothing
        Me.gbElementi.Controls.Add(Me.chkAllarmi)
        Me.gbElementi.Controls.Add(Me.chkTabella)
        Me.gbElementi.Controls.Add(Me.chkGrafico)
        Me.gbElementi.Font = Nothing
        Me.gbElementi.Name = "gbElementi"
        Me.gbElementi.TabStop = False
        '
        'chkAllarmi
        '
        Me.chkAllarmi.AccessibleDescription = Nothing
        Me.chkAllarmi.AccessibleName = Nothing
        resources.ApplyResources(Me.chkAllarmi, "chkAllarmi")
        Me.chkAllarmi.BackgroundImage = Nothing
        Me.chkAllarmi.Font = Nothing
        Me.chkAllarmi.Name = "chkAllarmi"
        Me.chkAllarmi.UseVisualStyleBackColor = True
        '
        'chkTabella
        '
        Me.chkTabella.AccessibleDescription = Nothing
        Me.chkTabella.AccessibleName = Nothing
        resources.ApplyResources(Me.chkTabella, "chkTabella")
        Me.chkTabella.BackgroundImage = Nothing
        Me.chkTabella.Font = Nothing
        Me.chkTabella.Name = "chkTabella"
        Me.chkTabella.UseVisualStyleBackColor = True
        '
        'chkGrafico
        '
        Me.chkGrafico.AccessibleDescription = Nothing
        Me.chkGrafico.AccessibleName = Nothing
        resources.ApplyResources(Me.chkGrafico, "chkGrafico")
        Me.chkGrafico.BackgroundImage = Nothing
        Me.chkGrafico.Font = Nothing
        Me.chkGrafico.Name = "chkGrafico"
        Me.chkGrafico.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.AccessibleDescription = Nothing
        Me.GroupBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackgroundImage = Nothing
        Me.GroupBox1.Controls.Add(Me.lblFine)
        Me.GroupBox1.Controls.Add(Me.lblInizio)
        Me.GroupBox1.Controls.Add(Me.endDate)
        Me.GroupBox1.Controls.Add(Me.startDate)
        Me.GroupBox1.Font = Nothing
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblFine
        '
        Me.lblFine.AccessibleDescription = Nothing
        Me.lblFine.AccessibleName = Nothing
        resources.ApplyResources(Me.lblFine, "lblFine")
        Me.lblFine.Font = Nothing
        Me.lblFine.Name = "lblFine"
        '
        'lblInizio
        '
        Me.lblInizio.AccessibleDescription = Nothing
        Me.lblInizio.AccessibleName = Nothing
        resources.ApplyResources(Me.lblInizio, "lblInizio")
        Me.lblInizio.Font = Nothing
        Me.lblInizio.Name = "lblInizio"
        '
        'endDate
        '
        Me.endDate.AccessibleDescription = Nothing
        Me.endDate.AccessibleName = Nothing
        resources.ApplyResources(Me.endDate, "endDate")
        Me.endDate.BackgroundImage = Nothing
        Me.endDate.CalendarFont = Nothing
        Me.endDate.Font = Nothing
        Me.endDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.endDate.Name = "endDate"
        Me.endDate.ShowUpDown = True
        Me.endDate.Value = New Date(9998, 12, 31, 0, 0, 0, 0)
        '
        'startDate
        '
        Me.startDate.AccessibleDescription = Nothing
        Me.startDate.AccessibleName = Nothing
        resources.ApplyResources(Me.startDate, "startDate")
        Me.startDate.BackgroundImage = Nothing
        Me.startDate.CalendarFont = Nothing
        Me.startDate.Font = Nothing
        Me.startDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.startDate.Name = "startDate"
        Me.startDate.ShowUpDown = True
        Me.startDate.Value = New Date(1753, 1, 1, 0, 0, 0, 0)
        '
        'btnPrinterSettings
        '
        Me.btnPrinterSettings.AccessibleDescription = Nothing
        Me.btnPrinterSettings.AccessibleName = Nothing
        resources.ApplyResources(Me.btnPrinterSettings, "btnPrinterSettings")
        Me.btnPrinterSettings.BackgroundImage = Nothing
        Me.btnPrinterSettings.Font = Nothing
        Me.btnPrinterSettings.Name = "btnPrinterSettings"
        Me.btnPrinterSettings.UseVisualStyleBackColor = True
        '
        'gbTipoGrafico
        '
        Me.gbTipoGrafico.AccessibleDescription = Nothing
        Me.gbTipoGrafico.AccessibleName = Nothing
        resources.ApplyResources(Me.gbTipoGrafico, "gbTipoGrafico")
        Me.gbTipoGrafico.BackgroundImage = Nothing
        Me.gbTipoGrafico.Controls.Add(Me.chkIstogramma)
        Me.gbTipoGrafico.Controls.Add(Me.chkLineaContinua)
        Me.gbTipoGrafico.Font = Nothing
        Me.gbTipoGrafico.Name = "gbTipoGrafico"
        Me.gbTipoGrafico.TabStop = False
        '
        'chkIstogramma
        '
        Me.chkIstogramma.AccessibleDescription = Nothing
        Me.chkIstogramma.AccessibleName = Nothing
        resources.ApplyResources(Me.chkIstogramma, "chkIstogramma")
        Me.chkIstogramma.BackgroundImage = Nothing
        Me.chkIstogramma.Font = Nothing
        Me.chkIstogramma.Name = "chkIstogramma"
        Me.chkIstogramma.UseVisualStyleBackColor = True
        '
        'chkLineaContinua
        '
        Me.chkLineaContinua.AccessibleDescription = Nothing
        Me.chkLineaContinua.AccessibleName = Nothing
        resources.ApplyResources(Me.chkLineaContinua, "chkLineaContinua")
        Me.chkLineaContinua.BackgroundImage = Nothing
        Me.chkLineaContinua.Font = Nothing
        Me.chkLineaContinua.Name = "chkLineaContinua"
        Me.chkLineaContinua.UseVisualStyleBackColor = True
        '
        'btnLogo
        '
        Me.btnLogo.AccessibleDescription = Nothing
        Me.btnLogo.AccessibleName = Nothing
        resources.ApplyResources(Me.btnLogo, "btnLogo")
        Me.btnLogo.BackgroundImage = Nothing
        Me.btnLogo.Font = Nothing
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.UseVisualStyleBackColor = True
        '
        'txtNomeAzienda
        '
        Me.txtNomeAzienda.AccessibleDescription = Nothing
        Me.txtNomeAzienda.AccessibleName = Nothing
        resources.ApplyResources(Me.txtNomeAzienda, "txtNomeAzienda")
        Me.txtNomeAzienda.BackgroundImage = Nothing
        Me.txtNomeAzienda.Font = Nothing
        Me.txtNomeAzienda.Name = "txtNomeAzienda"
        '
        'lblAzienda
        '
        Me.lblAzienda.AccessibleDescription = Nothing
        Me.lblAzienda.AccessibleName = Nothing
        resources.ApplyResources(Me.lblAzienda, "lblAzienda")
        Me.lblAzienda.Font = Nothing
        Me.lblAzienda.Name = "lblAzienda"
        '
        'gbLogo
        '
        Me.gbLogo.AccessibleDescription = Nothing
        Me.gbLogo.AccessibleName = Nothing
        resources.ApplyResources(Me.gbLogo, "gbLogo")
        Me.gbLogo.BackgroundImage = Nothing
        Me.gbLogo.Controls.Add(Me.btnRemoveImg)
        Me.gbLogo.Controls.Add(Me.lblCtrlENTER)
        Me.gbLogo.Controls.Add(Me.lblLogo)
        Me.gbLogo.Controls.Add(Me.pbLogo)
        Me.gbLogo.Controls.Add(Me.lblAzienda)
        Me.gbLogo.Controls.Add(Me.btnLogo)
        Me.gbLogo.Controls.Add(Me.txtNomeAzienda)
        Me.gbLogo.Font = Nothing
        Me.gbLogo.Name = "gbLogo"
        Me.gbLogo.TabStop = False
        '
        'btnRemoveImg
        '
        Me.btnRemoveImg.AccessibleDescription = Nothing
        Me.btnRemoveImg.AccessibleName = Nothing
        resources.ApplyResources(Me.btnRemoveImg, "btnRemoveImg")
        Me.btnRemoveImg.BackgroundImage = Nothing
        Me.btnRemoveImg.Font = Nothing
        Me.btnRemoveImg.Name = "btnRemoveImg"
        Me.btnRemoveImg.UseVisualStyleBackColor = True
        '
        'lblCtrlENTER
        '
        Me.lblCtrlENTER.AccessibleDescription = Nothing
        Me.lblCtrlENTER.AccessibleName = Nothing
        resources.ApplyResources(Me.lblCtrlENTER, "lblCtrlENTER")
        Me.lblCtrlENTER.Font = Nothing
        Me.lblCtrlENTER.Name = "lblCtrlENTER"
        '
        'lblLogo
        '
        Me.lblLogo.AccessibleDescription = Nothing
        Me.lblLogo.AccessibleName = Nothing
        resources.ApplyResources(Me.lblLogo, "lblLogo")
        Me.lblLogo.Font = Nothing
        Me.lblLogo.Name = "lblLogo"
        '
        'pbLogo
        '
        Me.pbLogo.AccessibleDescription = Nothing
        Me.pbLogo.AccessibleName = Nothing
        resources.ApplyResources(Me.pbLogo, "pbLogo")
        Me.pbLogo.BackColor = System.Drawing.Color.DimGray
        Me.pbLogo.BackgroundImage = Nothing
        Me.pbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogo.Font = Nothing
        Me.pbLogo.ImageLocation = Nothing
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.TabStop = False
        '
        'gbCanali
        '
        Me.gbCanali.AccessibleDescription = Nothing
        Me.gbCanali.AccessibleName = Nothing
        resources.ApplyResources(Me.gbCanali, "gbCanali")
        Me.gbCanali.BackgroundImage = Nothing
        Me.gbCanali.Controls.Add(Me.lbCanali)
        Me.gbCanali.Controls.Add(Me.lblPerNascondere)
        Me.gbCanali.Font = Nothing
        Me.gbCanali.Name = "gbCanali"
        Me.gbCanali.TabStop = False
        '
        'lbCanali
        '
        Me.lbCanali.AccessibleDescription = Nothing
        Me.lbCanali.AccessibleName = Nothing
        resources.ApplyResources(Me.lbCanali, "lbCanali")
        Me.lbCanali.BackgroundImage = Nothing
        Me.lbCanali.Font = Nothing
        Me.lbCanali.FormattingEnabled = True
        Me.lbCanali.Name = "lbCanali"
        Me.lbCanali.SelectionMode = System.Windows.Forms.SelectionMode.None
        '
        'lblPerNascondere
        '
        Me.lblPerNascondere.AccessibleDescription = Nothing
        Me.lblPerNascondere.AccessibleName = Nothing
        resources.ApplyResources(Me.lblPerNascondere, "lblPerNascondere")
        Me.lblPerNascondere.Font = Nothing
        Me.lblPerNascondere.Name = "lblPerNascondere"
        '
        'GroupBox2
        '
        Me.GroupBox2.AccessibleDescription = Nothing
        Me.GroupBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.BackgroundImage = Nothing
        Me.GroupBox2.Controls.Add(Me.lblCanali)
        Me.GroupBox2.Controls.Add(Me.lblNumeroCanali)
        Me.GroupBox2.Font = Nothing
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lblCanali
        '
        Me.lblCanali.AccessibleDescription = Nothing
        Me.lblCanali.AccessibleName = Nothing
        resources.ApplyResources(Me.lblCanali, "lblCanali")
        Me.lblCanali.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCanali.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCanali.Name = "lblCanali"
        '
        'lblNumeroCanali
        '
        Me.lblNumeroCanali.AccessibleDescription = Nothing
        Me.lblNumeroCanali.AccessibleName = Nothing
        resources.ApplyResources(Me.lblNumeroCanali, "lblNumeroCanali")
        Me.lblNumeroCanali.Font = Nothing
        Me.lblNumeroCanali.Name = "lblNumeroCanali"
        '
        'btnOK
        '
        Me.btnOK.AccessibleDescription = Nothing
        Me.btnOK.AccessibleName = Nothing
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.BackgroundImage = Nothing
        Me.btnOK.Font = Nothing
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        Me.btnAnnulla.AccessibleDescription = Nothing
        Me.btnAnnulla.AccessibleName = Nothing
        resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
        Me.btnAnnulla.BackgroundImage = Nothing
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Font = Nothing
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'ofd
        '
        resources.ApplyResources(Me.ofd, "ofd")
        '
        'ps
        '
        Me.ps.AllowMargins = False
        Me.ps.AllowOrientation = False
        Me.ps.AllowPaper = False
        '
        'pd
        '
        Me.pd.AllowPrintToFile = False
        Me.pd.UseEXDialog = True
        '
        'frmReportSettings
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.gbCanali)
        Me.Controls.Add(Me.gbLogo)
        Me.Controls.Add(Me.gbTipoGrafico)
        Me.Controls.Add(Me.btnPrinterSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbElementi)
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportSettings"
        Me.ShowInTaskbar = False
        Me.gbElementi.ResumeLayout(False)
        Me.gbElementi.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbTipoGrafico.ResumeLayout(False)
        Me.gbTipoGrafico.PerformLayout()
        Me.gbLogo.ResumeLayout(False)
        Me.gbLogo.PerformLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCanali.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbElementi As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllarmi As System.Windows.Forms.CheckBox
    Friend WithEvents chkTabella As System.Windows.Forms.CheckBox
    Friend WithEvents chkGrafico As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFine As System.Windows.Forms.Label
    Friend WithEvents lblInizio As System.Windows.Forms.Label
    Friend WithEvents endDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents startDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnPrinterSettings As System.Windows.Forms.Button
    Friend WithEvents gbTipoGrafico As System.Windows.Forms.GroupBox
    Friend WithEvents chkIstogramma As System.Windows.Forms.CheckBox
    Friend WithEvents chkLineaContinua As System.Windows.Forms.CheckBox
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnLogo As System.Windows.Forms.Button
    Friend WithEvents txtNomeAzienda As System.Windows.Forms.TextBox
    Friend WithEvents lblAzienda As System.Windows.Forms.Label
    Friend WithEvents gbLogo As System.Windows.Forms.GroupBox
    Friend WithEvents gbCanali As System.Windows.Forms.GroupBox
    Friend WithEvents lblPerNascondere As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumeroCanali As System.Windows.Forms.Label
    Friend WithEvents lblCanali As System.Windows.Forms.Label
    Friend WithEvents lblLogo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents lbCanali As System.Windows.Forms.ListBox
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ps As System.Windows.Forms.PageSetupDialog
    Friend WithEvents lblCtrlENTER As System.Windows.Forms.Label
    Friend WithEvents pd As System.Windows.Forms.PrintDialog
    Friend WithEvents btnRemoveImg As System.Windows.Forms.Button
End Class
