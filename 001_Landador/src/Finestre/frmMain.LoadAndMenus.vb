' Sets up the main window of the OPC driver application, handles its shutdown, keeps its menus in
' step with the driver state and the focused control, switches the interface language, and defines
' the tree node that tracks a single device. On load, the form builds its menus and grids,
' restores the saved settings, starts the OPC server and tags, and then opens the last project or
' a new one. On close, it saves the settings and then either exits or, while clients are still
' connected, asks them to disconnect and lets a one-shot timer decide later. The edit menus,
' toolbar buttons and their context-menu twins are recalculated from one shared running flag and
' from the control that has focus. Each device node listens to its device's events and passes them
' on to the main form.
Option Strict On
Option Explicit On

Imports System.Threading
Imports System.Configuration.Install
Imports System.Globalization

Imports Landador.Driver
Imports Landador.Driver.Dispositivo
Imports Landador.Configurazione.App
Imports Landador.Configurazione.App.OPCServers
Imports Landador.Finestre
Imports Landador.modMain.LandadorApplication
Imports Landador.CommonEnums
Imports Landador.ClientOPC.modCostantiOPC
Imports Landador.Utils.StringUtils
Imports Landador.Testi.TestiCostantiEspressioni
Imports Landador.Testi.TestiApp

Namespace Finestre
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ILandadorFormMain 'OK


#Region " Costanti / Variabili "
    ''' <summary>
    ''' The values count up from zero, so the TB entries sit at fixed positions between the groups:
    ''' TB1 is 3, TB2 is 6, TB3 is 12 and TB4 is 15, and Guida is 17.
    ''' </summary>
    Private Enum PulsTB 'OK
        Nuovo
        Apri
        Salva
        TB1
        Connessione
        Dispositivo
        TB2
        Taglia
        Copia
        Incolla
        Elimina
        Proprietà
        TB3
        Connetti
        Disconnetti
        TB4
        Esci
        Guida
    End Enum
    ''' <summary>
    ''' None is 0, so a field of this type starts out as None until it is assigned.
    ''' </summary>
    Private Enum SelectedControl 'OK
        None
        TV_Connection
        TV_Device
        DeviceVar
        ConnDevice
    End Enum
    ''' <summary>
    ''' The order matches the column indices captioned in setGridCaptionName, from Status at 0 to
    ''' Description at 9. Because of this, the columns hidden in init by index (1 and 4) are
    ''' Dispositivo and NuovoValore.
    ''' </summary>
    Private Enum grdVariabiliCols
        Status
        Dispositivo
        Name
        Valore
        NuovoValore
        LastReadTime
        TipoDati
        Attivo
        Sottoscritta
        Description
    End Enum
#End Region

#Region " InterfaceLandadorMain "
    ''' <summary>
    ''' Copies the project's date and time format into the logger, using the millisecond variant,
    ''' and stores its index in the settings so that the Save call at closing keeps it.
    ''' </summary>
    Private Sub UpdateDateTimeFormat() Implements ILandadorFormMain.UpdateDateTimeFormat 'OK
        With mLandadorApplication
            .Logger.DateTimeFormat = .Progetto.OpzioniProgetto.DateTimeFormat.DateTimeMs
            .Setting.DateTimeFormat.Index = .Progetto.OpzioniProgetto.DateTimeFormat.Index
        End With
    End Sub
#End Region

#Region " Eventi"

#Region " Form"
    ''' <summary>
    ''' loadMenuIcons runs first and without update, so the context-menu click handlers are attached
    ''' exactly once. The later refreshes from setLanguage only rewrite their texts.
    ''' </summary>
    Private Sub frm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load 'OK
        loadMenuIcons()
        init()
        rendering()
        '----------------------------------------------------------------------------
        'Carico Impostazioni
        FileRecenti = mLandadorApplication.Setting.FileRecenti
        With mLandadorApplication.Setting
            msStrumentiAvvio.Checked = .Avviato
            msStrumentiExitWithNoClient.Checked = .ExitWithNoClient

            ' If the last project should be loaded but the recent-file list is empty, both startup
            ' flags are cleared. As a result, no empty name is opened and the window is not
            ' started hidden.
            If .CaricaUltimaConf Then
                If .FileRecenti.Count > 0 Then
                    mNomeFile = .FileRecenti(0).ToString
                Else
                    .CaricaUltimaConf = False
                    .AvviaRidotto = False
                End If
            End If

            msStrumentiUltimoProgetto.Checked = .CaricaUltimaConf
            msStrumentiRidotto.Checked = .AvviaRidotto
            msStrumentiSimulation.Checked = .Simulation
        End With

        '----------------------------------------------------------------------------
        'Inizializzo serverOPC
        With mLandadorApplication
            ' The third argument is True only when the license check has not passed.
            .ServerOPC.Initialize(500, .Logger, Not .License.LicenzaOK)
            .InitTags()
            '----------------------------------------------------------------------------
        End With

        ' A reduced start parks the window at -32000,-32000. mSettingsReaded stays False on this
        ' path, so frm_Closing will not store that off-screen position as the window settings.
        If mLandadorApplication.Setting.AvviaRidotto Then
            Left = -32000
            Top = -32000
            WindowState = FormWindowState.Normal
        Else
            mSettingsReaded = True
            ' If applying the stored window settings throws, the form simply keeps its designer
            ' position and size.
            Try
                If mLandadorApplication.Setting.SettingsFinestra IsNot Nothing Then
                    Me.Impostazioni = mLandadorApplication.Setting.SettingsFinestra
                Else
                    StartPosition = FormStartPosition.WindowsDefaultLocation
                    WindowState = FormWindowState.Normal
                End If
            Catch ex As Exception
                'non imposto la finestra sui valori recuperati dal file
            End Try
        End If
        '----------------------------------------------------------------------------------------
        'Gestione Caricamento ultimo progetto o nuovo progetto
        '----------------------------------------------------------------------------------------
        If msStrumentiUltimoProgetto.Checked Then
            FileApri(mNomeFile)
        Else
            FileNuovo()
        End If

        ' Automatic start needs a loaded project as well, so it is skipped whenever a new empty
        ' project was created. PerformClick runs the same handler as the Start menu.
        If msStrumentiAvvio.Checked AndAlso msStrumentiUltimoProgetto.Checked Then
            msStart.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' The settings are saved before deciding whether to exit, so they are written even when the
    ''' close is deferred. If the driver was running but no client is connected, the driver is
    ''' stopped, the close is not cancelled, and the form closes without the Application.Exit path.
    ''' </summary>
    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing 'OK
        ' Application.Exit below raises Closing again under Mono; that second call lets it close.
        If mExiting Then Exit Sub
        If Not checkModificato() Then
            e.Cancel = True
            'annullo la chiusura
            Exit Sub
        End If

        With mLandadorApplication.Setting
            .SettingsLog = mLandadorApplication.Logger.Impostazioni
            If mSettingsReaded Then
                .SettingsFinestra = Me.Impostazioni
            End If
            .FileRecenti = Me.FileRecenti
            .Avviato = msStrumentiAvvio.Checked
            .CaricaUltimaConf = msStrumentiUltimoProgetto.Checked
            .AvviaRidotto = msStrumentiRidotto.Checked
            .Simulation = msStrumentiSimulation.Checked

            .Save(mLandadorApplication.FileImpostazioni)
        End With

        With mLandadorApplication
            Dim connectedClient As Integer = 0
            connectedClient = .ServerOPC.ClientConnections
            If connectedClient = 0 AndAlso Not .DriverAvviato Then
                mExiting = True
                Application.Exit()
            Else
                If .DriverAvviato Then msStop.PerformClick()
                If connectedClient > 0 Then
                    ' Any earlier timer is stopped and disposed before it is replaced, so repeated
                    ' close attempts never leave more than one countdown running.
                    If mTimerChiusura IsNot Nothing Then
                        mTimerChiusura.Stop()
                        mTimerChiusura.Dispose()
                    End If
                    mTimerChiusura = New Windows.Forms.Timer
                    mTimerChiusura.Interval = IntervalTimerChiusura
                    ' Chiusura marks a pending shutdown. TimerChiusura_Tick reads it when the
                    ' interval has passed.
                    .Chiusura = True
                    .Logger.WriteInfo(Risorse.TestiCommon.OPC_RequestDisconnect, True)
                    .ServerOPC.RequestDisconnect()
                    ' This close is cancelled. Exiting is left to TimerChiusura_Tick after the
                    ' clients have had IntervalTimerChiusura milliseconds to disconnect.
                    e.Cancel = True
                    mTimerChiusura.Start()
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' The timer acts once, because it stops itself first. If a shutdown is pending and the project
    ''' does not allow closing with connected clients, the user is asked. Yes exits, while No clears
    ''' Chiusura and the application keeps running. In every other case it exits directly.
    ''' </summary>
    Private Sub TimerChiusura_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimerChiusura.Tick
        mTimerChiusura.Stop()
        With mLandadorApplication
            If .Chiusura AndAlso Not .Progetto.OpzioniProgetto.CloseWithClientConnected Then
                If MessageBox.Show(Me, Risorse.TestiCommon.strOPC1, Risorse.TestiCommon.strOPCServer3, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                    mExiting = True
                    Application.Exit()
                End If
                .Chiusura = False
            Else
                mExiting = True
                Application.Exit()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The first call copies the text, image and click handler of each main-menu item onto its
    ''' context-menu twin, so both run the same code. With update set to True, only four texts are
    ''' refreshed and the method returns before any AddHandler, because adding the handlers again
    ''' would run each handler twice per click.
    ''' </summary>
    Private Sub loadMenuIcons(Optional ByVal update As Boolean = False)
        TV.ImageKey = "Disconnesso"
        If update Then
            cmElimina.Text = msEditElimina.Text
            cmProprietà.Text = msEditProprietà.Text
            cmConnessione.Text = msAddConnessione.Text
            cmDispositivo.Text = msAddDispositivo.Text
            Return
        Else
            TV.ImageList = MyImageList1.ImageList
            With cmTaglia
                .Text = msEditTaglia.Text
                .Image = msEditTaglia.Image
                AddHandler .Click, AddressOf msEditTaglia_Click
            End With
            With cmCopia
                .Text = msEditCopia.Text
                .Image = msEditCopia.Image
                AddHandler .Click, AddressOf msEditCopia_Click
            End With
            With cmIncolla
                .Text = msEditIncolla.Text
                .Image = msEditIncolla.Image
                AddHandler .Click, AddressOf msEditIncolla_Click
            End With
            With cmElimina
                .Text = msEditElimina.Text
                .Image = msEditElimina.Image
                AddHandler .Click, AddressOf msEditElimina_Click
            End With
            With cmProprietà
                .Text = msEditProprietà.Text
                .Image = msEditProprietà.Image
                AddHandler .Click, AddressOf msEditProprietà_Click
            End With
            With cmConnessione
                .Text = msAddConnessione.Text
                .Image = msAddConnessione.Image
                AddHandler .Click, AddressOf msAddConnessione_Click
            End With
            With cmDispositivo
                .Text = msAddDispositivo.Text
                .Image = msAddDispositivo.Image
                AddHandler .Click, AddressOf msAddDispositivo_Click
            End With
        End If
    End Sub
    ''' <summary>
    ''' Installs the shared toolstrip renderer and derives the window colors from it. The DirectCast
    ''' relies on the renderer just installed being an Office2007Renderer; any other type would
    ''' throw InvalidCastException. setLanguage calls this again, so it must stay repeatable.
    ''' </summary>
    Private Sub rendering()
        Landador.Controlli.Renderer.Utils.SetManagerRenderer(Landador.Controlli.Renderer.Utils.RendererType.office2007)
        Dim r As Landador.Controlli.Renderer.Office2007Renderer = DirectCast(ToolStripManager.Renderer, Landador.Controlli.Renderer.Office2007Renderer)
        ' ss gets its own renderer instance with AlterColor turned off, and the three labels take
        ' that instance's OverrideColor as their text color.
        Dim SsRenderer As New Landador.Controlli.Renderer.Office2007Renderer
        SsRenderer.AlterColor = False
        ss.Renderer = SsRenderer
        slOra.ForeColor = SsRenderer.OverrideColor
        slData.ForeColor = SsRenderer.OverrideColor
        slVer.ForeColor = SsRenderer.OverrideColor

        Dim bgColor As System.Drawing.Color = r.Toolstrip.BackgroundTop
        Dim c1 As System.Drawing.Color = Landador.Controlli.Drawing.Colors.DarkColor(bgColor, 15)
        ' The splitter color is derived from the toolbar's top background color with an amount of
        ' 30, and the form, menu and ss backgrounds reuse that same top color.
        Dim splColor As System.Drawing.Color = Landador.Controlli.Drawing.Colors.DarkColor(bgColor, 30)
        Splitter.BackColor = splColor
        With grdConnessioni.Styles
            .EmptyArea.BackColor = System.Drawing.SystemColors.Window
            .Normal.Border.Color = System.Drawing.SystemColors.ControlDark
        End With
        With grdDisp.Styles
            .EmptyArea.BackColor = System.Drawing.SystemColors.Window
            .Normal.Border.Color = System.Drawing.SystemColors.ControlDark
        End With
        With grdVariabili.Styles
            .EmptyArea.BackColor = System.Drawing.SystemColors.Window
            .Normal.Border.Color = System.Drawing.SystemColors.ControlDark
        End With
        BackColor = bgColor
        mnuStrip.BackColor = bgColor
        ss.BackColor = bgColor
        LogControl.HeaderBackColor = Controlli.ListViewEx.DefaultHeaderBackColor
    End Sub
    ''' <summary>
    ''' Prepares the form once at load: icons, translated texts, docking, row heights, status image
    ''' maps, the connection-type lookup and hidden columns. It then applies the stored language,
    ''' which also refreshes menus, grids and colors.
    ''' </summary>
    Private Sub init() 'OK


        Icon = AssemblyVersion.Icon
        NI.Icon = Icon
        msAiutoAbout.Image = Icon.ToBitmap

        SetText() 'Traduco l'interfaccia grafica

        NI.Text = App.Descrizione & mForCitect
        TabControl.Dock = DockStyle.Fill
        grdVariabili.Dock = DockStyle.Fill
        grdDisp.Dock = DockStyle.Fill
        grdConnessioni.Dock = DockStyle.Fill
        '----------------------------------------------------------------------------
        'Imposto il rowHeight in modo  avere la stessa altezza per le immagini
        '----------------------------------------------------------------------------
        Dim RowHeight As Integer = CInt(grdVariabili.Rows(0).HeightDisplay * 1.2)
        grdVariabili.Rows(0).HeightDisplay = RowHeight
        grdConnessioni.Rows(0).HeightDisplay = RowHeight
        grdDisp.Rows(0).HeightDisplay = RowHeight
        '----------------------------------------------------------------------------
        'Imposto le icone per la visualizzazione dello stato degli elementi
        '----------------------------------------------------------------------------
        mImgVariableMap.Add(StatoEnum.Disconnesso, MyImageList1.ImageList.Images(StatoEnum.Disconnesso.ToString))
        mImgVariableMap.Add(StatoEnum.Connesso, MyImageList1.ImageList.Images(StatoEnum.Connesso.ToString))
        mImgVariableMap.Add(StatoEnum.Errore, MyImageList1.ImageList.Images(StatoEnum.Errore.ToString))
        mImgVariableMap.Add(StatoEnum.Indefinito, MyImageList1.ImageList.Images(StatoEnum.Indefinito.ToString))
        mImgVariableMap.Add(StatoEnum.LastKnowValue, MyImageList1.ImageList.Images(StatoEnum.LastKnowValue.ToString))
        '----------------------------------------------------------------------------
        grdVariabili.Cols(0).ImageMap = mImgVariableMap
        grdVariabili.Cols(0).ImageAndText = False
        grdVariabili.Cols(0).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
        '----------------------------------------------------------------------------
        grdDisp.Cols(0).ImageMap = mImgVariableMap
        grdDisp.Cols(0).ImageAndText = False
        grdDisp.Cols(0).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter

        grdConnessioni.Cols(0).ImageMap = mImgVariableMap
        grdConnessioni.Cols(0).ImageAndText = False
        grdConnessioni.Cols(0).ImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter

        ' Maps each configured connection-type ID, cast to TipiConnessione, to its display name.
        ' As the column's DataMap, it makes stored type values appear as names. Hashtable.Add
        ' throws ArgumentException if two types share an ID.
        Dim htConn As New Hashtable
        With mLandadorApplication.Config
            For i As Integer = 0 To .TipoConnessione.Count - 1
                htConn.Add(CType(.TipoConnessione(i).ID, TipiConnessione), .TipoConnessione(i).Nome)
            Next
        End With

        grdConnessioni.Cols.Item("TipoConnessione").DataMap = htConn

        With grdVariabili
            .Cols(1).Visible = False
            .Cols(4).Visible = False
        End With

        ' At startup the stored language already equals the argument, so setLanguage skips its
        ' culture block and performs only the interface refresh.
        setLanguage(mLandadorApplication.Setting.Language)
    End Sub
#End Region

#Region " Menu Principali "

#Region " Aggiornamento Menu "

    ''' <summary>
    ''' A single DriverAvviato read drives everything here: Start and Stop swap visibility, and
    ''' file-opening and element-creation commands stay disabled while the driver runs.
    ''' </summary>
    Private Sub aggiornaMenu() 'OK
        With mLandadorApplication
            Dim avviato As Boolean = .DriverAvviato
            msStart.Visible = Not avviato
            msStop.Visible = avviato
            tsStart.Enabled = Not avviato
            tsStop.Enabled = avviato
            msFileNuovo.Enabled = Not avviato
            msFileApri.Enabled = Not avviato
            tsNuovo.Enabled = Not avviato
            tsApri.Enabled = Not avviato
            tsConnessione.Enabled = Not avviato
            tsDispositivo.Enabled = Not avviato
            cmConnessione.Enabled = Not avviato
            cmDispositivo.Enabled = Not avviato
            msAddConnessione.Enabled = Not avviato
            msAddDispositivo.Enabled = Not avviato
            msAddDispositiviWiz.Enabled = Not avviato
        End With
        'per essere sicuro che non vi siano problemi
        'e menu abilitati nel modo corretto
        'richiamo tutte le funzioni di gestione se abilitazione
        'dei menu
        aggiornaMenuEdit()
    End Sub

    ''' <summary>
    ''' sel is True only when the focused control has a selection. grdVariabili always yields False,
    ''' so cut, copy, delete and properties are off there. While the driver runs, the editing
    ''' commands are forced off, but Properties still follows sel.
    ''' </summary>
    Private Sub aggiornaMenuEdit() 'OK
        '---------------------------------------------------------------------------
        'Modifica Enabled dei menu Taglia,Copia,Elimina
        '---------------------------------------------------------------------------
        Try
            Dim sel As Boolean
            If Me.ActiveControl Is TV Then
                sel = TV.SelectedNode IsNot Nothing
            ElseIf Me.ActiveControl Is grdConnessioni Then
                sel = grdConnessioni.Selection.IsValid
            ElseIf Me.ActiveControl Is grdVariabili Then
                sel = False
            ElseIf Me.ActiveControl Is grdDisp Then
                sel = grdDisp.Selection.IsValid
            Else
                sel = False
            End If
            With mLandadorApplication
                If .DriverAvviato Then
                    msEditTaglia.Enabled = False
                    msEditCopia.Enabled = False
                    msEditIncolla.Enabled = False
                    msEditElimina.Enabled = False
                    tsElimina.Enabled = False

                    cmTaglia.Enabled = False
                    cmCopia.Enabled = False
                    cmIncolla.Enabled = False
                    cmElimina.Enabled = False
                Else
                    msEditTaglia.Enabled = sel
                    cmTaglia.Enabled = sel

                    msEditCopia.Enabled = sel
                    cmCopia.Enabled = sel

                    Dim _IncollaEnabled As Boolean = False
                    ' Paste depends on the first clipboard item being exactly of type Variabile,
                    ' since GetType Is ignores subclasses. It also depends on focus being on TV or
                    ' grdVariabili, and on the type of TV's selected node.
                    If mAppunti.Count > 0 Then
                        If mAppunti(0).GetType Is GetType(Variabile) Then
                            If Me.ActiveControl Is TV OrElse Me.ActiveControl Is grdVariabili Then
                                _IncollaEnabled = TV.SelectedNode IsNot Nothing AndAlso TV.SelectedNode.GetType Is GetType(Dispositivo)
                            End If

                        End If
                    End If
                    msEditIncolla.Enabled = _IncollaEnabled
                    cmIncolla.Enabled = _IncollaEnabled

                    msEditElimina.Enabled = sel
                    tsElimina.Enabled = sel
                    cmElimina.Enabled = sel

                End If


                msEditProprietà.Enabled = sel
                tsProperty.Enabled = sel
                cmProprietà.Enabled = sel
            End With
        Catch ex As Exception
            'è solo un controllo per la gestione dei menu
            'editor.
        End Try
    End Sub
    ''' <summary>
    ''' grdVariabili is not listed here, so focusing it does not trigger a recalculation through
    ''' this handler.
    ''' </summary>
    Private Sub eventiRicalcolaMenuEdit(ByVal sender As Object, ByVal e As EventArgs) Handles TV.Enter, TV.Leave, grdConnessioni.Enter, grdDisp.Enter
        '---------------------------------------------------------------------------
        'aggiorno propietà menu Elimina,Taglia,Copia,Incolla
        '---------------------------------------------------------------------------
        aggiornaMenuEdit()
    End Sub

    ''' <summary>
    ''' The window settings are captured before and written back after setLanguage, so the full
    ''' interface refresh it performs does not lose the stored window layout.
    ''' </summary>
    Private Sub msStrumentiXX_Click(ByVal sender As Object, ByVal e As EventArgs) Handles msStrumentiItaliano.Click, msStrumentiInglese.Click
        '---------------------------------------------------------------------------
        'Lingua
        '---------------------------------------------------------------------------
        Dim savedSettingsFinestra As ImpostazioniFinestra = Impostazioni
        If sender Is msStrumentiItaliano Then
            setLanguage(Languages.Italiano)
        Else
            setLanguage(Languages.English)
        End If
        Impostazioni = savedSettingsFinestra
    End Sub


    ''' <summary>
    ''' The culture block runs only when the language actually changes. The refresh after it runs on
    ''' every call, so passing the current language is a cheap way to redraw texts, menus and grids.
    ''' </summary>
    Private Sub setLanguage(ByVal lang As Languages) 'OK
        '---------------------------------------------------------------------------
        'Settaggio Lingua
        '---------------------------------------------------------------------------
        With mLandadorApplication.Setting
            If .Language <> lang Then
                .Language = lang
                ' The help is closed before the culture changes, and SetHelpFile then selects the
                ' help for the new language.
                mLandadorApplication.HTMLHelp.Chiudi()
                '----------------------------------------------------------------------------
                'Forzatura CurrentUICulture: il resource manager lo legge da li
                '----------------------------------------------------------------------------
                If .Language = Languages.English Then
                    Landador.Utils.CultureManager.ApplicationUICulture = New CultureInfo("en")
                    ' English uses the invariant culture for formatting, while Italian uses it-IT,
                    ' so number and date formatting changes together with the interface language.
                    Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
                Else
                    Landador.Utils.CultureManager.ApplicationUICulture = New CultureInfo("it-IT")
                    Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
                End If
                '----------------------------------------------------------------------------
                'setta l'help in funzione della lingua
                '----------------------------------------------------------------------------
                mLandadorApplication.SetHelpFile(.Language)
                '----------------------------------------------------------------------------
                'Faccio il refresh sull'immagine del Menu e della Toolbar
                '----------------------------------------------------------------------------
                For Each tsi As ToolStripItem In mnuStrip.Items
                    'aggiornamento delle immagini del menu principale
                    For Each tsi1 As ToolStripItem In CType(tsi, ToolStripMenuItem).DropDownItems
                        MyImageList1.SetImageKeyTSI(tsi1, MyImageList1.GetImageKeyTSI(tsi1))
                    Next
                Next
                For Each tsi As ToolStripItem In ts.Items
                    'aggiornamento delle immagini nella toolstrip
                    MyImageList1.SetImageKeyTSI(tsi, MyImageList1.GetImageKeyTSI(tsi))
                Next
                For Each tsi As ToolStripItem In cmNI.Items
                    'aggiornamento delle immagini del context menu nascosto
                    MyImageList1.SetImageKeyTSI(tsi, MyImageList1.GetImageKeyTSI(tsi))
                Next
            End If

            slVer.Text = App.VersioneFormattata
            ' The About text is read from the form's resources on every call instead of keeping
            ' the designer value, and the application description and " ..." are appended to it.
            msAiutoAbout.Text = New System.ComponentModel.ComponentResourceManager(GetType(frmMain)).GetString("msAiutoAbout.Text") & App.Descrizione & " ..."
            NI.Text = App.Descrizione & mForCitect
            SetText()

            ' Both check marks are derived from the stored language, so at most one of them is
            ' checked.
            msStrumentiInglese.Checked = (.Language = Languages.English)
            msStrumentiItaliano.Checked = (.Language = Languages.Italiano)
        End With

        setGridCaptionName()
        'aggiorno i nomi delle descrizioni nelle grid
        loadMenuIcons(True)
        aggiornaMenu()
        AggiornaGrids()
        TV.ExpandAll()

        rendering()
    End Sub

    ''' <summary>
    ''' The Static flag keeps its value between paints, so the captions are set only on the first
    ''' paint of grdConnessioni.
    ''' </summary>
    Private Sub grdConnessioni_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grdConnessioni.Paint
        Static flag_Paint As Boolean = True
        If flag_Paint Then
            setGridCaptionName()
            flag_Paint = False
        End If
    End Sub

    ''' <summary>
    ''' grdConnessioni and grdDisp are captioned by column name, while grdVariabili is captioned by
    ''' index. Those indices must stay in the order defined by grdVariabiliCols.
    ''' </summary>
    Private Sub setGridCaptionName()
        With grdConnessioni
            .Cols("Status").Caption = Risorse.TestiCommon.Status
            .Cols("Name").Caption = Risorse.TestiComuni.Nome
            .Cols("TipoConnessione").Caption = Risorse.TestiCommon.TipoConnessione
            .Cols("HostRemoto").Caption = Risorse.TestiCommon.HostRemoto
            .Cols("PortaRemota").Caption = Risorse.TestiCommon.PortaRemota
            .Cols("PortaCOM").Caption = Risorse.TestiCommon.PortaCOM
            .Cols("Parity").Caption = Risorse.TestiComuni.Parità
            .Cols("Description").Caption = Risorse.TestiComuni.Descrizione
        End With
        With grdVariabili
            .Cols(0).Caption = Risorse.TestiCommon.Status
            .Cols(1).Caption = Risorse.TestiCommon.Dispositivo
            .Cols(2).Caption = Risorse.TestiComuni.Nome
            .Cols(3).Caption = Risorse.TestiComuni.Valore
            .Cols(4).Caption = Risorse.TestiCommon.NuovoValore
            .Cols(5).Caption = Risorse.TestiCommon.LastReadTime
            .Cols(6).Caption = Risorse.TestiComuni.TipoDato
            .Cols(7).Caption = Risorse.TestiComuni.Active
            .Cols(8).Caption = Risorse.TestiCommon.Sottoscritto
            .Cols(9).Caption = Risorse.TestiComuni.Descrizione
        End With
        With grdDisp
            .Cols("Status").Caption = Risorse.TestiCommon.Status
            .Cols("Name").Caption = Risorse.TestiComuni.Nome
            .Cols("Indirizzo").Caption = Risorse.TestiComuni.Indirizzo
            .Cols("IndirizzoGruppo").Caption = Risorse.TestiComuni.Gruppo
            .Cols("Retries").Caption = Risorse.TestiCommon.Retries
            .Cols("Description").Caption = Risorse.TestiComuni.Descrizione
        End With
    End Sub

#End Region
#End Region
#End Region

#Region " Metodi private/friends "

#Region " Diversi "
#End Region

#End Region

End Class

#Region " NodoDispositivo "
''' <summary>
''' A tree node bound to one Dispositivo. Because the field is WithEvents, the device's
''' PropertyChanged, VarChanged and AttivoChanged events reach this node, which updates its own icon
''' or calls back into the main form.
''' </summary>
Friend Class NodoDispositivo 'OK
    Inherits TreeNode
    Private WithEvents mDisp As Landador.Driver.Dispositivo


    ''' <summary>
    ''' Both Text and Name start from the device name, and the main form is assigned as the device's
    ''' Target.
    ''' </summary>
    Public Sub New(ByVal disp As Landador.Driver.Dispositivo) 'OK
        Me.mDisp = disp
        Text = disp.Name
        Me.Name = disp.Name
        mDisp.Target = modMain.LandadorApplication.FormMain
    End Sub
    ReadOnly Property Dispositivo() As Landador.Driver.Dispositivo
        Get
            Return Me.mDisp
        End Get
    End Property
    ''' <summary>
    ''' Goes through the parent node. It throws NullReferenceException if the node has no parent,
    ''' and InvalidCastException if the parent is not a NodoConnessione.
    ''' </summary>
    ReadOnly Property Connessione() As Landador.Driver.Connessione
        Get
            Return Me.NodoConnessione.Connessione
        End Get
    End Property
    ReadOnly Property NodoConnessione() As NodoConnessione
        Get
            Return CType(Parent, NodoConnessione)
        End Get
    End Property
    ''' <summary>
    ''' Call this after the device is renamed. Name is the key that the node collection's key
    ''' lookups use, so leaving it unchanged would make searches by the new name miss the node.
    ''' </summary>
    Public Sub UpdateName()
        Me.Text = mDisp.Name
        Me.Name = mDisp.Name
    End Sub

    ''' <summary>
    ''' Any property change, not only a status change, resets both image keys to the status name.
    ''' This relies on the image list holding keys with those names.
    ''' </summary>
    Private Sub mDisp_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles mDisp.PropertyChanged
        ImageKey = mDisp.Status.ToString
        SelectedImageKey = mDisp.Status.ToString
    End Sub

    ''' <summary>
    ''' Passes this node to the main form, which refreshes the variables view for this device.
    ''' </summary>
    Private Sub mDisp_VarChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mDisp.VarChanged
        modMain.LandadorApplication.FormMain.VariablesUpdate(Me)
    End Sub
    ''' <summary>
    ''' A change to the device's active state makes the main form save the devices' state.
    ''' </summary>
    Private Sub mDisp_AttivoChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mDisp.AttivoChanged
        modMain.LandadorApplication.FormMain.FileSalvaStatoDispositivi()
    End Sub

End Class
#End Region


End Namespace
