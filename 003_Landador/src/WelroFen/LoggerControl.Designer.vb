Namespace WelroFen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoggerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoggerControl))
        Me.cmLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.msAutoscroll = New System.Windows.Forms.ToolStripMenuItem()
        Me.msCancellaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.msCopiaLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogOutput = New Landador.Controlli.ListViewEx()
        Me.chTipo = New System.Windows.Forms.ColumnHeader()
        Me.chDataOra = New System.Windows.Forms.ColumnHeader()
        Me.chDescription = New System.Windows.Forms.ColumnHeader()
        Me.cmLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmLog
        '
        Me.cmLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAutoscroll, Me.msCancellaLog, Me.msCopiaLog})
        Me.cmLog.Name = "cmsTV"
        resources.ApplyResources(Me.cmLog, "cmLog")
        '
        'msAutoscroll
        '
        resources.ApplyResources(Me.msAutoscroll, "msAutoscroll")
        Me.msAutoscroll.Name = "msAutoscroll"
        '
        'msCancellaLog
        '
        resources.ApplyResources(Me.msCancellaLog, "msCancellaLog")
        Me.msCancellaLog.Name = "msCancellaLog"
        '
        'msCopiaLog
        '
        resources.ApplyResources(Me.msCopiaLog, "msCopiaLog")
        Me.msCopiaLog.Name = "msCopiaLog"
        '
        'LogOutput
        '
        Me.LogOutput.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTipo, Me.chDataOra, Me.chDescription})
        Me.LogOutput.ContextMenuStrip = Me.cmLog
        resources.ApplyResources(Me.LogOutput, "LogOutput")
        Me.LogOutput.FullRowSelect = True
        Me.LogOutput.HeaderFontBold = True
        Me.LogOutput.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LogOutput.HideSelection = False
        Me.LogOutput.Name = "LogOutput"
        Me.LogOutput.OwnerDraw = True
        Me.LogOutput.UseCompatibleStateImageBehavior = False
        Me.LogOutput.View = System.Windows.Forms.View.Details
        '
        'chTipo
        '
        resources.ApplyResources(Me.chTipo, "chTipo")
        '
        'chDataOra
        '
        resources.ApplyResources(Me.chDataOra, "chDataOra")
        '
        'chDescription
        '
        resources.ApplyResources(Me.chDescription, "chDescription")
        '
        'LoggerControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LogOutput)
        Me.Name = "LoggerControl"
        Me.cmLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chTipo As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDataOra As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmLog As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents msCancellaLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msCopiaLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAutoscroll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents LogOutput As Controlli.ListViewEx
End Class
End Namespace
