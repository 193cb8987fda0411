Namespace WelroFen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpzioniLog
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpzioniLog))
        Me.chkDeleteLogFileOnLoad = New System.Windows.Forms.CheckBox()
        Me.NavigationBar = New Landador.Controlli.NavigationBar()
        Me.gbLogFileEventi = New Landador.Controlli.GroupBoxEx()
        Me.chkLogInfo = New System.Windows.Forms.CheckBox()
        Me.chkLogException = New System.Windows.Forms.CheckBox()
        Me.chkLogTrace = New System.Windows.Forms.CheckBox()
        Me.chkLogAvvisi = New System.Windows.Forms.CheckBox()
        Me.chkLogDati = New System.Windows.Forms.CheckBox()
        Me.chkLogErrori = New System.Windows.Forms.CheckBox()
        Me.gbTraceEventi = New Landador.Controlli.GroupBoxEx()
        Me.chkVisInfo = New System.Windows.Forms.CheckBox()
        Me.chkVisException = New System.Windows.Forms.CheckBox()
        Me.chkVisTrace = New System.Windows.Forms.CheckBox()
        Me.chkVisAvvisi = New System.Windows.Forms.CheckBox()
        Me.chkVisDati = New System.Windows.Forms.CheckBox()
        Me.chkVisErrori = New System.Windows.Forms.CheckBox()
        Me.gbLogFileEventi.SuspendLayout()
        Me.gbTraceEventi.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDeleteLogFileOnLoad
        '
        resources.ApplyResources(Me.chkDeleteLogFileOnLoad, "chkDeleteLogFileOnLoad")
        Me.chkDeleteLogFileOnLoad.Name = "chkDeleteLogFileOnLoad"
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.Name = "NavigationBar"
        Me.NavigationBar.NavigationBarVisible = False
        '
        'gbLogFileEventi
        '
        resources.ApplyResources(Me.gbLogFileEventi, "gbLogFileEventi")
        Me.gbLogFileEventi.Controls.Add(Me.chkLogInfo)
        Me.gbLogFileEventi.Controls.Add(Me.chkLogException)
        Me.gbLogFileEventi.Controls.Add(Me.chkLogTrace)
        Me.gbLogFileEventi.Controls.Add(Me.chkLogAvvisi)
        Me.gbLogFileEventi.Controls.Add(Me.chkLogDati)
        Me.gbLogFileEventi.Controls.Add(Me.chkLogErrori)
        Me.gbLogFileEventi.Name = "gbLogFileEventi"
        Me.gbLogFileEventi.TabStop = False
        '
        'chkLogInfo
        '
        resources.ApplyResources(Me.chkLogInfo, "chkLogInfo")
        Me.chkLogInfo.Name = "chkLogInfo"
        '
        'chkLogException
        '
        resources.ApplyResources(Me.chkLogException, "chkLogException")
        Me.chkLogException.Name = "chkLogException"
        '
        'chkLogTrace
        '
        resources.ApplyResources(Me.chkLogTrace, "chkLogTrace")
        Me.chkLogTrace.Name = "chkLogTrace"
        '
        'chkLogAvvisi
        '
        resources.ApplyResources(Me.chkLogAvvisi, "chkLogAvvisi")
        Me.chkLogAvvisi.Name = "chkLogAvvisi"
        '
        'chkLogDati
        '
        resources.ApplyResources(Me.chkLogDati, "chkLogDati")
        Me.chkLogDati.Name = "chkLogDati"
        '
        'chkLogErrori
        '
        resources.ApplyResources(Me.chkLogErrori, "chkLogErrori")
        Me.chkLogErrori.Name = "chkLogErrori"
        '
        'gbTraceEventi
        '
        resources.ApplyResources(Me.gbTraceEventi, "gbTraceEventi")
        Me.gbTraceEventi.Controls.Add(Me.chkVisInfo)
        Me.gbTraceEventi.Controls.Add(Me.chkVisException)
        Me.gbTraceEventi.Controls.Add(Me.chkVisTrace)
        Me.gbTraceEventi.Controls.Add(Me.chkVisAvvisi)
        Me.gbTraceEventi.Controls.Add(Me.chkVisDati)
        Me.gbTraceEventi.Controls.Add(Me.chkVisErrori)
        Me.gbTraceEventi.Name = "gbTraceEventi"
        Me.gbTraceEventi.TabStop = False
        '
        'chkVisInfo
        '
        resources.ApplyResources(Me.chkVisInfo, "chkVisInfo")
        Me.chkVisInfo.Name = "chkVisInfo"
        '
        'chkVisException
        '
        resources.ApplyResources(Me.chkVisException, "chkVisException")
        Me.chkVisException.Name = "chkVisException"
        '
        'chkVisTrace
        '
        resources.ApplyResources(Me.chkVisTrace, "chkVisTrace")
        Me.chkVisTrace.Name = "chkVisTrace"
        '
        'chkVisAvvisi
        '
        resources.ApplyResources(Me.chkVisAvvisi, "chkVisAvvisi")
        Me.chkVisAvvisi.Name = "chkVisAvvisi"
        '
        'chkVisDati
        '
        resources.ApplyResources(Me.chkVisDati, "chkVisDati")
        Me.chkVisDati.Name = "chkVisDati"
        '
        'chkVisErrori
        '
        resources.ApplyResources(Me.chkVisErrori, "chkVisErrori")
        Me.chkVisErrori.Name = "chkVisErrori"
        '
        'frmOpzioniLog
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.chkDeleteLogFileOnLoad)
        Me.Controls.Add(Me.gbLogFileEventi)
        Me.Controls.Add(Me.gbTraceEventi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpzioniLog"
        Me.ShowInTaskbar = False
        Me.Tag = "OpzioniDebug.htm"
        Me.gbLogFileEventi.ResumeLayout(False)
        Me.gbTraceEventi.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbTraceEventi As Landador.Controlli.GroupBoxEx
    Friend WithEvents chkVisErrori As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisDati As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisAvvisi As System.Windows.Forms.CheckBox
    Friend WithEvents gbLogFileEventi As Landador.Controlli.GroupBoxEx
    Friend WithEvents chkLogDati As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogErrori As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogAvvisi As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisException As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisTrace As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogException As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogTrace As System.Windows.Forms.CheckBox
    Friend WithEvents chkVisInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeleteLogFileOnLoad As System.Windows.Forms.CheckBox
    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
End Class

End Namespace
