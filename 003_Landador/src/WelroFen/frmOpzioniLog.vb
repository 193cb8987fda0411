' A modal dialog that edits two OpzioniLog sets of a Log: one chooses which categories are shown
' (chkVis boxes), the other which are written to the log file (chkLog boxes), and a last box sets
' whether the log file is deleted on load. ShowForm builds the form, hides the rows of categories
' the caller does not offer, switches those categories off on the logger and shrinks the form to
' fit. On Load, toForm copies the options into the boxes. Any box change marks the form modified,
' and Apply, or OK when modified, writes the boxes back through applica.
Imports System.Reflection

Namespace WelroFen

'Finestra di dialogo che permette di specificare le opzioni di debug e log
<Obfuscation(Exclude:=True)> _
Friend Class frmOpzioniLog

    Dim mOpzioniLogFile As OpzioniLog
    Dim mOpzioniLogLV As OpzioniLog
    Dim mLog As Log
    Dim mHH As Configurazione.HTMLHelp
    Dim mHelpPrefix As String = String.Empty
    Dim mIsOK As Boolean
    ''' <summary>
    ''' True once a box has changed since the last load or apply; only then does OK write the
    ''' options back.
    ''' </summary>
    Dim mIsModificato As Boolean
    Public Sub New(ByVal log As Log, ByVal icon As Icon, ByVal hh As Configurazione.HTMLHelp, ByVal helpPrefix As String)
        MyBase.New()
        InitializeComponent()

        Me.Icon = icon

        mHH = hh
        mHelpPrefix = helpPrefix

        mLog = log
        mOpzioniLogFile = log.OpzioniLogFile
        mOpzioniLogLV = log.OpzioniLogLV
    End Sub

    ''' <summary>
    ''' The OK state is always passed as True, and the modified flag is passed alongside it to the
    ''' navigation bar's UpdateNavButtons.
    ''' </summary>
    Private Sub modifica(ByVal modificato As Boolean)
        mIsModificato = modificato
        mIsOK = True
        Me.NavigationBar.UpdateNavButtons(mIsOK, modificato)
    End Sub

    Private Sub NavigationBar_ButtonHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonHelpClick
        If mHH IsNot Nothing Then
            ' The topic name is the help prefix followed by the form's Tag; with no help object,
            ' the button does nothing.
            mHH.VisualizzaTopic(mHelpPrefix & Me.Tag.ToString, Nothing)
        End If
    End Sub
    Private Sub NavigationBar_ButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonOkClick
        ' If nothing changed since the last load or apply, the form closes and leaves the log
        ' untouched.
        If mIsModificato Then applica()
        Me.Close()
    End Sub
    Private Sub NavigationBar_ButtonApplyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

    Private Sub applica()
        With mOpzioniLogLV
            .Avviso = chkVisAvvisi.Checked
            .Dati = chkVisDati.Checked
            .Errore = chkVisErrori.Checked
            .Trace = chkVisTrace.Checked
            .Exception = chkVisException.Checked
            .Info = chkVisInfo.Checked
        End With
        ' The edited set is handed back to the log through its property setter rather than relying
        ' on in-place edits alone.
        mLog.OpzioniLogLV = mOpzioniLogLV
        With mOpzioniLogFile
            .Avviso = chkLogAvvisi.Checked
            .Dati = chkLogDati.Checked
            .Errore = chkLogErrori.Checked
            .Trace = chkLogTrace.Checked
            .Exception = chkLogException.Checked
            .Info = chkLogInfo.Checked
        End With
        mLog.DeleteLogFileOnLoad = chkDeleteLogFileOnLoad.Checked
        mLog.OpzioniLogFile = mOpzioniLogFile

        ' Clears the modified state, so a later OK with no new changes closes without applying
        ' again.
        modifica(False)
    End Sub

    Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call toForm()
    End Sub

    Private Sub toForm()
        With mOpzioniLogLV
            chkVisAvvisi.Checked = .Avviso
            chkVisDati.Checked = .Dati
            chkVisErrori.Checked = .Errore
            chkVisTrace.Checked = .Trace
            chkVisException.Checked = .Exception
            chkVisInfo.Checked = .Info
        End With
        With mOpzioniLogFile
            chkLogAvvisi.Checked = .Avviso
            chkLogDati.Checked = .Dati
            chkLogErrori.Checked = .Errore
            chkLogTrace.Checked = .Trace
            chkLogException.Checked = .Exception
            chkLogInfo.Checked = .Info
        End With
        chkDeleteLogFileOnLoad.Checked = mLog.DeleteLogFileOnLoad
        ' Setting Checked above fires controlChanged for each box whose value changes, which sets
        ' the modified flag. This final call clears it, so a freshly loaded form starts
        ' unmodified.
        modifica(False)
    End Sub
    Private Sub controlChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVisErrori.CheckedChanged, chkVisDati.CheckedChanged, chkVisAvvisi.CheckedChanged, chkLogAvvisi.CheckedChanged, chkLogErrori.CheckedChanged, chkLogDati.CheckedChanged, chkVisTrace.CheckedChanged, chkVisException.CheckedChanged, chkVisInfo.CheckedChanged, chkLogException.CheckedChanged, chkLogTrace.CheckedChanged, chkLogInfo.CheckedChanged, chkDeleteLogFileOnLoad.CheckedChanged
        modifica(True)
    End Sub

    Public Shared Function ShowForm(ByVal logger As Log, ByVal parentForm As Form, ByVal hh As Configurazione.HTMLHelp, ByVal errore As Boolean, ByVal avviso As Boolean, ByVal dati As Boolean, ByVal trace As Boolean, ByVal exception As Boolean, ByVal info As Boolean, ByVal helpPrefix As String) As DialogResult
        Dim currTop As Integer
        Dim diff As Integer
        Dim ofrm As New frmOpzioniLog(logger, parentForm.Icon, hh, helpPrefix)
        ofrm.BackColor = parentForm.BackColor
        ofrm.Text = ofrm.Text & " " & logger.Nome

        ' Rows are laid out downward from the errori row, 24 pixels apart, and the errori row
        ' itself never moves. Each category not offered has both of its boxes hidden and is
        ' switched off in both option sets of the logger.
        currTop = ofrm.chkLogErrori.Top
        If errore Then
            currTop = currTop + 24
        Else
            ofrm.chkLogErrori.Visible = False
            ofrm.chkVisErrori.Visible = False
            logger.OpzioniLogLV.Errore = False
            logger.OpzioniLogFile.Errore = False
        End If
        If avviso Then
            ofrm.chkLogAvvisi.Top = currTop
            ofrm.chkVisAvvisi.Top = currTop
            currTop = currTop + 24
        Else
            ofrm.chkLogAvvisi.Visible = False
            ofrm.chkVisAvvisi.Visible = False
            logger.OpzioniLogLV.Avviso = False
            logger.OpzioniLogFile.Avviso = False
        End If
        If dati Then
            ofrm.chkLogDati.Top = currTop
            ofrm.chkVisDati.Top = currTop
            currTop = currTop + 24
        Else
            ofrm.chkLogDati.Visible = False
            ofrm.chkVisDati.Visible = False
            logger.OpzioniLogLV.Dati = False
            logger.OpzioniLogFile.Dati = False
        End If
        If trace Then
            ofrm.chkLogTrace.Top = currTop
            ofrm.chkVisTrace.Top = currTop
            currTop = currTop + 24
        Else
            ofrm.chkLogTrace.Visible = False
            ofrm.chkVisTrace.Visible = False
            logger.OpzioniLogLV.Trace = False
            logger.OpzioniLogFile.Trace = False
        End If
        If exception Then
            ofrm.chkLogException.Top = currTop
            ofrm.chkVisException.Top = currTop
            currTop = currTop + 24
        Else
            ofrm.chkLogException.Visible = False
            ofrm.chkVisException.Visible = False
            logger.OpzioniLogLV.Exception = False
            logger.OpzioniLogFile.Exception = False
        End If
        If info Then
            ofrm.chkLogInfo.Top = currTop
            ofrm.chkVisInfo.Top = currTop
            currTop = currTop + 24
        Else
            ofrm.chkLogInfo.Visible = False
            ofrm.chkVisInfo.Visible = False
            logger.OpzioniLogLV.Info = False
            logger.OpzioniLogFile.Info = False
        End If
        ' 144 is six rows at 24 pixels each. With all six shown, currTop minus the first row's top
        ' is 144, so diff is 0. With only errore and info shown it is 48, so diff is 96 and the
        ' form loses 96 pixels of height.
        diff = 144 - (currTop - ofrm.chkLogErrori.Top)
        ofrm.Height -= diff
        ' The form is disposed even if ShowDialog throws, and the dialog's result is returned to
        ' the caller.
        Try
            Return ofrm.ShowDialog(parentForm)
        Finally
            ofrm.Dispose()
        End Try
    End Function

End Class

End Namespace
