Namespace Controlli
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NavigationBar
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
    'E' possibile modificarla in Progettazione Windows Form.  
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NavigationBar))
        Me.btnLast = New Landador.Controlli.ButtonEx2
        Me.btnNext = New Landador.Controlli.ButtonEx2
        Me.lblPosition = New System.Windows.Forms.Label
        Me.btnPrev = New Landador.Controlli.ButtonEx2
        Me.btnFirst = New Landador.Controlli.ButtonEx2
        Me.MyImageList1 = New Landador.Controlli.IconImageList
        Me.btnApply = New Landador.Controlli.ButtonEx2
        Me.btnHelp = New Landador.Controlli.ButtonEx2
        Me.btnCancel = New Landador.Controlli.ButtonEx2
        Me.btnOK = New Landador.Controlli.ButtonEx2
        Me.pnl = New System.Windows.Forms.Panel
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLast
        '
        resources.ApplyResources(Me.btnLast, "btnLast")
        Me.MyImageList1.SetImageList(Me.btnLast, CType(resources.GetObject("btnLast.ImageList"), Boolean))
        Me.btnLast.Name = "btnLast"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.MyImageList1.SetImageList(Me.btnNext, CType(resources.GetObject("btnNext.ImageList"), Boolean))
        Me.btnNext.Name = "btnNext"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblPosition
        '
        resources.ApplyResources(Me.lblPosition, "lblPosition")
        Me.lblPosition.BackColor = System.Drawing.SystemColors.Window
        Me.lblPosition.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPosition.Name = "lblPosition"
        '
        'btnPrev
        '
        resources.ApplyResources(Me.btnPrev, "btnPrev")
        Me.MyImageList1.SetImageList(Me.btnPrev, CType(resources.GetObject("btnPrev.ImageList"), Boolean))
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnFirst
        '
        resources.ApplyResources(Me.btnFirst, "btnFirst")
        Me.MyImageList1.SetImageList(Me.btnFirst, CType(resources.GetObject("btnFirst.ImageList"), Boolean))
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'pnl
        '
        Me.pnl.Controls.Add(Me.btnHelp)
        Me.pnl.Controls.Add(Me.btnApply)
        Me.pnl.Controls.Add(Me.lblPosition)
        Me.pnl.Controls.Add(Me.btnOK)
        Me.pnl.Controls.Add(Me.btnFirst)
        Me.pnl.Controls.Add(Me.btnCancel)
        Me.pnl.Controls.Add(Me.btnLast)
        Me.pnl.Controls.Add(Me.btnNext)
        Me.pnl.Controls.Add(Me.btnPrev)
        resources.ApplyResources(Me.pnl, "pnl")
        Me.pnl.Name = "pnl"
        Me.pnl.TabStop = True
        '
        'NavigationBar
        '
        Me.Controls.Add(Me.pnl)
        resources.ApplyResources(Me, "$this")
        Me.Name = "NavigationBar"
        Me.pnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPosition As System.Windows.Forms.Label
    Friend WithEvents MyImageList1 As Landador.Controlli.IconImageList
    Friend WithEvents pnl As System.Windows.Forms.Panel
    Public WithEvents btnLast As ButtonEx2
    Public WithEvents btnNext As ButtonEx2
    Public WithEvents btnPrev As ButtonEx2
    Public WithEvents btnFirst As ButtonEx2
    Public WithEvents btnApply As ButtonEx2
    Public WithEvents btnHelp As ButtonEx2
    Public WithEvents btnCancel As ButtonEx2
    Public WithEvents btnOK As ButtonEx2
    Friend WithEvents TT As System.Windows.Forms.ToolTip

End Class
End Namespace
