Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents gbOpzioniOPC As Landador.Controlli.GroupBoxEx
    Friend WithEvents chkCloseWithClientConnected As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioni))
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.NavigationBar = New Landador.Controlli.NavigationBar()
        Me.gbOpzioniOPC = New Landador.Controlli.GroupBoxEx()
        Me.chkCloseWithClientConnected = New System.Windows.Forms.CheckBox()
        Me.cmbDateTimeFormatIndex = New Landador.Controlli.ComboBoxEx2()
        Me.lblDateTimeFormatIndex = New System.Windows.Forms.Label()
        Me.gbOpzioniVisualizzazione = New Landador.Controlli.GroupBoxEx()
        Me.gbOpzioniOPC.SuspendLayout()
        Me.gbOpzioniVisualizzazione.SuspendLayout()
        Me.SuspendLayout()
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.Name = "NavigationBar"
        Me.NavigationBar.NavigationBarVisible = False
        '
        'gbOpzioniOPC
        '
        resources.ApplyResources(Me.gbOpzioniOPC, "gbOpzioniOPC")
        Me.gbOpzioniOPC.Controls.Add(Me.chkCloseWithClientConnected)
        Me.gbOpzioniOPC.Name = "gbOpzioniOPC"
        Me.gbOpzioniOPC.TabStop = False
        '
        'chkCloseWithClientConnected
        '
        resources.ApplyResources(Me.chkCloseWithClientConnected, "chkCloseWithClientConnected")
        Me.chkCloseWithClientConnected.Name = "chkCloseWithClientConnected"
        Me.chkCloseWithClientConnected.UseVisualStyleBackColor = True
        '
        'cmbDateTimeFormatIndex
        '
        Me.cmbDateTimeFormatIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDateTimeFormatIndex, "cmbDateTimeFormatIndex")
        Me.cmbDateTimeFormatIndex.FormattingEnabled = True
        Me.cmbDateTimeFormatIndex.Name = "cmbDateTimeFormatIndex"
        '
        'lblDateTimeFormatIndex
        '
        resources.ApplyResources(Me.lblDateTimeFormatIndex, "lblDateTimeFormatIndex")
        Me.lblDateTimeFormatIndex.Name = "lblDateTimeFormatIndex"
        '
        'gbOpzioniVisualizzazione
        '
        resources.ApplyResources(Me.gbOpzioniVisualizzazione, "gbOpzioniVisualizzazione")
        Me.gbOpzioniVisualizzazione.Controls.Add(Me.cmbDateTimeFormatIndex)
        Me.gbOpzioniVisualizzazione.Controls.Add(Me.lblDateTimeFormatIndex)
        Me.gbOpzioniVisualizzazione.Name = "gbOpzioniVisualizzazione"
        Me.gbOpzioniVisualizzazione.TabStop = False
        '
        'frmOpzioni
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gbOpzioniVisualizzazione)
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.gbOpzioniOPC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpzioni"
        Me.ShowInTaskbar = False
        Me.Tag = "Opzioni.htm"
        Me.gbOpzioniOPC.ResumeLayout(False)
        Me.gbOpzioniVisualizzazione.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
    Friend WithEvents cmbDateTimeFormatIndex As Landador.Controlli.ComboBoxEx2
    Friend WithEvents lblDateTimeFormatIndex As System.Windows.Forms.Label
    Friend WithEvents gbOpzioniVisualizzazione As Landador.Controlli.GroupBoxEx
End Class
End Namespace
