<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlNote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlNote))
        Me.grd = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mDsDR = New EVLETIX.dsDR()
        Me.pnlNoteBasso = New System.Windows.Forms.Panel()
        Me.btnAggiorna = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnModify = New System.Windows.Forms.Button()
        Me.EvletixImageList = New EVLETIX.Controlli.EvletixImageList()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mDsDR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNoteBasso.SuspendLayout()
        Me.SuspendLayout()
        '
        'grd
        '
        resources.ApplyResources(Me.grd, "grd")
        Me.grd.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grd.AllowEditing = False
        Me.grd.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grd.AutoGenerateColumns = False
        Me.grd.AutoResize = False
        Me.grd.DataMember = "Notes"
        Me.grd.DataSource = Me.mDsDR
        Me.grd.ExtendLastCol = True
        Me.grd.Name = "grd"
        Me.grd.Rows.Count = 1
        Me.grd.Rows.DefaultSize = 16
        Me.grd.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grd.StyleInfo = resources.GetString("grd.StyleInfo")
        '
        'mDsDR
        '
        Me.mDsDR.DataSetName = "dsDR"
        Me.mDsDR.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'pnlNoteBasso
        '
        resources.ApplyResources(Me.pnlNoteBasso, "pnlNoteBasso")
        Me.pnlNoteBasso.Controls.Add(Me.btnAggiorna)
        Me.pnlNoteBasso.Controls.Add(Me.btnDelete)
        Me.pnlNoteBasso.Controls.Add(Me.btnAdd)
        Me.pnlNoteBasso.Controls.Add(Me.btnModify)
        Me.pnlNoteBasso.Name = "pnlNoteBasso"
        '
        'btnAggiorna
        '
        resources.ApplyResources(Me.btnAggiorna, "btnAggiorna")
        Me.btnAggiorna.BackColor = System.Drawing.Color.Lavender
        Me.EvletixImageList.SetImageIndex(Me.btnAggiorna, CType(resources.GetObject("btnAggiorna.ImageIndex1"), Integer))
        Me.EvletixImageList.SetImageIndexTSI(Me.btnAggiorna, CType(resources.GetObject("btnAggiorna.ImageIndexTSI"), Integer))
        Me.EvletixImageList.SetImageKey(Me.btnAggiorna, resources.GetString("btnAggiorna.ImageKey"))
        Me.EvletixImageList.SetImageKeyTSI(Me.btnAggiorna, resources.GetString("btnAggiorna.ImageKeyTSI"))
        Me.EvletixImageList.SetImageList(Me.btnAggiorna, CType(resources.GetObject("btnAggiorna.ImageList"), Boolean))
        Me.EvletixImageList.SetLargeImageList(Me.btnAggiorna, CType(resources.GetObject("btnAggiorna.LargeImageList"), Boolean))
        Me.btnAggiorna.Name = "btnAggiorna"
        Me.EvletixImageList.SetSmallImageList(Me.btnAggiorna, CType(resources.GetObject("btnAggiorna.SmallImageList"), Boolean))
        Me.btnAggiorna.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.BackColor = System.Drawing.Color.Lavender
        Me.EvletixImageList.SetImageIndex(Me.btnDelete, CType(resources.GetObject("btnDelete.ImageIndex1"), Integer))
        Me.EvletixImageList.SetImageIndexTSI(Me.btnDelete, CType(resources.GetObject("btnDelete.ImageIndexTSI"), Integer))
        Me.EvletixImageList.SetImageKey(Me.btnDelete, resources.GetString("btnDelete.ImageKey"))
        Me.EvletixImageList.SetImageKeyTSI(Me.btnDelete, resources.GetString("btnDelete.ImageKeyTSI"))
        Me.EvletixImageList.SetImageList(Me.btnDelete, CType(resources.GetObject("btnDelete.ImageList"), Boolean))
        Me.EvletixImageList.SetLargeImageList(Me.btnDelete, CType(resources.GetObject("btnDelete.LargeImageList"), Boolean))
        Me.btnDelete.Name = "btnDelete"
        Me.EvletixImageList.SetSmallImageList(Me.btnDelete, CType(resources.GetObject("btnDelete.SmallImageList"), Boolean))
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.BackColor = System.Drawing.Color.Lavender
        Me.EvletixImageList.SetImageIndex(Me.btnAdd, CType(resources.GetObject("btnAdd.ImageIndex1"), Integer))
        Me.EvletixImageList.SetImageIndexTSI(Me.btnAdd, CType(resources.GetObject("btnAdd.ImageIndexTSI"), Integer))
        Me.EvletixImageList.SetImageKey(Me.btnAdd, resources.GetString("btnAdd.ImageKey"))
        Me.EvletixImageList.SetImageKeyTSI(Me.btnAdd, resources.GetString("btnAdd.ImageKeyTSI"))
        Me.EvletixImageList.SetImageList(Me.btnAdd, CType(resources.GetObject("btnAdd.ImageList"), Boolean))
        Me.EvletixImageList.SetLargeImageList(Me.btnAdd, CType(resources.GetObject("btnAdd.LargeImageList"), Boolean))
        Me.btnAdd.Name = "btnAdd"
        Me.EvletixImageList.SetSmallImageList(Me.btnAdd, CType(resources.GetObject("btnAdd.SmallImageList"), Boolean))
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnModify
        '
        resources.ApplyResources(Me.btnModify, "btnModify")
        Me.btnModify.BackColor = System.Drawing.Color.Lavender
        Me.EvletixImageList.SetImageIndex(Me.btnModify, CType(resources.GetObject("btnModify.ImageIndex1"), Integer))
        Me.EvletixImageList.SetImageIndexTSI(Me.btnModify, CType(resources.GetObject("btnModify.ImageIndexTSI"), Integer))
        Me.EvletixImageList.SetImageKey(Me.btnModify, resources.GetString("btnModify.ImageKey"))
        Me.EvletixImageList.SetImageKeyTSI(Me.btnModify, resources.GetString("btnModify.ImageKeyTSI"))
        Me.EvletixImageList.SetImageList(Me.btnModify, CType(resources.GetObject("btnModify.ImageList"), Boolean))
        Me.EvletixImageList.SetLargeImageList(Me.btnModify, CType(resources.GetObject("btnModify.LargeImageList"), Boolean))
        Me.btnModify.Name = "btnModify"
        Me.EvletixImageList.SetSmallImageList(Me.btnModify, CType(resources.GetObject("btnModify.SmallImageList"), Boolean))
        Me.btnModify.UseVisualStyleBackColor = True
        '
        'ctlNote
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.pnlNoteBasso)
        Me.Name = "ctlNote"
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mDsDR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNoteBasso.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grd As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlNoteBasso As System.Windows.Forms.Panel
    Friend WithEvents btnAggiorna As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents EvletixImageList As Global.EVLETIX.Controlli.EvletixImageList
    Friend WithEvents mDsDR As dsDR

End Class
