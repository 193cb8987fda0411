Namespace Controlli.Design
  <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Partial Public Class ctlColorUI
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
        If disposing Then
          If Not (components Is Nothing) Then
            components.Dispose()
          End If
        End If
      Finally
        MyBase.Dispose(disposing)
      End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tc As System.Windows.Forms.TabControl
    Friend WithEvents tpPalette As System.Windows.Forms.TabPage
    Friend WithEvents tpStandard As System.Windows.Forms.TabPage
    Private WithEvents lbStandard As ColorEditorListBox

    'NOTA: la procedura che segue è richiesta da Windows Form Designer
    'Può essere modificata utilizzando Windows Form Designer.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.tc = New System.Windows.Forms.TabControl
      Me.tpPalette = New System.Windows.Forms.TabPage
      Me.panel = New WellPanel
      Me.tpStandard = New System.Windows.Forms.TabPage
      Me.lbStandard = New ColorEditorListBox
      Me.tc.SuspendLayout()
      Me.tpPalette.SuspendLayout()
      Me.tpStandard.SuspendLayout()
      Me.SuspendLayout()
      '
      'tc
      '
      Me.tc.Controls.Add(Me.tpPalette)
      Me.tc.Controls.Add(Me.tpStandard)
      Me.tc.Dock = System.Windows.Forms.DockStyle.Fill
      Me.tc.Location = New System.Drawing.Point(0, 0)
      Me.tc.Name = "tc"
      Me.tc.SelectedIndex = 0
      Me.tc.Size = New System.Drawing.Size(178, 256)
      Me.tc.TabIndex = 0
      Me.tc.TabStop = False
      '
      'tpPalette
      '
      Me.tpPalette.Controls.Add(Me.panel)
      Me.tpPalette.Location = New System.Drawing.Point(4, 22)
      Me.tpPalette.Name = "tpPalette"
      Me.tpPalette.Padding = New System.Windows.Forms.Padding(3)
      Me.tpPalette.Size = New System.Drawing.Size(170, 230)
      Me.tpPalette.TabIndex = 0
      Me.tpPalette.Text = "Personalizzato"
      '
      'panel
      '
      Me.panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.panel.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
      Me.panel.ColorScheme = Landador.Controlli.Drawing.ColorScheme.Palette2
      Me.panel.Location = New System.Drawing.Point(3, 3)
      Me.panel.Name = "panel"
      Me.panel.Size = New System.Drawing.Size(164, 224)
      Me.panel.TabIndex = 13
      '
      'tpStandard
      '
      Me.tpStandard.Controls.Add(Me.lbStandard)
      Me.tpStandard.Location = New System.Drawing.Point(4, 22)
      Me.tpStandard.Name = "tpStandard"
      Me.tpStandard.Padding = New System.Windows.Forms.Padding(3)
      Me.tpStandard.Size = New System.Drawing.Size(170, 230)
      Me.tpStandard.TabIndex = 1
      Me.tpStandard.Text = "Standard"
      '
      'lbStandard
      '
      Me.lbStandard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.lbStandard.Dock = System.Windows.Forms.DockStyle.Fill
      Me.lbStandard.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
      Me.lbStandard.FormattingEnabled = True
      Me.lbStandard.IntegralHeight = False
      Me.lbStandard.Location = New System.Drawing.Point(3, 3)
      Me.lbStandard.Name = "lbStandard"
      Me.lbStandard.Size = New System.Drawing.Size(164, 224)
      Me.lbStandard.TabIndex = 0
      '
      'ctlColorUI
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.tc)
      Me.Name = "ctlColorUI"
      Me.Size = New System.Drawing.Size(178, 256)
      Me.tc.ResumeLayout(False)
      Me.tpPalette.ResumeLayout(False)
      Me.tpStandard.ResumeLayout(False)
      Me.ResumeLayout(False)

    End Sub

    Friend WithEvents panel As WellPanel
  End Class
End Namespace
