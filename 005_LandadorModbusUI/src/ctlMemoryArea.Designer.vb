<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMemoryArea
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlMemoryArea))
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.grd = New C1.Win.FlexGrid.C1FlexGrid()
        Me.tmrResize = New System.Windows.Forms.Timer(Me.components)
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmr
        '
        Me.tmr.Enabled = True
        Me.tmr.Interval = 2000
        '
        'grd
        '
        Me.grd.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.grd.AllowEditing = False
        Me.grd.AllowResizing = C1.Win.FlexGrid.AllowResizingEnum.None
        Me.grd.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        Me.grd.BorderStyle = C1.Win.FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.grd.ColumnInfo = "0,0,0,0,0,90,Columns:"
        Me.grd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grd.FocusRect = C1.Win.FlexGrid.FocusRectEnum.Solid
        Me.grd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.grd.Location = New System.Drawing.Point(0, 0)
        Me.grd.Margin = New System.Windows.Forms.Padding(0)
        Me.grd.Name = "grd"
        Me.grd.Rows.Count = 1
        Me.grd.Rows.DefaultSize = 18
        Me.grd.Rows.MaxSize = 20
        Me.grd.Rows.MinSize = 20
        Me.grd.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.grd.SelectionMode = C1.Win.FlexGrid.SelectionModeEnum.Cell
        Me.grd.Size = New System.Drawing.Size(582, 173)
        Me.grd.StyleInfo = resources.GetString("grd.StyleInfo")
        Me.grd.TabIndex = 0
        Me.grd.Tree.Style = C1.Win.FlexGrid.TreeStyleFlags.Lines
        '
        'tmrResize
        '
        Me.tmrResize.Interval = 300
        '
        'ctlMemoryArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grd)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "ctlMemoryArea"
        Me.Size = New System.Drawing.Size(582, 173)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents tmrResize As System.Windows.Forms.Timer
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Public WithEvents grd As C1.Win.FlexGrid.C1FlexGrid
End Class
