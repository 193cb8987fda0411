Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModbusSlaveControl
    Inherits System.Windows.Forms.UserControl

    'Control override dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    For Each slaveNode As NodoSlave In TV.Nodes
                        For Each areaNode As NodoMemoryArea In slaveNode.Nodes
                            areaNode.Dispose()
                        Next
                        slaveNode.Dispose()
                    Next
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModbusSlaveControl))
        Me.TV = New Landador.Controlli.TreeViewEx()
        Me.MyImageList1 = New Landador.Controlli.IconImageList()
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.VSplitter = New System.Windows.Forms.Splitter()
        Me.grd = New C1.Win.FlexGrid.C1FlexGrid()
        Me.pnlSx = New System.Windows.Forms.Panel()
        Me.pnlDx = New System.Windows.Forms.Panel()
        Me.cms.SuspendLayout()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSx.SuspendLayout()
        Me.pnlDx.SuspendLayout()
        Me.SuspendLayout()
        '
        'TV
        '
        Me.TV.AllowDrop = True
        resources.ApplyResources(Me.TV, "TV")
        Me.TV.FullRowSelect = True
        Me.MyImageList1.SetImageList(Me.TV, CType(resources.GetObject("TV.ImageList"), Boolean))
        Me.TV.ItemHeight = 16
        Me.TV.Name = "TV"
        '
        'MyImageList1
        '
        '
        'cms
        '
        Me.MyImageList1.SetImageList(Me.cms, CType(resources.GetObject("cms.ImageList"), Boolean))
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsElimina})
        Me.cms.Name = "cms"
        resources.ApplyResources(Me.cms, "cms")
        '
        'cmsElimina
        '
        resources.ApplyResources(Me.cmsElimina, "cmsElimina")
        Me.MyImageList1.SetImageKeyTSI(Me.cmsElimina, resources.GetString("cmsElimina.ImageKeyTSI"))
        Me.cmsElimina.Name = "cmsElimina"
        '
        'VSplitter
        '
        resources.ApplyResources(Me.VSplitter, "VSplitter")
        Me.VSplitter.Name = "VSplitter"
        Me.VSplitter.TabStop = False
        '
        'grd
        '
        Me.grd.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.grd.AllowEditing = False
        Me.grd.AllowResizing = C1.Win.FlexGrid.AllowResizingEnum.None
        Me.grd.AllowSorting = C1.Win.FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.grd, "grd")
        Me.grd.BorderStyle = C1.Win.FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grd.ContextMenuStrip = Me.cms
        Me.grd.DropMode = C1.Win.FlexGrid.DropModeEnum.Manual
        Me.grd.ExtendLastCol = True
        Me.grd.FocusRect = C1.Win.FlexGrid.FocusRectEnum.Solid
        Me.grd.Name = "grd"
        Me.grd.Rows.Count = 2
        Me.grd.Rows.DefaultSize = 18
        Me.grd.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grd.SelectionMode = C1.Win.FlexGrid.SelectionModeEnum.ListBox
        Me.grd.StyleInfo = resources.GetString("grd.StyleInfo")
        Me.grd.Tree.Style = C1.Win.FlexGrid.TreeStyleFlags.Lines
        Me.grd.VisualStyle = C1.Win.FlexGrid.VisualStyle.Office2010Blue
        '
        'pnlSx
        '
        Me.pnlSx.Controls.Add(Me.TV)
        resources.ApplyResources(Me.pnlSx, "pnlSx")
        Me.pnlSx.Name = "pnlSx"
        '
        'pnlDx
        '
        Me.pnlDx.Controls.Add(Me.grd)
        resources.ApplyResources(Me.pnlDx, "pnlDx")
        Me.pnlDx.Name = "pnlDx"
        '
        'ModbusSlaveControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlDx)
        Me.Controls.Add(Me.VSplitter)
        Me.Controls.Add(Me.pnlSx)
        Me.Name = "ModbusSlaveControl"
        Me.cms.ResumeLayout(false)
        CType(Me.grd,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlSx.ResumeLayout(false)
        Me.pnlDx.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents TV As Landador.Controlli.TreeViewEx
    Friend WithEvents MyImageList1 As Landador.Controlli.IconImageList
    Friend WithEvents VSplitter As System.Windows.Forms.Splitter
    Friend WithEvents grd As C1.Win.FlexGrid.C1FlexGrid
    Friend WithEvents cms As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlSx As System.Windows.Forms.Panel
    Friend WithEvents pnlDx As System.Windows.Forms.Panel

End Class
