Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=True)> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form
    Implements Landador.ILandadorFormMain

    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlSX As System.Windows.Forms.Panel
    Friend WithEvents TV As System.Windows.Forms.TreeView
    Friend WithEvents Splitter As System.Windows.Forms.Splitter
    Friend WithEvents Timer1Secondo As System.Windows.Forms.Timer
    Friend WithEvents TabControl As Landador.Controlli.TabControlEx
    Friend WithEvents tpLog As System.Windows.Forms.TabPage
    Friend WithEvents NI As System.Windows.Forms.NotifyIcon
    Friend WithEvents CultureManager1 As Landador.Utils.CultureManager
    Friend WithEvents mnuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents msFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileNuovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileApri As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSalva As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSalvaConNome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msFileProgettiRecenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msFileEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditTaglia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditCopia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditIncolla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msEditProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddConnessione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddDispositivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddDispositiviWiz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumenti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiOpzioni As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiOpzioniDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msStrumentiAvvio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiUltimoProgetto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiExitWithNoClient As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiRidotto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msStrumentiItaliano As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiInglese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiutoGuida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiutoSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msAiutoRegistrazione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiutoAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsNuovo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsApri As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSalva As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsConnessione As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDispositivo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsElimina As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsEsci As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmsTV As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmTaglia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCopia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmIncolla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmConnessione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmDispositivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiSimulation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpConnessioni As System.Windows.Forms.TabPage
    Friend WithEvents grdConnessioni As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpDispositivi As System.Windows.Forms.TabPage
    Friend WithEvents grdDisp As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents tpVariabili As System.Windows.Forms.TabPage
    Friend WithEvents grdVariabili As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents bsConnessione As System.Windows.Forms.BindingSource
    Friend WithEvents bsVariabile As System.Windows.Forms.BindingSource
    Friend WithEvents bsDispositivo As System.Windows.Forms.BindingSource
    Friend WithEvents tmrUpdateVar As System.Windows.Forms.Timer
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents lblWriteErrors As System.Windows.Forms.Label
    Friend WithEvents lblWriteErrorsLbl As System.Windows.Forms.Label
    Friend WithEvents lblWriteRequests As System.Windows.Forms.Label
    Friend WithEvents lblWriteRequestsLbl As System.Windows.Forms.Label
    Friend WithEvents lblReadErrors As System.Windows.Forms.Label
    Friend WithEvents lblReadErrorsLbl As System.Windows.Forms.Label
    Friend WithEvents lblReadRequests As System.Windows.Forms.Label
    Friend WithEvents lblReadRequestsLbl As System.Windows.Forms.Label
    Friend WithEvents cmNI As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmNiVisualizza As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmNiNascondi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmNiSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmNiEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyImageList1 As Landador.Controlli.IconImageList
    Friend WithEvents ctlLogger As Landador.WelroFen.LoggerControl
    Friend WithEvents ss As System.Windows.Forms.StatusStrip
    Friend WithEvents slSimulation As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slData As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slOra As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents slVer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents msStrumentiOpzioniOPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msStrumentiTopMost As System.Windows.Forms.ToolStripMenuItem

    Private Const IntervalTimerChiusura As Integer = 5000
    Private Const NO_NAME As String = "__NO_NAME__"
    Private mLandadorApplication As Landador.LandadorApplication
    Private mClicks As Integer
    Private mExiting As Boolean
    Private Const MAX_FILE_RECENTI As Integer = 20
    Private mLeft2 As Integer
    Private mTop2 As Integer
    Private mWidth2 As Integer
    Private mHeight2 As Integer
End Class
End Namespace
