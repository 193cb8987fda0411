Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioniOPC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtServerRate As Landador.Controlli.NumericUpDownEx
    Friend WithEvents lblServerRate As System.Windows.Forms.Label
    Friend WithEvents gbOpzioniOPC As Landador.Controlli.GroupBoxEx

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioniOPC))
        Me.lblServerRate = New System.Windows.Forms.Label()
        Me.txtServerRate = New Landador.Controlli.NumericUpDownEx()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbOpzioniOPC = New Landador.Controlli.GroupBoxEx()
        Me.btnRegistryRemove = New Landador.Controlli.ButtonEx2()
        Me.btnRegistryAdd = New Landador.Controlli.ButtonEx2()
        Me.lblControlliDisabilitati = New System.Windows.Forms.Label()
        Me.gbRegistrazioni = New Landador.Controlli.GroupBoxEx()
        Me.NavigationBar = New Landador.Controlli.NavigationBar()
        CType(Me.txtServerRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOpzioniOPC.SuspendLayout()
        Me.gbRegistrazioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblServerRate
        '
        resources.ApplyResources(Me.lblServerRate, "lblServerRate")
        Me.lblServerRate.Name = "lblServerRate"
        '
        'txtServerRate
        '
        resources.ApplyResources(Me.txtServerRate, "txtServerRate")
        Me.txtServerRate.Name = "txtServerRate"
        Me.TT.SetToolTip(Me.txtServerRate, resources.GetString("txtServerRate.ToolTip"))
        '
        'gbOpzioniOPC
        '
        Me.gbOpzioniOPC.Controls.Add(Me.lblServerRate)
        Me.gbOpzioniOPC.Controls.Add(Me.txtServerRate)
        resources.ApplyResources(Me.gbOpzioniOPC, "gbOpzioniOPC")
        Me.gbOpzioniOPC.Name = "gbOpzioniOPC"
        Me.gbOpzioniOPC.TabStop = False
        '
        'btnRegistryRemove
        '
        resources.ApplyResources(Me.btnRegistryRemove, "btnRegistryRemove")
        Me.btnRegistryRemove.Name = "btnRegistryRemove"
        '
        'btnRegistryAdd
        '
        resources.ApplyResources(Me.btnRegistryAdd, "btnRegistryAdd")
        Me.btnRegistryAdd.Name = "btnRegistryAdd"
        '
        'lblControlliDisabilitati
        '
        resources.ApplyResources(Me.lblControlliDisabilitati, "lblControlliDisabilitati")
        Me.lblControlliDisabilitati.Name = "lblControlliDisabilitati"
        '
        'gbRegistrazioni
        '
        resources.ApplyResources(Me.gbRegistrazioni, "gbRegistrazioni")
        Me.gbRegistrazioni.Controls.Add(Me.lblControlliDisabilitati)
        Me.gbRegistrazioni.Controls.Add(Me.btnRegistryAdd)
        Me.gbRegistrazioni.Controls.Add(Me.btnRegistryRemove)
        Me.gbRegistrazioni.Name = "gbRegistrazioni"
        Me.gbRegistrazioni.TabStop = False
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.Name = "NavigationBar"
        Me.NavigationBar.NavigationBarVisible = False
        '
        'frmOpzioniOPC
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.gbRegistrazioni)
        Me.Controls.Add(Me.gbOpzioniOPC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpzioniOPC"
        Me.ShowInTaskbar = False
        Me.Tag = "OpzioniOPC.htm"
        CType(Me.txtServerRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOpzioniOPC.ResumeLayout(False)
        Me.gbRegistrazioni.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
    Friend WithEvents btnRegistryAdd As Landador.Controlli.ButtonEx2
    Friend WithEvents btnRegistryRemove As Landador.Controlli.ButtonEx2
    Friend WithEvents lblControlliDisabilitati As System.Windows.Forms.Label
    Friend WithEvents gbRegistrazioni As Landador.Controlli.GroupBoxEx
    Friend WithEvents TT As System.Windows.Forms.ToolTip
End Class
End Namespace
