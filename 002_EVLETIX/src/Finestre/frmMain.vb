' Main window of a trend viewer: it opens an SQLite database file and passes its path to every
' trend chart tab, the alarm view and the notes view, then refreshes them on request or from a
' timer. The code treats the leading tab pages as trend tabs, each holding a TrendControl as its
' first control, and the last three pages as fixed ones. Layouts are read from and written to .ini
' files, and report settings go in a sibling file. Database and configuration paths are kept in
' most-recent-first menus whose item text carries the path after a "&N " prefix. Window bounds,
' error-list column widths, auto-update and recent lists are restored from the shared Setting
' object on load, then written back and saved on close.
Imports Landador.Controlli.Renderer
Imports Landador.Controlli.Renderer.Utils
Imports Landador.Extensions
Imports Res = EVLETIX.Res
Imports System.Drawing.Printing

Namespace Finestre
Public Class frmMain

    ''' <summary>
    ''' Set to True only after apri succeeds; the timer's auto-update runs only while this is True.
    ''' </summary>
    Private mDBopened As Boolean = False

    ''' <summary>
    ''' Help viewer built on the application's CHM help file path; msHelpHelp_Click opens its index.
    ''' </summary>
    Public HTMLHelp As New Landador.Configurazione.HTMLHelp(Landador.Configurazione.App.GetFileApp(Landador.Configurazione.Estensioni.CHM))
    ''' <summary>
    ''' Report choices shared by the report settings dialog, printing, and saving and loading
    ''' configurations; Nothing until first needed or loaded.
    ''' </summary>
    Private mReportSettings As ReportSettings
    ''' <summary>
    ''' Last layout loaded or saved; salvaImpostazioni reuses it and creates one only if none exists
    ''' yet.
    ''' </summary>
    Private mLayoutSetting As LayoutSettings
    ''' <summary>
    ''' Path of the open database, handed to each trend tab created later by addTabPage; Nothing
    ''' after a failed open.
    ''' </summary>
    Private mFile As String
    ''' <summary>
    ''' Timer ticks counted since the last automatic refresh.
    ''' </summary>
    Private mAutoUpdateCounter As Integer
    ''' <summary>
    ''' mLeft2 to mHeight2 hold the last bounds seen while the window was in Normal state, so a
    ''' maximized window still saves its restorable size.
    ''' </summary>
    Private mLeft2 As Integer
    Private mTop2 As Integer
    Private mWidth2 As Integer
    Private mHeight2 As Integer
    ''' <summary>
    ''' Upper bound of both recent-file menus; it keeps every number to one digit, so the "&amp;N "
    ''' prefix is always 3 characters long and Substring(3) returns the bare path.
    ''' </summary>
    Private Const MAX_FILE_RECENTI As Integer = 9

#Region "Dimensioni: MainForm"
    Public Property Impostazioni() As ImpostazioniFinestra
        Get
            ' Uses the tracked normal-state bounds rather than the current ones, paired with the
            ' current state: a maximized window saves its last normal rectangle plus Maximized.
            Dim ret As New ImpostazioniFinestra
            With ret
                .Left = mLeft2
                .Top = mTop2
                .Width = mWidth2
                .Height = mHeight2
                .WindowState = Me.WindowState
            End With
            Return ret
        End Get
        Set(ByVal value As ImpostazioniFinestra)
            With value
                ' Bounds are applied before the state, so the Resize handler records them while
                ' the form is still Normal and a later restore from Maximized returns to them.
                Me.SetBounds(.Left, .Top, .Width, .Height)
                Me.WindowState = .WindowState
            End With
        End Set
    End Property

    ''' <summary>
    ''' Memorizza le dimensioni della finestra sulle
    ''' variabili mLeft2, mTop2 ecc solo se WindowState = Normal
    ''' altrimenti eventi quali la massimizzazione della finestra sovrascrivono 
    ''' queste variabili con valori errati.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Dimensioni_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize, MyBase.Move
        'Leggiamo le dimensioni della form solo se la Form è in stato normal, altrimenti avremmo un errore
        'la form in stato maximized, misura tutto lo schermo
        If Me.WindowState = FormWindowState.Normal Then
            ' Handles both Resize and Move, so a drag without resizing also updates the saved
            ' position.
            mLeft2 = Me.Left
            mTop2 = Me.Top
            mWidth2 = Me.Width
            mHeight2 = Me.Height
        End If
    End Sub
#End Region

#Region " GESTIONE MENU"
#Region "FileRecenti"
    Public Property FileRecenti() As List(Of String)
        Get
            ' Rebuilds the path list from the menu texts in display order, newest first, by
            ' cutting the "&N " prefix.
            Dim lista As New List(Of String)
            Dim mnuItems As ToolStripItemCollection = msFileRecenti.DropDownItems
            For i As Integer = 0 To mnuItems.Count - 1 Step 1
                lista.Add(mnuItems.Item(i).Text.Substring(3))
            Next
            mnuItems = Nothing
            Return lista
        End Get
        Set(ByVal value As List(Of String))
            Dim curr As String
            Dim index As Integer = 0
            Dim nuovoMnu As ToolStripMenuItem
            Dim mnuItems As ToolStripItemCollection = msFileRecenti.DropDownItems
            ' Inserting at the running index keeps the saved order; paths that are empty, no
            ' longer exist or lack the ".sqlite" ending are skipped, and the numbering has no
            ' gaps.
            For i As Integer = 0 To value.Count - 1 Step 1
                curr = value.Item(i).ToString
                If curr.Length > 0 AndAlso IO.File.Exists(curr) AndAlso curr.EndsWith(".sqlite") Then
                    nuovoMnu = New ToolStripMenuItem
                    ' With index 0 the text becomes "&1 C:\x.sqlite"; the ampersand makes the
                    ' digit the menu access key.
                    nuovoMnu.Text = "&" & index + 1 & " " & curr
                    AddHandler nuovoMnu.Click, mEventHandlerFileRecenti
                    mnuItems.Insert(index, nuovoMnu)
                    index += 1
                End If
            Next
            mnuItems = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Puts nomeFile at the top of the recent-database menu, drops an older entry with the same
    ''' path, renumbers, and trims the list to MAX_FILE_RECENTI entries.
    ''' </summary>
    Private Sub aggiornaFileRecenti(ByVal nomeFile As String)
        Dim i As Integer
        Dim mnuItems As ToolStripItemCollection = msFileRecenti.DropDownItems
        Dim nuovoMnu As New ToolStripMenuItem
        nuovoMnu.Text = "&1 " & nomeFile
        AddHandler nuovoMnu.Click, mEventHandlerFileRecenti
        ' After this insert every older item sits one place lower than its number, so the item at
        ' index i still reads "&i ..." and the match below finds it.
        mnuItems.Insert(0, nuovoMnu)
        For i = 1 To mnuItems.Count - 1
            ' The match is an exact, case-sensitive text comparison, so the same path written
            ' differently stays as a separate entry.
            If mnuItems.Item(i).Text = "&" & i & " " & nomeFile Then
                ' The handler is detached with the same delegate instance it was attached with
                ' before the item is dropped.
                RemoveHandler mnuItems.Item(i).Click, mEventHandlerFileRecenti
                mnuItems.RemoveAt(i)
                Exit For
            End If
        Next
        For i = 1 To mnuItems.Count - 1
            ' Substring(2) keeps " path" and the number is rewritten: "&1 a" at index 1 becomes
            ' "&2 a". With nine old items and no duplicate, the item at index 9 briefly reads "&10
            ' ..." and is removed below.
            mnuItems.Item(i).Text = "&" & i + 1 & mnuItems.Item(i).Text.Substring(2)
        Next
        ' Only one item can be over the limit, because each call adds exactly one.
        If mnuItems.Count = MAX_FILE_RECENTI + 1 Then
            RemoveHandler mnuItems.Item(MAX_FILE_RECENTI).Click, mEventHandlerFileRecenti
            mnuItems.RemoveAt(MAX_FILE_RECENTI)
        End If
        mnuItems = Nothing
    End Sub
#End Region

#Region "File Configurazioni Recenti"
    ''' <summary>
    ''' Same scheme as FileRecenti, for configuration files; here only existence is checked, not the
    ''' extension.
    ''' </summary>
    Public Property FileConfigRecenti() As List(Of String)
        Get
            Dim lista As New List(Of String)
            Dim mnuItems As ToolStripItemCollection = msFileConfigurazioniRecenti.DropDownItems
            For i As Integer = 0 To mnuItems.Count - 1 Step 1
                lista.Add(mnuItems.Item(i).Text.Substring(3))
            Next
            mnuItems = Nothing
            Return lista
        End Get
        Set(ByVal value As List(Of String))
            Dim curr As String
            Dim index As Integer = 0
            Dim nuovoMnu As ToolStripMenuItem
            Dim mnuItems As ToolStripItemCollection = msFileConfigurazioniRecenti.DropDownItems
            For i As Integer = 0 To value.Count - 1 Step 1
                curr = value.Item(i).ToString
                If curr.Length > 0 AndAlso IO.File.Exists(curr) Then
                    nuovoMnu = New ToolStripMenuItem
                    nuovoMnu.Text = "&" & index + 1 & " " & curr
                    AddHandler nuovoMnu.Click, mEventHandlerFileConfigRecenti
                    mnuItems.Insert(index, nuovoMnu)
                    index += 1
                End If
            Next
            mnuItems = Nothing
        End Set
    End Property
    ''' <summary>
    ''' Mirror of aggiornaFileRecenti for the configuration menu; see the trace there.
    ''' </summary>
    Private Sub aggiornaFileConfigRecenti(ByVal nomeFile As String)
        Dim i As Integer
        Dim mnuItems As ToolStripItemCollection = msFileConfigurazioniRecenti.DropDownItems
        Dim nuovoMnu As New ToolStripMenuItem
        nuovoMnu.Text = "&1 " & nomeFile
        AddHandler nuovoMnu.Click, mEventHandlerFileConfigRecenti
        mnuItems.Insert(0, nuovoMnu)
        For i = 1 To mnuItems.Count - 1
            If mnuItems.Item(i).Text = "&" & i & " " & nomeFile Then
                RemoveHandler mnuItems.Item(i).Click, mEventHandlerFileConfigRecenti
                mnuItems.RemoveAt(i)
                Exit For
            End If
        Next
        For i = 1 To mnuItems.Count - 1
            mnuItems.Item(i).Text = "&" & i + 1 & mnuItems.Item(i).Text.Substring(2)
        Next
        If mnuItems.Count = MAX_FILE_RECENTI + 1 Then
            RemoveHandler mnuItems.Item(MAX_FILE_RECENTI).Click, mEventHandlerFileConfigRecenti
            mnuItems.RemoveAt(MAX_FILE_RECENTI)
        End If
        mnuItems = Nothing
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Single delegate instances shared by every recent item, so AddHandler and RemoveHandler
    ''' always refer to the same handler.
    ''' </summary>
    Private mEventHandlerFileRecenti As New EventHandler(AddressOf msFileRecentiClick)
    Private mEventHandlerFileConfigRecenti As New EventHandler(AddressOf msFileConfigRecentiClick)

    Private Sub msFileRecentiClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripMenuItem = sender
        ' Strips the "&N " prefix and reopens the database at that path.
        apri(mnu.Text.Substring(3))
    End Sub
    
    Private Sub msFileConfigRecentiClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripMenuItem = sender
        ' Strips the "&N " prefix and loads that configuration file.
        leggiImpostazioni(mnu.Text.Substring(3))
    End Sub
#Region "Menu: File"
    Private Sub msFileApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileApri.Click, tbApri.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "File sqlite (*.sqlite)|*.sqlite"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            apri(ofd.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Points every trend tab, the alarm view and the notes view at the database, then records it
    ''' in the recent menu and enables the commands that need an open database.
    ''' </summary>
    Private Sub apri(ByVal file As String)
        mFile = file

        Dim i As Integer
        Dim tc As TrendControl

        Try
            ' The trend tabs are the first numeroTrendControl pages, and the first control on each
            ' is taken as a TrendControl.
            For i = 0 To Me.numeroTrendControl - 1
                tc = Me.TabControl.TabPages(i).Controls(0)
                tc.File = file
            Next
            Me.AC.File = file
            Me.Note.File = file
            ' Runs only after all views accepted the file, so a failing file never reaches the
            ' recent menu.
            aggiornaFileRecenti(file)
            mDBopened = True

            msFileCSV.Enabled = True
            tbCSV.Enabled = True
            tbStampa.Enabled = True
            slNomeDB.Text = TestiLoc.MDBaperto.FormatWith(file)

            Logger.WriteInfo(TestiLoc.DBApertoCorrettamente)

            msFileAggiorna.Enabled = True
            tbAggiorna.Enabled = True

            msStampaReport.Enabled = True

        Catch ex As Exception
            ' On failure the trend tabs and alarm view are detached and mFile is cleared, so tabs
            ' added later start without a database.
            For i = 0 To Me.numeroTrendControl - 1
                tc = Me.TabControl.TabPages(i).Controls(0)
                tc.File = Nothing
            Next

            Me.AC.File = Nothing
            mFile = Nothing

            WriteOnLogger(TestiLoc.MDBErrore, Landador.WelroFen.TipoLog.Errore)

            WriteOnLogger(ex.ToString, Landador.WelroFen.TipoLog.Exception)
            msStampaReport.Enabled = False
        End Try

    End Sub

    Public Sub WriteOnLogger(ByVal str As String, ByVal tipo As Landador.WelroFen.TipoLog)
        If Logger Is Nothing Then Exit Sub
        Logger.Write(str, tipo)
        ' Switches to the log tab so the user sees the message just written.
        Me.TabControl.SelectedTab = Me.tpLog
    End Sub

    ''' <summary>
    ''' Lancia l'aggiornamento sui TrendControl
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub msFileAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileAggiorna.Click, tbAggiorna.Click
        aggiornaDati()
    End Sub
    ''' <summary>
    ''' Refreshes each trend tab in turn with a pause of message-pumping between them; called from
    ''' the menu, the toolbar and the timer.
    ''' </summary>
    Private Sub aggiornaDati()
        ' Re-entry guard: DoEvents below can run a timer tick or a click that calls this method
        ' again, and the flag makes such calls return at once.
        Static aggiornamento As Boolean
        If aggiornamento Then Exit Sub
        Try
            aggiornamento = True
            Dim i As Integer
            Dim tc As TrendControl
            For i = 0 To Me.numeroTrendControl - 1
                tc = Me.TabControl.TabPages(i).Controls(0)
                tc.AggiornaDati(False)
                'dopo aggiornaDati aspettiamo 0.4 sec
                For j As Integer = 1 To 40
                    System.Threading.Thread.Sleep(10)
                    ' Pumping messages keeps the window responsive during the pause, which is why
                    ' the guard above is needed.
                    Application.DoEvents()
                Next
            Next
            Logger.WriteInfo("Data updated.")
            aggiornamento = False
        Catch ex As Exception
            Throw ex
        Finally
            ' Clears the guard even when a refresh throws, so later refreshes are not blocked for
            ' good.
            aggiornamento = False
        End Try
    End Sub

#Region " msFileApriConfigurazione_Click "
    Private Sub msFileApriConfigurazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileApriConfigurazione.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "File ini (*.ini)|*.ini"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            leggiImpostazioni(ofd.FileName)
        End If
    End Sub
#End Region

#Region " msFileSalvaConfigurazione_Click "
    Private Sub msFileSalvaConfigurazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileSalvaConfigurazione.Click

        Dim sfd As New SaveFileDialog
        sfd.Filter = "File ini (*.ini)|*.ini"
        sfd.FilterIndex = 1
        sfd.RestoreDirectory = True
        sfd.CheckFileExists = False
        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            salvaImpostazioni(sfd.FileName)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Exports the selected trend tab to CSV; the date dialog is seeded with that chart's earliest
    ''' and latest dates, and nothing happens on non-trend tabs.
    ''' </summary>
    Private Sub msFileCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileCSV.Click, tbCSV.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl()
        If tc Is Nothing Then Exit Sub
        Dim f As New frmEsportaDate(tc.MinDate, tc.MaxDate)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tc.ExportToCSV(f.SelezionaDate, f.DataIniziale, f.DataFinale)
        End If
    End Sub
#End Region

#Region "Menu: Help"
    Private Sub msHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msHelpAbout.Click
        With New Landador.Finestre.frmAbout
            ' Widens the standard about box by 100 pixels.
            .Size = New Size(.Size.Width + 100, .Size.Height)
            .BorderStyleImage = BorderStyle.None
            .LogoImage = Res.CommonRes.LogoAboutTrendViewer
            .Web = Res.CommonRes.CompanyWEB
            .Email = Res.CommonRes.CompanyEmail
            .ApplicationName = Landador.Configurazione.App.Descrizione
            Dim beta As String = String.Empty
            ' A non-zero build number marks a beta: Build 3 adds " (Beta 3)" to the version text.
            If Landador.Configurazione.App.Build > 0 Then
                beta = " (Beta " & Landador.Configurazione.App.Build & ")"
            End If
            .Version = Landador.Configurazione.App.VersioneFormattata & beta
            .Company = Res.CommonRes.CompanyFullName
            .Copyright = Res.CommonRes.CompanyCopyright
            .ByLandador = True
            .ShowDialog(Me)
        End With
    End Sub

    Private Sub msHelpUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msHelpUpdate.Click
        Dim f As New Landador.Update.frmUpdate(0, Me)
        f.ShowDialog(Me)
    End Sub

    Private Sub msFileEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msFileEsci.Click, tbEsci.Click
        Me.Close()
    End Sub

    Private Sub msHelpHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msHelpHelp.Click
        HTMLHelp.VisulizzaIndex("", Nothing)
    End Sub
#End Region

#Region "Menù: Stampa"
    ''' <summary>
    ''' Edits the report settings for the selected trend tab and replaces them only if the dialog
    ''' ends with OK.
    ''' </summary>
    Private Sub msStampaReportImpostazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaReportImpostazioni.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl
        If tc Is Nothing Then Exit Sub
        Dim list As List(Of String) = tc.PenneSelezionate
        ' The first use creates defaults: continuous line, with chart, table and alarms all
        ' printed and default printer settings.
        If mReportSettings Is Nothing Then
            mReportSettings = New ReportSettings(Nothing, String.Empty, list, tc.DateStart, tc.DateEnd, ReportSettings.TipoGrafico.LineaContinua, _
                                                 ReportSettings.Elementi.Grafico Or _
                                                 ReportSettings.Elementi.Tabella Or _
                                                 ReportSettings.Elementi.Allarmi, _
                                                 New PrinterSettings)
        Else
            ' Later uses keep the earlier choices but take the pens and date range from the chart
            ' now shown.
            mReportSettings.ListaPenne = list
            mReportSettings.DataIniziale = tc.DateStart
            mReportSettings.DataFinale = tc.DateEnd
        End If
        Dim f As New frmReportSettings(mReportSettings, True)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            mReportSettings = f.Settings
        End If
    End Sub
    ''' <summary>
    ''' Prints the trend report and then the alarm report according to the selected elements; stored
    ''' settings are used as they are, and defaults are created if there are none.
    ''' </summary>
    Private Sub msStampaReportStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaReportStampa.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl
        If tc Is Nothing Then Exit Sub
        Dim ris As String
        Dim list As List(Of String) = tc.PenneSelezionate
        ris = String.Empty
        If mReportSettings Is Nothing Then mReportSettings = New ReportSettings(Nothing, String.Empty, list, tc.DateStart, tc.DateEnd, ReportSettings.TipoGrafico.LineaContinua, _
                                                                                ReportSettings.Elementi.Grafico Or _
                                                                                ReportSettings.Elementi.Tabella Or _
                                                                                ReportSettings.Elementi.Allarmi, _
                                                                                New PrinterSettings)
        ' The trend report is printed when either the chart or the table flag is set.
        If (mReportSettings.StampaElementi And ReportSettings.Elementi.Grafico) <> 0 Or (mReportSettings.StampaElementi And ReportSettings.Elementi.Tabella) <> 0 Then
            tc.SetReport = mReportSettings
            ris = tc.StampaReport()
            ' A non-empty return value is an error message; a trend error stops before the alarm
            ' report is tried.
            If ris.Length > 0 Then
                MsgBox(ris, MsgBoxStyle.Exclamation, "ERROR TREND")
                Exit Sub
            End If
        End If
        If (mReportSettings.StampaElementi And ReportSettings.Elementi.Allarmi) <> 0 Then
            Me.AC.SetReport = mReportSettings
            ris = AC.StampaReport()
            If ris.Length > 0 Then MsgBox(ris, MsgBoxStyle.Exclamation, "ERROR ALARM")
        End If
    End Sub

#End Region

#Region " frm_Load "
    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Colours are applied first, so restored settings and the design-time trend control start
        ' from the themed form.
        rendering()

        Me.Icon = Res.CommonRes.IconTrendViewer
        Me.Text = Res.CommonRes.TrendViewerName

        Me.msHelpAbout.Text &= Landador.Configurazione.App.Descrizione & " ..."

        'Inizializiamo la Form leggendo le impostazioni
        Dim i As Integer
        Try
            With Setting
                ' Window bounds, auto-update and column widths are restored only when window
                ' settings were saved before.
                If Not (.SettingsFinestra Is Nothing) Then
                    Me.Impostazioni = .SettingsFinestra
                    Me.msStrumentiAutoUpdate.Checked = .AutoUpdate
                    'larghezza colonne lista errori
                    Dim v As Integer
                    ' Only columns present both in the list and in the saved widths are set; a
                    ' saved width of zero or less falls back to 100.
                    For i = 0 To Math.Min(Me.lvErrori.Columns.Count, .ErrorColumnsWidths.Count) - 1
                        v = .ErrorColumnsWidths.Item(i)
                        If v <= 0 Then v = 100
                        Me.lvErrori.Columns(i).Width = v
                    Next
                End If
                ' Recent lists are loaded even without window settings; the setters skip paths
                ' that no longer exist.
                Me.FileRecenti = .FileRecenti
                Me.FileConfigRecenti = .FileConfigRecenti
            End With
        Catch ex As Exception
        End Try

        ' The designer-placed trend control takes the first name and the saved chart colours,
        ' given as ARGB integers.
        With Me.TC
            .txtNome.Text = "Trend Viewer 1"
            .ChartBackColor = Color.FromArgb(Setting.ChartBackColor)
            .ChartForeColor = Color.FromArgb(Setting.ChartForeColor)
        End With
    End Sub
#End Region

#Region "Rendering"
    Private mColor As Color = Color.AliceBlue
    ''' <summary>
    ''' Sets the toolstrip renderer and one background colour shared by the form, menu strip, status
    ''' strip and first trend control; addTabPage copies the form colour to new tabs.
    ''' </summary>
    Private Sub rendering()
        SetManagerRenderer(Landador.Controlli.Renderer.Utils.RendererType.VS2010)
        mColor = Color.FromArgb(&HFF, &HC4, &HDA, &HFA)
        Me.BackColor = mColor
        Me.ms.BackColor = mColor
        Me.ss.BackColor = mColor
        Me.TC.BackColor = mColor
    End Sub
#End Region

#Region " frm_Closing "
    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        With Setting
            ' Saves the normal-state bounds plus the current state; see the Impostazioni getter.
            .SettingsFinestra = Me.Impostazioni
            Dim i As Integer
            'larghezza colonne lista errori
            .ErrorColumnsWidths.Clear()
            For i = 0 To Me.lvErrori.Columns.Count - 1
                .ErrorColumnsWidths.Add(Me.lvErrori.Columns(i).Width)
            Next
            'Memorizza i file recenti
            .FileConfigRecenti = Me.FileConfigRecenti
            .FileRecenti = Me.FileRecenti

            ' Settings are written to the settings file only here, when the window closes.
            .Save(FileImpostazioni)
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Numero delle tab che contengono un TrendControl
    ''' </summary>
    Private ReadOnly Property numeroTrendControl() As Integer
        Get
            'il -3 dipende dal fatto che ci sono 3 tab di controlli fissi: allarmi, note e log
            Return Me.TabControl.TabPages.Count - 3
        End Get
    End Property

#Region "LeggiImpostazioni"
    ''' <summary>
    ''' Applies a layout file: the number of trend tabs is changed to match its trend settings, each
    ''' tab gets its settings by index, and the alarm view gets the alarm settings.
    ''' </summary>
    Private Sub leggiImpostazioni(ByVal file As String)
        mLayoutSetting = LayoutSettings.RestoreOrEmpty(file)
        aggiornaFileConfigRecenti(file)

        Dim i As Integer

        With mLayoutSetting

            'aggiustiamo i controlli TrendControl se serve
            If Me.numeroTrendControl > mLayoutSetting.TrendsSettings.Count Then
                'se i Trend Control sono più del necessario li togliamo
                For i = mLayoutSetting.TrendsSettings.Count To Me.numeroTrendControl - 1
                    ' The loop limit is read once. Each removal shifts the next trend tab into the
                    ' same index: with 5 trend tabs and 2 settings, index 2 is removed three
                    ' times.
                    removeTabPage(TabControl.TabPages(mLayoutSetting.TrendsSettings.Count))
                Next
            End If

            If Me.numeroTrendControl < mLayoutSetting.TrendsSettings.Count Then
                ' addTabPage inserts after the last trend tab, so the new tabs line up with the
                ' remaining setting indexes and start on the open database.
                For i = Me.numeroTrendControl To mLayoutSetting.TrendsSettings.Count - 1 Step 1
                    'altrimenti li mettiamo
                    addTabPage()
                Next
            End If

            Dim tc As TrendControl
            For i = 0 To Me.numeroTrendControl - 1 Step 1
                tc = Me.TabControl.TabPages(i).Controls(0)
                ' After the two adjustments the trend tab count equals the settings count, so
                ' every index is valid.
                tc.Setting = .TrendsSettings.Item(i)
            Next

            Me.AC.Setting = .AlarmsSettings
        End With
        ' The report settings come from the sibling file, for example Layout.ini gives
        ' Layout.Report.ini.
        Dim fileImpostazioniReport As String = addSuffisso(file, "Report")
        If IO.File.Exists(fileImpostazioniReport) Then
            Try
                ' If that file is missing, the current report settings stay; if it cannot be read,
                ' they are dropped.
                mReportSettings = ReportSettings.Restore(fileImpostazioniReport)
            Catch ex As Exception
                mReportSettings = Nothing
            End Try

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Writes the trend tab settings in tab order and the alarm settings to the chosen file, then
    ''' the report settings to its sibling; any failure is shown in a message box.
    ''' </summary>
    Private Sub salvaImpostazioni(ByVal file As String)
        Try
            If mLayoutSetting Is Nothing Then mLayoutSetting = New LayoutSettings(file)
            Dim i As Integer
            With mLayoutSetting
                ' The list is emptied first, so the saved layout holds exactly the current tabs.
                .TrendsSettings.Clear()
                Dim tc As TrendControl
                For i = 0 To Me.numeroTrendControl - 1 Step 1
                    tc = Me.TabControl.TabPages(i).Controls(0)
                    .TrendsSettings.Add(tc.Setting)
                Next
                .AlarmsSettings = AC.Setting
                .Save(file)
                aggiornaFileConfigRecenti(file)
            End With
            'Salviamo le impostazioni del report
            If mReportSettings IsNot Nothing Then
                mReportSettings.BackupFile = False
                mReportSettings.Save(addSuffisso(file, "Report"))
            End If
        Catch ex As Exception
            MsgBox(TestiLoc.ImpossibileSerializzare & vbNewLine & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Aggiunge il suffisso al nome del file prima dell'estensione, creando un nuovo nome file
    ''' Ad esempio
    ''' Input  C:\Config.ini    Pippo --> C:\Config.Pippo.ini
    ''' </summary>
    ''' <param name="file">nome del file a cui aggiungere il suffisso</param>
    ''' <param name="suffisso">Il suffisso da inserire nel nome file</param>
    ''' <returns>Ritorna un nuovo nome file con il suffisso aggiunto</returns>
    ''' <remarks></remarks>
    Private Function addSuffisso(ByVal file As String, ByVal suffisso As String) As String
        ' Trace for "C:\dati\Config.ini" and "Report": ext is ".ini", ChangeExtension gives
        ' "C:\dati\Config.Report", and the result is "C:\dati\Config.Report.ini". A name with no
        ' extension, "C:\cfg", gives "C:\cfg.Report".
        Dim ext As String
        Dim ris As String
        ext = IO.Path.GetExtension(file)
        ris = IO.Path.ChangeExtension(file, suffisso)
        ris &= ext
        Return ris
    End Function
#Region " msStampaImpostaPagina_Click "
    ''' <summary>
    ''' Page and printer setup and the print commands act on the selected tab only, and do nothing
    ''' on the alarms, notes or log tabs.
    ''' </summary>
    Private Sub msStampaImpostaPagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaImpostaPagina.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl
        If tc Is Nothing Then Exit Sub
        tc.PageSetup()

    End Sub
#End Region

#Region " msStampaImpostaStampante_Click "
    Private Sub msStampaImpostaStampante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaImpostaStampante.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl()
        If tc Is Nothing Then Exit Sub
        tc.PrinterSetup()
    End Sub
#End Region

    Private Sub msStampaScalaRiempi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaScalaRiempi.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl()
        If tc Is Nothing Then Exit Sub
        ' Fill and ScaleToPageMaximum are the chart library's print scale modes;
        ' msStampaDefault_Click uses its default.
        tc.Print(C1.Win.C1Chart.PrintScaleEnum.Fill)
    End Sub

    Private Sub msStampaScalaMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaScalaMax.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl()
        If tc Is Nothing Then Exit Sub
        tc.Print(C1.Win.C1Chart.PrintScaleEnum.ScaleToPageMaximum)
    End Sub

    Private Sub msStampaDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStampaDefault.Click, tbStampa.Click
        Dim tc As TrendControl
        tc = Me.getTrendControl()
        If tc Is Nothing Then Exit Sub
        tc.Print()
    End Sub

#Region " GESTIONE MENU"
#Region "Menu: Strumenti"
    Private Sub msStrumentiOpzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStrumentiOpzioni.Click
        Dim f As New frmOpzioni
        f.ShowDialog()
        ' Chart colours are applied again to every trend tab however the options dialog was
        ' closed, so a change of colour reaches tabs that are already open.
        For i As Integer = 0 To Me.numeroTrendControl - 1
            With CType(Me.TabControl.TabPages(i).Controls(0), TrendControl)
                .ChartBackColor = Color.FromArgb(Setting.ChartBackColor)
                .ChartForeColor = Color.FromArgb(Setting.ChartForeColor)
            End With
        Next
    End Sub
#End Region

    '''<summary>
    ''' Tranquillo che forse sembra un warning però il texto è corretto
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer1Secondo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1Secondo.Tick
        slOra.Text = Now.ToLongTimeString
        slData.Text = Now.ToShortDateString
        If Setting.AutoUpdate AndAlso mDBopened Then
            ' With AutoUpdateSeconds = 5 the refresh runs on the sixth tick after a reset, since
            ' the test is "greater than".
            mAutoUpdateCounter += 1
            If mAutoUpdateCounter > Setting.AutoUpdateSeconds Then
                mAutoUpdateCounter = 0
                Me.aggiornaDati()
            End If
        Else
            ' The count restarts whenever auto-update is off or no database is open, so enabling
            ' it later waits a full period.
            mAutoUpdateCounter = 0
        End If
    End Sub

    Private Sub msStrumentiAutoUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msStrumentiAutoUpdate.Click
        Me.msStrumentiAutoUpdate.Checked = Not Me.msStrumentiAutoUpdate.Checked
        ' The menu check is toggled here and copied to Setting, which the timer reads on each
        ' tick.
        Setting.AutoUpdate = Me.msStrumentiAutoUpdate.Checked
    End Sub

    Private Sub msCancella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msCancella.Click
        Logger.Cancella()
    End Sub

    Private Function getTrendControl() As TrendControl
        ' The first control of the selected page decides: trend tabs return their control, the
        ' fixed tabs return Nothing.
        If TypeOf Me.TabControl.SelectedTab.Controls(0) Is TrendControl Then
            Return CType(Me.TabControl.SelectedTab.Controls(0), TrendControl)
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "Aggiunta Trend Viewer Page"

    ''' <summary>
    ''' Abilita o disabilita il menu a seconda della tab in cui ci troviamo. 
    ''' gli allarmi, le note e il log non possono avere la voce di menu Rimuovi TrendViewer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub msModifica_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msModifica.DropDownOpening
        'se il tab corrente è un tab trend Abilitiamo, altrimenti disabilitimo il menu
        Me.msModificaRimuoviTrendViewer.Enabled = TypeOf Me.TabControl.SelectedTab.Controls(0) Is TrendControl AndAlso Me.TabControl.TabPages.Count > 3
    End Sub

    Private Sub msModificaAggiungiTrendViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msModificaAggiungiTrendViewer.Click
        Me.addTabPage()
    End Sub

    Private Sub msModificaRimuoviTrendViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msModificaRimuoviTrendViewer.Click
        Dim st As TabPage = Me.TabControl.SelectedTab
        removeTabPage(st)
    End Sub

    ''' <summary>
    ''' Takes the page out of the tab control before disposing the trend control and the page.
    ''' </summary>
    Private Sub removeTabPage(ByVal tp As TabPage)
        Me.TabControl.TabPages.Remove(tp)
        tp.Controls(0).Dispose()
        tp.Dispose()
    End Sub

    Private Sub addTabPage()
        ' The current trend tab count is the insertion index, so the new page goes after the last
        ' trend tab and before the fixed tabs.
        Dim idx As Integer = Me.numeroTrendControl
        Dim tp As New TabPage
        ' Mono keeps the selected index, not the selected page, when a page is inserted at or before
        ' it: the page shown is selected again, so that selecting tp below hides it.
        Dim shown As TabPage = Me.TabControl.SelectedTab
        Me.TabControl.TabPages.Insert(idx, tp)
        Me.TabControl.SelectedTab = shown
        Dim tc As New TrendControl
        tp.Controls.Add(tc)
        tc.Dock = DockStyle.Fill
        tc.BackColor = Me.BackColor

        tc.ChartBackColor = Color.FromArgb(Setting.ChartBackColor)
        tc.ChartForeColor = Color.FromArgb(Setting.ChartForeColor)
        ' Numbered from the index: with two trend tabs the new one is "Trend Viewer 3".
        tc.txtNome.Text = "Trend Viewer " & idx + 1
        Me.TabControl.SelectedTab = tp

        ' A new tab shows the database already open, or none if mFile is Nothing.
        tc.File = mFile

    End Sub
#End Region

End Class
End Namespace
