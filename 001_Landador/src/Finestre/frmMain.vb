' Main window of the application: it edits a project made of connections and their devices, shows
' them in a tree and two grids, and hides to a notification-area icon instead of staying
' minimized. Toolbar buttons are routed to the matching menu items, so each command's logic lives
' in one menu handler. Opening and saving go through checkModificato, fileNuovo,
' leggiFileConfigurazione and fileSalva, which pick the binary project format or the INI format by
' the file name's last character. Every successful load or save clears the application's modified
' flag and moves the file to the top of the numbered recent-files submenu. Window bounds, splitter
' position and column widths are kept in fields so they can be saved and restored as
' ImpostazioniFinestra.
#Region "Option "
Option Explicit On
Option Strict On
#End Region

Imports System.ComponentModel

Imports C1.Win.C1FlexGrid
Imports Landador.Configurazione
Imports Landador.Driver
Imports Landador.Extensions
Imports Landador.WelroFen
Imports Landador.Risorse
Imports Landador.Risorse.TestiCommon

Namespace Finestre
Partial Friend Class frmMain
    Inherits Form
    Implements ILandadorFormMain

#Region "Fields"

    ''' <summary>
    ''' Holds NO_NAME until the project is loaded or saved under a real path; while it does,
    ''' fileSalva asks for a name first.
    ''' </summary>
    Private mNomeFile As String = NO_NAME
    Private mAppunti As New ArrayList
    Private mForCitect As String = String.Empty
    Private mImgVariableMap As New Hashtable
    Private mVariabili As New List(Of Variabile)

#Region "Variables"

#End Region

#Region "Properties"

    Private WithEvents mTimerChiusura As Timer

#End Region

#Region "Methods"


#Region "Form"

    ''' <summary>
    ''' Disposes the designer-created components only on explicit disposal, then lets the base form
    ''' release the window.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#End Region

#End Region


    Public Sub New(ma As LandadorApplication)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Stores the shared application object that every handler below uses for the project,
        ' settings, logger and modified flag.
        mLandadorApplication = ma

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()
    End Sub

    ''' <summary>
    ''' Exposes the embedded logger control through the main-form interface so other code can write
    ''' to it without knowing this form.
    ''' </summary>
    Public ReadOnly Property LogControl As ILogControl Implements ILandadorFormMain.LogControl
        Get
            Return ctlLogger
        End Get
    End Property

#Region "File Recenti"

    ''' <summary>
    ''' Builds a menu caption as a two-digit number, space, dash, space and the path; that prefix is
    ''' always five characters, which is why callers strip it with Substring(5).
    ''' </summary>
    Private Function getFileRecenteText(i As Integer, nomefile As String) As String
        Return i.ToString("00") + " - " + nomefile
    End Function

    ''' <summary>
    ''' The getter returns the stored paths with their five-character numbering prefix removed.
    ''' </summary>
    Public Property FileRecenti As List(Of String)
        Get
            Dim ris As New List(Of String)
            With msFileProgettiRecenti.DropDownItems
                For t As Integer = 0 To .Count - 1
                    ris.Add(.Item(t).Text.Substring(5))
                Next
            End With
            Return ris
        End Get
        Set(value As List(Of String))
            ' Counts only accepted entries, so the numbering stays consecutive when paths are
            ' skipped.
            Dim tot As Integer = 0
            With msFileProgettiRecenti.DropDownItems
                For t As Integer = 0 To value.Count - 1
                    Dim temp As String = value(t).ToString
                    ' Empty paths and files that no longer exist are dropped. For example, [a,
                    ' missing, b] yields "01 - a" and "02 - b".
                    If temp.Length > 0 AndAlso IO.File.Exists(temp) Then
                        Dim menuitem As New ToolStripMenuItem
                        menuitem.Text = getFileRecenteText(tot + 1, temp)
                        ' The shared delegate instance is attached so that RemoveHandler in
                        ' aggiornaFileRecenti can detach it later.
                        AddHandler menuitem.Click, mEventHandlerFileRecenti
                        .Insert(tot, menuitem)
                        tot += 1
                    End If
                Next
            End With
        End Set
    End Property

    ''' <summary>
    ''' Inserimento File Recente
    ''' </summary>
    Private Sub aggiornaFileRecenti(nomeFile As String)
        Dim root As ToolStripItemCollection = msFileProgettiRecenti.DropDownItems
        Dim menuitem As New ToolStripMenuItem()
        menuitem.Text = getFileRecenteText(1, nomeFile)
        AddHandler menuitem.Click, mEventHandlerFileRecenti
        root.Insert(0, menuitem)
        For i As Integer = 1 To root.Count - 1
            ' After the insert, the old entry at index i-1 has moved to i but still carries the
            ' number i, so comparing with getFileRecenteText(i, nomeFile) finds the duplicate.
            ' Example: ["01 - a", "02 - b"] and opening b gives ["01 - b", "01 - a", "02 - b"],
            ' and index 2 matches and is removed.
            If root.Item(i).Text = getFileRecenteText(i, nomeFile) Then
                RemoveHandler root.Item(i).Click, mEventHandlerFileRecenti
                root.RemoveAt(i)
                Exit For
            End If
        Next
        ' Renumbers every entry after the first to its position plus one, so the list above
        ' becomes "01 - b", "02 - a".
        For i As Integer = 1 To root.Count - 1
            root.Item(i).Text = getFileRecenteText(i + 1, root.Item(i).Text.Substring(5))
        Next
        ' Only one entry was added, so at most one surplus item can exist, and it sits at index
        ' MAX_FILE_RECENTI.
        If root.Count = MAX_FILE_RECENTI + 1 Then
            RemoveHandler root.Item(MAX_FILE_RECENTI).Click, mEventHandlerFileRecenti
            root.RemoveAt(MAX_FILE_RECENTI)
        End If
    End Sub
    ''' <summary>
    ''' A single shared delegate is needed because RemoveHandler only detaches the same delegate
    ''' that AddHandler attached. As a field initializer, it is set before the constructor body
    ''' runs.
    ''' </summary>
    Private mEventHandlerFileRecenti As New EventHandler(AddressOf msFileRecentiClick)

    ''' <summary>
    ''' Opens the path held in the clicked item's caption, after the numbering prefix is stripped.
    ''' </summary>
    Private Sub msFileRecentiClick(sender As Object, e As EventArgs)
        fileApri(CType(sender, ToolStripMenuItem).Text.Substring(5))
    End Sub

#End Region

    ''' <summary>
    ''' The getter reports the last normal-state bounds kept in mLeft2, mTop2, mWidth2 and mHeight2
    ''' rather than the current bounds, so a maximized window still saves its restore size.
    ''' </summary>
    Public Property Impostazioni As ImpostazioniFinestra
        Get
            Dim ris As New ImpostazioniFinestra()
            With ris
                .WindowState = Me.WindowState
                .Left = mLeft2
                .Top = mTop2
                .Width = mWidth2
                .Height = mHeight2
                .PosSplitter = Me.Splitter.SplitPosition
                .LogColumnsWidths.Clear()
                .LogColumnsWidths.AddRange(mLandadorApplication.Logger.LogControl.ColumnsWidth)
                .VarColumnsWidths.Clear()
                For i As Integer = 0 To Me.grdVariabili.Cols.Count - 1
                    .VarColumnsWidths.Add(Me.grdVariabili.Cols(i).Width)
                Next
            End With
            Return ris
        End Get
        Set(value As ImpostazioniFinestra)
            With value
                ' Bounds are applied before WindowState, so a maximized window still gets the
                ' saved normal size to restore to.
                Me.SetBounds(.Left, .Top, .Width, .Height)
                Me.WindowState = .WindowState
                Me.Splitter.SplitPosition = .PosSplitter
                mLandadorApplication.Logger.LogControl.ColumnsWidth = .LogColumnsWidths
                ' Copies only as many widths as both the grid and the saved list have, so a saved
                ' list longer or shorter than the current columns is tolerated.
                For i As Integer = 0 To Math.Min(Me.grdVariabili.Cols.Count, .VarColumnsWidths.Count) - 1
                    Me.grdVariabili.Cols(i).Width = .VarColumnsWidths(i)
                Next
            End With
        End Set
    End Property

    ''' <summary>
    ''' Makes the saved window settings load only on the first time the window is shown from the
    ''' tray icon.
    ''' </summary>
    Private mSettingsReaded As Boolean = False
    ''' <summary>
    ''' Remembers the last state other than minimized, which NI_DoubleClick restores when the window
    ''' is reopened.
    ''' </summary>
    Private mStatoFinestra As FormWindowState = FormWindowState.Normal
    Private mIsColumnResizing As Boolean = False
    Private mUpdateVar As Boolean = False

    ''' <summary>
    ''' Runs on both resize and move, updating the normal-state bounds only while the window is in
    ''' Normal state.
    ''' </summary>
    Private Sub dimensioni_Resize(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move
        If WindowState = FormWindowState.Normal Then
            ' Positions equal to -32000 are not stored as bounds.
            If Left <> -32000 Then mLeft2 = Left
            If Top <> -32000 Then mTop2 = Top
            mWidth2 = Width
            mHeight2 = Height
        End If

        ' Minimizing hides the form, so it is reached again only through the notification icon.
        ' The minimized state is never stored in mStatoFinestra.
        If WindowState = FormWindowState.Minimized Then
            Me.Hide()
        Else
            mStatoFinestra = WindowState
        End If
    End Sub

    Private Sub cmNiNascondi_Click(sender As Object, e As EventArgs) Handles cmNiNascondi.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shows only the tray menu item that fits the current visibility, Hide or Show.
    ''' </summary>
    Private Sub cmNI_Opening(sender As Object, e As CancelEventArgs) Handles cmNI.Opening
        cmNiNascondi.Visible = Me.Visible
        cmNiVisualizza.Visible = Not Me.Visible
    End Sub

    Private Sub NI_DoubleClick(sender As Object, e As EventArgs) Handles NI.DoubleClick, cmNiVisualizza.Click
        ' Settings are applied once. Any failure while applying them is ignored, and the window is
        ' then shown with whatever bounds it already has.
        If Not mSettingsReaded Then
            mSettingsReaded = True
            Try
                If mLandadorApplication.Setting.SettingsFinestra IsNot Nothing Then
                    Impostazioni = mLandadorApplication.Setting.SettingsFinestra
                    mStatoFinestra = mLandadorApplication.Setting.SettingsFinestra.WindowState
                Else
                    StartPosition = FormStartPosition.WindowsDefaultLocation
                    WindowState = FormWindowState.Normal
                    mStatoFinestra = FormWindowState.Normal
                End If
            Catch ex As Exception
            End Try
        End If
        Me.Show()
        ' The state is set after Show, so a hidden window returns to its remembered state,
        ' Maximized or Normal.
        WindowState = mStatoFinestra
    End Sub

    ''' <summary>
    ''' When the reduced-tools option is checked, the window hides as soon as it first appears,
    ''' leaving only the tray icon.
    ''' </summary>
    Private Sub frm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If msStrumentiRidotto.Checked Then
            Hide()
        End If
    End Sub

    ''' <summary>
    ''' Each toolbar button triggers the matching menu item's Click, so the toolbar and the menu
    ''' always run the same code.
    ''' </summary>
    Private Sub ts_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ts.ItemClicked
        If e.ClickedItem Is tsNuovo Then
            msFileNuovo.PerformClick()
        End If
        If e.ClickedItem Is tsApri Then
            msFileApri.PerformClick()
        End If
        If e.ClickedItem Is tsSalva Then
            msFileSalva.PerformClick()
        End If
        If e.ClickedItem Is tsConnessione Then
            msAddConnessione.PerformClick()
        End If
        If e.ClickedItem Is tsDispositivo Then
            msAddDispositivo.PerformClick()
        End If
        If e.ClickedItem Is tsElimina Then
            msEditElimina.PerformClick()
        End If
        If e.ClickedItem Is tsProperty Then
            msEditProprietà.PerformClick()
        End If
        If e.ClickedItem Is tsStart Then
            msStart.PerformClick()
        End If
        If e.ClickedItem Is tsStop Then
            msStop.PerformClick()
        End If
        If e.ClickedItem Is tsEsci Then
            msFileEsci.PerformClick()
        End If
        If e.ClickedItem Is tsHelp Then
            msAiutoGuida.PerformClick()
        End If
    End Sub

    Private Sub msAddConnessione_Click(sender As Object, e As EventArgs) Handles msAddConnessione.Click
        Dim f As New frmConnessioni(mLandadorApplication)
        f.ShowDialog(Me)
    End Sub

    Private Sub msAddDispositivo_Click(sender As Object, e As EventArgs) Handles msAddDispositivo.Click
        ' With a device selected, its parent connection node is used, so devices can be added from
        ' either level of the tree.
        If IsNodoConnessione(TV.SelectedNode) Then
            Dim f As New frmDispositivi(mLandadorApplication, CType(TV.SelectedNode, Finestre.NodoConnessione))
            f.ShowDialog(Me)
            f.Dispose()
        ElseIf IsNodoDispositivo(TV.SelectedNode) Then
            Dim f As New frmDispositivi(mLandadorApplication, CType(TV.SelectedNode.Parent, Finestre.NodoConnessione))
            f.ShowDialog(Me)
            f.Dispose()
        Else
            ' With no valid node, an error is shown and the tree is not refreshed.
            MsgBox(Risorse.TestiCommon.mnuAddDispositivo_Click, MsgBoxStyle.Critical)
            Exit Sub
        End If
        updateTV()
    End Sub

    ''' <summary>
    ''' Same node resolution as msAddDispositivo_Click, but the wizard receives the Connessione
    ''' object itself, not the tree node.
    ''' </summary>
    Private Sub msAddDispositiviWiz_Click(sender As Object, e As EventArgs) Handles msAddDispositiviWiz.Click
        If IsNodoConnessione(TV.SelectedNode) Then
            Dim f As New frmAggiungiDispositivi(mLandadorApplication, CType(TV.SelectedNode, NodoConnessione).Connessione)
            f.ShowDialog(Me)
            f.Dispose()
        ElseIf IsNodoDispositivo(TV.SelectedNode) Then
            Dim f As New frmAggiungiDispositivi(mLandadorApplication, CType(TV.SelectedNode.Parent, NodoConnessione).Connessione)
            f.ShowDialog(Me)
            f.Dispose()
        Else
            MsgBox(Risorse.TestiCommon.mnuAddDispositivo_Click, MsgBoxStyle.Critical)
            Exit Sub
        End If
        updateTV()
    End Sub

    Private Sub msAiutoGuida_Click(sender As Object, e As EventArgs) Handles msAiutoGuida.Click
        mLandadorApplication.HTMLHelp.VisualizzaTopic("", Nothing)
    End Sub

    Private Sub msAiutoAbout_Click(sender As Object, e As EventArgs) Handles msAiutoAbout.Click

        ' The about dialog is modal and disposed once it closes.
        Dim aboutForm As New frmAbout

        With aboutForm
            .LogoImage = AssemblyVersion.LogoAbout
            .Web = "http://www.vendor.example"
            .Email = "info@vendor.example"
            .ApplicationName = App.Descrizione
            .Version = App.VersioneConRevisione
            .Company = Configurazione.App.Azienda
            .Copyright = Configurazione.App.Copyright
            .ByLandador = False
            .ShowDialog(Me)
        End With
        aboutForm.Dispose()


    End Sub

    Private Sub msAiutoRegistrazione_Click(sender As Object, e As EventArgs) Handles msAiutoRegistrazione.Click
        mLandadorApplication.License.ShowLicenceForm(Me)
    End Sub

    Private Sub msFileEsci_Click(sender As Object, e As EventArgs) Handles msFileEsci.Click, cmNiEsci.Click
        Me.Close()
    End Sub

    Private Sub msFileSalva_Click(sender As Object, e As EventArgs) Handles msFileSalva.Click
        fileSalva()
    End Sub

    Private Sub msFileSalvaConNome_Click(sender As Object, e As EventArgs) Handles msFileSalvaConNome.Click
        fileSalvaConNome()
    End Sub

    Private Sub msFileApri_Click(sender As Object, e As EventArgs) Handles msFileApri.Click
        Dim openDlg As New OpenFileDialog
        With openDlg
            ' The filter's first entry, selected by the 1-based FilterIndex, is the .mosX format.
            .Filter = getExtensionFilter
            .Multiselect = False
            .FilterIndex = 1
            .RestoreDirectory = True
            If openDlg.ShowDialog() = DialogResult.OK Then
                fileApri(openDlg.FileName)
            End If
        End With

    End Sub

    Private Sub msFileNuovo_Click(sender As Object, e As EventArgs) Handles msFileNuovo.Click
        fileNuovo()
    End Sub

    Private Function getExtensionFilter() As String
        Return "File mosX (*.mosX)|*.mosX|File MOS (*.mos)|*.mos"
    End Function

    ''' <summary>
    ''' mNomeFile takes the chosen path before the write, even if the write then fails. Cancelling
    ''' the dialog returns False, which stops checkModificato callers.
    ''' </summary>
    Private Function fileSalvaConNome() As Boolean
        Dim saveDlg As New SaveFileDialog
        With saveDlg
            .Filter = getExtensionFilter
            .FilterIndex = 1
            .RestoreDirectory = True
            If saveDlg.ShowDialog() = DialogResult.OK Then
                mNomeFile = saveDlg.FileName
                Return fileSalva(mNomeFile)
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Asks for a name the first time, then reuses the current path.
    ''' </summary>
    Private Function fileSalva() As Boolean
        If mNomeFile = NO_NAME Then
            Return fileSalvaConNome()
        Else
            Return fileSalva(mNomeFile)
        End If
    End Function

    Private Function fileSalva(file As String) As Boolean
        Try
            ' The check is case-sensitive. ".mosX" goes to the project's own Save, and any other
            ' name, such as ".mos", goes to the INI writer.
            If file.EndsWith("X") Then
                mLandadorApplication.Progetto.Save(file)
            Else
                scriviFileConfigurazione(file)
            End If
            ' The modified flag is cleared and the recent list updated only when the write did not
            ' throw.
            mLandadorApplication.Modificato = False
            aggiornaFileRecenti(file)
        Catch ex As Exception
            mLandadorApplication.Logger.WriteException(ex.ToString, True)
            MessageBox.Show(Risorse.TestiCommon.ErrorWriteFile, "OPC Server CALVEREN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Resaves under the current path only when a name exists and there are no unsaved edits. In
    ''' every other case it returns the Boolean default, False.
    ''' </summary>
    Friend Function FileSalvaStatoDispositivi() As Boolean
        If (mNomeFile <> NO_NAME) AndAlso Not mLandadorApplication.Modificato Then
            Return fileSalva(mNomeFile)
        End If
    End Function

    ''' <summary>
    ''' Does nothing if the user cancels the unsaved-changes prompt. Otherwise it disposes the old
    ''' project and starts an empty one that takes its date-time format index from the application
    ''' settings.
    ''' </summary>
    Private Sub fileNuovo()
        With mLandadorApplication
            If checkModificato() Then
                .Progetto.Dispose()
                mNomeFile = NO_NAME
                TV.Nodes.Clear()
                AggiornaGrids()
                .Progetto = New Project()
                .Progetto.OpzioniProgetto.DateTimeFormat.Index = .Setting.DateTimeFormat.Index
                .Modificato = False
                updateTV()
            End If
        End With
    End Sub

    Private Sub fileApri(f As String)
        ' The prompt is shown once here, then the flag is cleared, so the nested fileNuovo call
        ' does not ask again.
        If checkModificato() Then
            mLandadorApplication.Modificato = False
            Cursor.Current = Cursors.WaitCursor
            fileNuovo()
            ' A failed or refused load is followed by a second fileNuovo, which discards any
            ' connections already added from the partly read file.
            If Not leggiFileConfigurazione(f) Then
                mLandadorApplication.Modificato = False
                fileNuovo()
            End If
            updateTV()
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may discard the current project: No discards, Yes proceeds only
    ''' if the save succeeds, and Cancel aborts.
    ''' </summary>
    Private Function checkModificato() As Boolean
        If mLandadorApplication.Modificato Then
            Select Case MsgBox(strModifiche, MsgBoxStyle.Information Or MsgBoxStyle.YesNoCancel, strModifiche2)
                Case MsgBoxResult.Yes
                    Return fileSalva()
                Case MsgBoxResult.Cancel
                    Return False
                Case Else
                    Return True
            End Select
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns False after showing a message on any failure. The INI branch adds into the current
    ''' Progetto, so it relies on fileApri having created an empty project first.
    ''' </summary>
    Private Function leggiFileConfigurazione(file As String) As Boolean
        With mLandadorApplication
            Try
                If file.EndsWith("X") Then
                    .Progetto = Project.Restore(file)
                Else
                    Dim ini As New INI
                    With ini
                        .File = file
                        .LoadFile()
                        .Sezione = "General"

                        Dim sNomeApp As String = .LeggiChiave("AppName", "")
                        Dim sVersApp As String = .LeggiChiave("Version", "")

                        ' Both keys must be present. A missing one throws and ends in the common
                        ' error message.
                        If sNomeApp = String.Empty OrElse sVersApp = String.Empty Then
                            Throw New Exception(ErrorReadFile)
                        Else
                            Dim maggiore As Integer
                            Dim minore As Integer
                            Try
                                ' The version must have at least two dot-separated integer parts.
                                ' "3" alone fails at index 1 and is reported as a read error.
                                maggiore = CInt(sVersApp.Split("."c)(0))
                                minore = CInt(sVersApp.Split("."c)(1))
                            Catch ex As Exception
                                Throw New Exception(ErrorReadFile)
                            End Try
                            If sNomeApp = Configurazione.App.Nome OrElse sNomeApp = Configurazione.App.Assembly Then
                                ' Versions are compared as 1000 * major + minor. For example, a
                                ' file at 2.5 gives 2005, which is above 2003 for version 2.3, so
                                ' the file is refused with a message and no exception.
                                If 1000 * maggiore + minore > 1000 * Configurazione.App.VersioneMaggiore + Configurazione.App.VersioneMinore Then
                                    MsgBox(ConfNuova.FormatWith(file, sNomeApp), , "OPC Server CALVEREN")
                                    Return False
                                End If
                            Else
                                Throw New Exception(ErrorReadFile)
                            End If
                        End If
                        Dim t As Integer
                        Dim i As Integer
                        Dim conn As Connessione
                        Dim disp As Dispositivo
                        ' Each connection t is read from the INI and added before its devices. The
                        ' device count comes from whatever section ini is on after
                        ' Connessione.ReadFromIni.
                        For t = 0 To .LeggiChiave("NumConn", 0) - 1
                            conn = Connessione.ReadFromIni(ini, t)
                            mLandadorApplication.Progetto.Connessioni.Add(conn)
                            For i = 0 To ini.LeggiChiave("NumDisp", 0) - 1
                                disp = Driver.Dispositivo.ReadFromIni(ini, t, i)
                                conn.Dispositivi.Add(disp)
                            Next
                        Next
                    End With
                End If
                ' Reached only after a complete read in either format. The path, flag, recent
                ' list, OPC server rate and date-time format are then all synchronised to the
                ' loaded project.
                mNomeFile = file
                .Modificato = False
                aggiornaFileRecenti(file)
                .ServerOPC.ServerRate = .Progetto.OpzioniProgetto.OPCServerRate
                updateDateTimeFormat()
                Return True
            Catch ex As Exception
                mLandadorApplication.Logger.WriteError(ex.ToString, True)
                MessageBox.Show(ErrorReadFile, "OPC Server CALVEREN", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End With

    End Function

    ''' <summary>
    ''' Writes the INI format: it clears the file, writes the General keys that
    ''' leggiFileConfigurazione checks, then has each connection write itself under its index.
    ''' </summary>
    Private Sub scriviFileConfigurazione(file As String)

        Dim ini As New INI
        Try
            With ini
                .File = file
                .CancellaTutto()
                .Sezione = "General"
                .ScriviChiave("Version", App.Versione)
                .ScriviChiave("AppName", App.Nome)
                .ScriviChiave("NumConn", mLandadorApplication.Progetto.Connessioni.Count)
                Dim t As Integer
                For t = 0 To mLandadorApplication.Progetto.Connessioni.Count - 1
                    mLandadorApplication.Progetto.Connessioni.Item(t).WriteToIni(ini, t)
                Next
                .SaveFile()
            End With

            ' fileSalva repeats these two steps after this returns. The second aggiornaFileRecenti
            ' finds the path already at the top and removes the older copy, so the list does not
            ' change.
            mLandadorApplication.Modificato = False
            aggiornaFileRecenti(file)

        Catch ex As Exception
            ' The caller logs the error and reports it to the user.
            Throw
        End Try
    End Sub

#Region "TreeView"

    ''' <summary>
    ''' Uses an exact type comparison, so a subclass of NodoConnessione would not match.
    ''' </summary>
    Public Function IsNodoConnessione(n As TreeNode) As Boolean
        Return (n IsNot Nothing) AndAlso n.GetType Is GetType(NodoConnessione)
    End Function

    Public Function IsNodoDispositivo(n As TreeNode) As Boolean
        Return (n IsNot Nothing) AndAlso n.GetType Is GetType(NodoDispositivo)
    End Function

    ''' <summary>
    ''' Looks the connection up among the root nodes by key, so the node's key must equal the
    ''' connection's Name. It returns Nothing when there is no such node.
    ''' </summary>
    Public Function GetNodoConnessione(conn As Connessione) As NodoConnessione
        Dim c As TreeNode = TV.Nodes.Item(conn.Name)
        If c Is Nothing Then
            Return Nothing
        Else
            Return CType(c, NodoConnessione)
        End If
    End Function

    ''' <summary>
    ''' Two-level key lookup: the connection node by the connection's Name, then the child by the
    ''' device's Name. It returns Nothing if either level is missing or the device has no
    ''' connection.
    ''' </summary>
    Public Function GetNodoDispositivo(disp As Dispositivo) As NodoDispositivo
        If disp.Connessione IsNot Nothing Then
            Dim c As TreeNode = TV.Nodes.Item(disp.Connessione.Name)
            If c IsNot Nothing Then
                c = c.Nodes.Item(disp.Name)
                If c IsNot Nothing Then
                    Return CType(c, NodoDispositivo)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Focus in the tree takes priority over the grids. Any selected node that is not a connection
    ''' counts as a device.
    ''' </summary>
    Private Function getSelectedControl() As SelectedControl
        If TV.ContainsFocus Then
            If TV.SelectedNode Is Nothing Then
                Return SelectedControl.None
            ElseIf IsNodoConnessione(TV.SelectedNode) Then
                Return SelectedControl.TV_Connection
            Else
                Return SelectedControl.TV_Device
            End If
        Else
            If Me.ActiveControl Is grdVariabili Then
                Return SelectedControl.DeviceVar
            ElseIf Me.ActiveControl Is grdDisp Then
                Return SelectedControl.ConnDevice
            Else
                Return SelectedControl.None
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Returns the variables bound to the contiguous selected rows, or an empty array when the
    ''' selection is not valid.
    ''' </summary>
    Public ReadOnly Property SelectedVars As Variabile()
        Get
            Dim ris() As Variabile = {}

            With grdVariabili.Selection
                If .IsValid Then
                    ' ReDim takes the upper bound, so the length is BottomRow - TopRow + 1. For
                    ' example, rows 3 to 5 give three elements.
                    ReDim ris(.BottomRow - .TopRow)
                    For i As Integer = 0 To ris.Length - 1
                        ris(i) = CType(grdVariabili.Rows(.TopRow + i).DataSource, Variabile)
                    Next
                End If
            End With
            Return ris
        End Get
    End Property

    ''' <summary>
    ''' Same scheme as SelectedVars, applied to the devices grid and its Dispositivo data sources.
    ''' </summary>
    Public ReadOnly Property SelectedDisp As Dispositivo()
        Get
            With grdDisp.Selection
                Dim ris() As Dispositivo = {}
                If .IsValid Then
                    ReDim ris(.BottomRow - .TopRow)
                    For i As Integer = 0 To ris.Length - 1
                        ris(i) = CType(grdDisp.Rows(.TopRow + i).DataSource, Dispositivo)
                    Next
                End If
                Return ris
            End With
        End Get
    End Property

End Class
End Namespace
