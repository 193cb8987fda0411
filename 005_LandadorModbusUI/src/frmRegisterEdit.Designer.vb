<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegisterEdit))
        Me.neNuovoValore = New C1.Win.C1Input.C1NumericEdit
        Me.lblMinMax = New System.Windows.Forms.Label
        Me.lblLimiti = New System.Windows.Forms.Label
        Me.lblNuovoValore = New System.Windows.Forms.Label
        Me.NavigationBar = New Landador.Controlli.NavigationBar
        CType(Me.neNuovoValore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'neNuovoValore
        '
        resources.ApplyResources(Me.neNuovoValore, "neNuovoValore")
        Me.neNuovoValore.ErrorInfo.ErrorAction = CType(2, C1.Win.C1Input.ErrorActionEnum)
        Me.neNuovoValore.ErrorInfo.ShowErrorMessage = CType(resources.GetObject("neNuovoValore.ErrorInfo.ShowErrorMessage"), Boolean)
        Me.neNuovoValore.Name = "neNuovoValore"
        Me.neNuovoValore.NumericInputKeys = CType(56, C1.Win.C1Input.NumericInputKeyFlags)
        '
        'lblMinMax
        '
        resources.ApplyResources(Me.lblMinMax, "lblMinMax")
        Me.lblMinMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinMax.Name = "lblMinMax"
        '
        'lblLimiti
        '
        resources.ApplyResources(Me.lblLimiti, "lblLimiti")
        Me.lblLimiti.Name = "lblLimiti"
        '
        'lblNuovoValore
        '
        resources.ApplyResources(Me.lblNuovoValore, "lblNuovoValore")
        Me.lblNuovoValore.Name = "lblNuovoValore"
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.HelpButtonVisible = False
        Me.NavigationBar.Name = "NavigationBar"
        Me.NavigationBar.NavigationBarVisible = False
        '
        'frmRegisterEdit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.lblNuovoValore)
        Me.Controls.Add(Me.lblLimiti)
        Me.Controls.Add(Me.lblMinMax)
        Me.Controls.Add(Me.neNuovoValore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegisterEdit"
        Me.ShowInTaskbar = False
        CType(Me.neNuovoValore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents neNuovoValore As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents lblMinMax As System.Windows.Forms.Label
    Friend WithEvents lblLimiti As System.Windows.Forms.Label
    Friend WithEvents lblNuovoValore As System.Windows.Forms.Label
    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
End Class
