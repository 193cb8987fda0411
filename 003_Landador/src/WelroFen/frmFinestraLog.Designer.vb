Namespace WelroFen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFinestraLog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lc As Landador.WelroFen.LoggerControl
    Friend WithEvents TS As System.Windows.Forms.ToolStrip
    Friend WithEvents tsAutoscroll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Icone As System.Windows.Forms.ImageList
    Friend WithEvents tsClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ss As System.Windows.Forms.StatusStrip
    Friend WithEvents slSimulation As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slData As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slOra As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Timer1Secondo As System.Windows.Forms.Timer
    Friend WithEvents tsTopMost As System.Windows.Forms.ToolStripButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFinestraLog))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lc = New Landador.WelroFen.LoggerControl
        Me.TS = New System.Windows.Forms.ToolStrip
        Me.tsAutoscroll = New System.Windows.Forms.ToolStripButton
        Me.tsClear = New System.Windows.Forms.ToolStripButton
        Me.tsCopy = New System.Windows.Forms.ToolStripButton
        Me.tsTopMost = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsClose = New System.Windows.Forms.ToolStripButton
        Me.Icone = New System.Windows.Forms.ImageList(Me.components)
        Me.ss = New System.Windows.Forms.StatusStrip
        Me.slSimulation = New System.Windows.Forms.ToolStripStatusLabel
        Me.slData = New System.Windows.Forms.ToolStripStatusLabel
        Me.slOra = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1Secondo = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        Me.TS.SuspendLayout()
        Me.ss.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lc)
        Me.Panel1.Controls.Add(Me.TS)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lc
        '
        resources.ApplyResources(Me.lc, "lc")
        Me.lc.Name = "lc"
        '
        'TS
        '
        Me.TS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAutoscroll, Me.tsClear, Me.tsCopy, Me.tsTopMost, Me.ToolStripSeparator1, Me.tsClose})
        resources.ApplyResources(Me.TS, "TS")
        Me.TS.Name = "TS"
        Me.TS.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsAutoscroll
        '
        Me.tsAutoscroll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsAutoscroll, "tsAutoscroll")
        Me.tsAutoscroll.Name = "tsAutoscroll"
        '
        'tsClear
        '
        Me.tsClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsClear, "tsClear")
        Me.tsClear.Name = "tsClear"
        '
        'tsCopy
        '
        Me.tsCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsCopy, "tsCopy")
        Me.tsCopy.Name = "tsCopy"
        '
        'tsTopMost
        '
        Me.tsTopMost.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsTopMost, "tsTopMost")
        Me.tsTopMost.Name = "tsTopMost"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsClose
        '
        Me.tsClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsClose, "tsClose")
        Me.tsClose.Name = "tsClose"
        '
        'Icone
        '
        Me.Icone.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.Icone.ImageStream = CType(resources.GetObject("Icone.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icone.TransparentColor = System.Drawing.Color.Transparent
        Me.Icone.Images.SetKeyName(0, "Error")
        Me.Icone.Images.SetKeyName(1, "Warning")
        Me.Icone.Images.SetKeyName(2, "Dati")
        Me.Icone.Images.SetKeyName(3, "Trace")
        Me.Icone.Images.SetKeyName(4, "Exception")
        Me.Icone.Images.SetKeyName(5, "Info")
        '
        'ss
        '
        Me.ss.BackColor = System.Drawing.SystemColors.Control
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.slSimulation, Me.slData, Me.slOra})
        resources.ApplyResources(Me.ss, "ss")
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'slSimulation
        '
        resources.ApplyResources(Me.slSimulation, "slSimulation")
        Me.slSimulation.ForeColor = System.Drawing.Color.Red
        Me.slSimulation.Name = "slSimulation"
        Me.slSimulation.Spring = True
        '
        'slData
        '
        resources.ApplyResources(Me.slData, "slData")
        Me.slData.BackColor = System.Drawing.SystemColors.Control
        Me.slData.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.slData.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.slData.Margin = New System.Windows.Forms.Padding(0, 1, 2, 3)
        Me.slData.Name = "slData"
        '
        'slOra
        '
        resources.ApplyResources(Me.slOra, "slOra")
        Me.slOra.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.slOra.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.slOra.Margin = New System.Windows.Forms.Padding(0, 1, 10, 3)
        Me.slOra.Name = "slOra"
        '
        'Timer1Secondo
        '
        Me.Timer1Secondo.Enabled = True
        Me.Timer1Secondo.Interval = 500
        '
        'frmFinestraLog
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ss)
        Me.Name = "frmFinestraLog"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TS.ResumeLayout(False)
        Me.TS.PerformLayout()
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
