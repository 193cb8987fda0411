Namespace Controlli

    Partial Class ExpBrowser
        Inherits System.Windows.Forms.UserControl

#Region " Designer Code "

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (Me.components Is Nothing) Then
                    Me.components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        '''<summary>Required designer variable.</summary>
        Private components As System.ComponentModel.IContainer

        Friend WithEvents expLV As Landador.Controlli.ExpList
        Friend WithEvents expCB As Landador.Controlli.ExpCombo
        Friend WithEvents viewMenu As System.Windows.Forms.ContextMenuStrip
        Friend WithEvents mnuIcons As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuList As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuDetails As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuThumbnails As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuTiles As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents pnlList As System.Windows.Forms.Panel
        Friend WithEvents tTip As System.Windows.Forms.ToolTip
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents btnUpOne As Landador.Controlli.FlatButton
        Friend WithEvents btnBack As Landador.Controlli.FlatButton
        Friend WithEvents btnFoward As Landador.Controlli.FlatButton
        Friend WithEvents btnNew As Landador.Controlli.FlatButton
        Friend WithEvents btnView As Landador.Controlli.FlatButton
        Friend WithEvents pnlButtons As System.Windows.Forms.Panel
        Friend WithEvents pnlCombo As System.Windows.Forms.Panel

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Me.pnlList = New System.Windows.Forms.Panel
            Me.expLV = New Landador.Controlli.ExpList
            Me.expCB = New Landador.Controlli.ExpCombo
            Me.pnlCombo = New System.Windows.Forms.Panel
            Me.pnlButtons = New System.Windows.Forms.Panel
            Me.btnBack = New Landador.Controlli.FlatButton
            Me.btnFoward = New Landador.Controlli.FlatButton
            Me.btnUpOne = New Landador.Controlli.FlatButton
            Me.Label1 = New System.Windows.Forms.Label
            Me.btnNew = New Landador.Controlli.FlatButton
            Me.btnView = New Landador.Controlli.FlatButton
            Me.viewMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
            Me.mnuIcons = New System.Windows.Forms.ToolStripMenuItem
            Me.mnuList = New System.Windows.Forms.ToolStripMenuItem
            Me.mnuDetails = New System.Windows.Forms.ToolStripMenuItem
            Me.mnuThumbnails = New System.Windows.Forms.ToolStripMenuItem
            Me.mnuTiles = New System.Windows.Forms.ToolStripMenuItem
            Me.tTip = New System.Windows.Forms.ToolTip(Me.components)
            Me.pnlList.SuspendLayout()
            Me.pnlCombo.SuspendLayout()
            Me.pnlButtons.SuspendLayout()
            Me.viewMenu.SuspendLayout()
            Me.SuspendLayout()
            '
            'pnlList
            '
            Me.pnlList.Controls.Add(Me.expLV)
            Me.pnlList.Controls.Add(Me.pnlCombo)
            Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
            Me.pnlList.Location = New System.Drawing.Point(0, 0)
            Me.pnlList.Name = "panel1"
            Me.pnlList.Size = New System.Drawing.Size(388, 400)
            Me.pnlList.TabIndex = 2
            Me.pnlList.TabStop = True
            '
            'expLV
            '
            Me.expLV.AllowColumnReorder = True
            Me.expLV.Dock = System.Windows.Forms.DockStyle.Fill
            Me.expLV.ExplorerCombo = Me.expCB
            Me.expLV.LabelEdit = True
            Me.expLV.Location = New System.Drawing.Point(0, 24)
            Me.expLV.Name = "expLV"
            Me.expLV.ShowItemToolTips = True
            Me.expLV.Size = New System.Drawing.Size(388, 376)
            Me.expLV.TabIndex = 1
            Me.expLV.UseCompatibleStateImageBehavior = False
            '
            'expCB
            '
            Me.expCB.Dock = System.Windows.Forms.DockStyle.Fill
            Me.expCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.expCB.ItemHeight = 18
            Me.expCB.Location = New System.Drawing.Point(0, 0)
            Me.expCB.MaxDropDownItems = 14
            Me.expCB.Name = "expCB"
            Me.expCB.Size = New System.Drawing.Size(248, 24)
            Me.expCB.TabIndex = 0
            '
            'pnlCombo
            '
            Me.pnlCombo.Controls.Add(Me.expCB)
            Me.pnlCombo.Controls.Add(Me.pnlButtons)
            Me.pnlCombo.Dock = System.Windows.Forms.DockStyle.Top
            Me.pnlCombo.Location = New System.Drawing.Point(0, 0)
            Me.pnlCombo.Name = "pnlCombo"
            Me.pnlCombo.Size = New System.Drawing.Size(388, 24)
            Me.pnlCombo.TabIndex = 0
            Me.pnlCombo.TabStop = True
            '
            'pnlButtons
            '
            Me.pnlButtons.Controls.Add(Me.btnBack)
            Me.pnlButtons.Controls.Add(Me.btnFoward)
            Me.pnlButtons.Controls.Add(Me.btnUpOne)
            Me.pnlButtons.Controls.Add(Me.Label1)
            Me.pnlButtons.Controls.Add(Me.btnNew)
            Me.pnlButtons.Controls.Add(Me.btnView)
            Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Right
            Me.pnlButtons.Location = New System.Drawing.Point(248, 0)
            Me.pnlButtons.Name = "pnlButtons"
            Me.pnlButtons.Size = New System.Drawing.Size(140, 24)
            Me.pnlButtons.TabIndex = 1
            Me.pnlButtons.TabStop = True
            '
            'btnBack
            '
            Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnBack.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnBack.Location = New System.Drawing.Point(0, 0)
            Me.btnBack.Name = "btnBack"
            Me.btnBack.Size = New System.Drawing.Size(23, 23)
            Me.btnBack.TabIndex = 0
            '
            'btnFoward
            '
            Me.btnFoward.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnFoward.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnFoward.Location = New System.Drawing.Point(24, 0)
            Me.btnFoward.Name = "btnFoward"
            Me.btnFoward.Size = New System.Drawing.Size(23, 23)
            Me.btnFoward.TabIndex = 1
            '
            'btnUpOne
            '
            Me.btnUpOne.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnUpOne.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnUpOne.Location = New System.Drawing.Point(48, 0)
            Me.btnUpOne.Name = "btnUpOne"
            Me.btnUpOne.Size = New System.Drawing.Size(23, 23)
            Me.btnUpOne.TabIndex = 2
            '
            'Label1
            '
            Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.Label1.Location = New System.Drawing.Point(73, 2)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(2, 19)
            Me.Label1.TabIndex = 3
            '
            'btnNew
            '
            Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnNew.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnNew.Location = New System.Drawing.Point(75, 0)
            Me.btnNew.Name = "btnNew"
            Me.btnNew.Size = New System.Drawing.Size(23, 23)
            Me.btnNew.TabIndex = 4
            '
            'btnView
            '
            Me.btnView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.btnView.ForeColor = System.Drawing.SystemColors.ControlText
            Me.btnView.Location = New System.Drawing.Point(99, 0)
            Me.btnView.Name = "btnView"
            Me.btnView.Size = New System.Drawing.Size(40, 23)
            Me.btnView.TabIndex = 4
            '
            'viewMenu
            '
            Me.viewMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIcons, Me.mnuList, Me.mnuDetails, Me.mnuThumbnails, Me.mnuTiles})
            Me.viewMenu.Name = "viewMenu"
            Me.viewMenu.Size = New System.Drawing.Size(128, 114)
            '
            'mnuIcons
            '
            Me.mnuIcons.Name = "mnuIcons"
            Me.mnuIcons.Size = New System.Drawing.Size(127, 22)
            Me.mnuIcons.Text = "Icone Grandi"
            '
            'mnuList
            '
            Me.mnuList.Name = "mnuList"
            Me.mnuList.Size = New System.Drawing.Size(127, 22)
            Me.mnuList.Text = "Elenco"
            '
            'mnuDetails
            '
            Me.mnuDetails.Name = "mnuDetails"
            Me.mnuDetails.Size = New System.Drawing.Size(127, 22)
            Me.mnuDetails.Text = "Dettagli"
            '
            'mnuThumbnails
            '
            Me.mnuThumbnails.ImageAlign = System.Drawing.ContentAlignment.BottomRight
            Me.mnuThumbnails.Name = "mnuThumbnails"
            Me.mnuThumbnails.Size = New System.Drawing.Size(127, 22)
            Me.mnuThumbnails.Text = "Miniatura"
            '
            'mnuTiles
            '
            Me.mnuTiles.Name = "mnuTiles"
            Me.mnuTiles.Size = New System.Drawing.Size(127, 22)
            Me.mnuTiles.Text = "Affianca"
            '
            'ExpBrowser
            '
            Me.Controls.Add(Me.pnlList)
            Me.Name = "ExpBrowser"
            Me.Size = New System.Drawing.Size(388, 400)
            Me.pnlList.ResumeLayout(False)
            Me.pnlCombo.ResumeLayout(False)
            Me.pnlButtons.ResumeLayout(False)
            Me.viewMenu.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class

End Namespace
