' Edits the OPC server update rate and registers or unregisters the OPC server. On load, the rate
' box is filled by toFrm and the registry buttons are enabled or disabled from the application's
' runtime state. A text change calls modifica(True), which updates the navigation buttons. Apply,
' or OK with pending edits, stores the rate in the project options and also pushes it to the live
' ServerOPC. Each registry button builds a RegistryOPC with the same fixed identity and the
' application path, and logs the outcome. On failure, it also opens the logger window.
Imports Landador.Utils
Imports Landador.Driver
Imports Landador.Controlli
Imports Landador.Configurazione
Imports Landador.Extensions
Imports Landador.Risorse

Namespace Finestre
Friend Class frmOpzioniOPC

#Region " Campi "

    Private mIsOK As Boolean
    ''' <summary>
    ''' True after an edit until the next load or apply; OK checks it before closing.
    ''' </summary>
    Private mIsModificato As Boolean
    Private mLandadorApplication As LandadorApplication
    Private mEP As New ErrorProvider

#End Region

#Region " Costruttore "

    Public Sub New(ByVal ma As LandadorApplication)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mLandadorApplication = ma
    End Sub

#End Region

#Region " NavigationBar "

    Private Sub NavigationBar_ButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonHelpClick
        With mLandadorApplication
            .HTMLHelp.VisualizzaTopic(.HelpPrefix & Me.Tag.ToString, Nothing)
        End With
    End Sub

    Private Sub NavigationBar_ButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonOkClick
        ' Calls applica directly, so no Apply button click is needed to save.
        If mIsModificato Then applica()
        Me.Close()
    End Sub

    Private Sub NavigationBar_ButtonApplyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

#End Region

#Region " Applica "

    Private Sub applica()
        With mLandadorApplication.Progetto.OpzioniProgetto
            .OPCServerRate = txtServerRate.IntegerValue
            ' The same value goes to the running server, so the live rate matches the saved
            ' option.
            mLandadorApplication.ServerOPC.ServerRate = .OPCServerRate
        End With
        modifica(False)
        mLandadorApplication.Modificato = True
    End Sub

#End Region

#Region " Passaggio Dati - Form "

    Private Sub toFrm()
        With mLandadorApplication.Progetto.OpzioniProgetto
            ' Assigning Value raises TextChanged and so modifica(True); the modifica(False) call
            ' that follows clears that.
            txtServerRate.Value = .OPCServerRate
        End With
        modifica(False)
    End Sub

#End Region

    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = AssemblyVersion.Icon
        rendering()

        ' The 10 to 10000 range is added only to the tooltip text here.
        txtServerRate.AddMinMaxToToolTip(TT, 10D, 10000D)
        toFrm()

        With mLandadorApplication
            gbRegistrazioni.Visible = True
            If .DriverAvviato OrElse .ServerOPC.ClientConnections > 0 Then
                btnRegistryAdd.Enabled = False
                btnRegistryRemove.Enabled = False
            End If
            ' The buttons are enabled only when the driver is stopped, no OPC client is connected
            ' and the user is an administrator. For example, a single connected client disables
            ' both buttons.
            Dim enabledButton As Boolean = Not .DriverAvviato AndAlso .ServerOPC.ClientConnections = 0 AndAlso Utils.UserUtils.IsAdministrator
            btnRegistryAdd.Enabled = enabledButton
            btnRegistryRemove.Enabled = btnRegistryAdd.Enabled
        End With

        txtServerRate.Select()
    End Sub


    Private Sub rendering()
        If Me.Owner.BackColor <> SystemColors.Control Then
            Me.BackColor = Me.Owner.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Only txtServerRate is wired here. Invalid text shows the control's message through mEP but
    ''' still marks the form modified.
    ''' </summary>
    Private Sub controlChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServerRate.TextChanged
        If TypeOf sender Is RegExTextBox2 Then
            Dim ctr As RegExTextBox2 = sender
            If ctr.IsValid = True Then
                mEP.SetError(ctr, String.Empty)
            Else
                mEP.SetError(ctr, ctr.GetErrorMessage)
            End If
        End If
        modifica(True)
    End Sub

    Private Sub modifica(ByVal modificato As Boolean)
        mIsModificato = modificato
        mIsOK = True
        NavigationBar.UpdateNavButtons(mIsOK, modificato)
    End Sub

    Private Sub btnRegistryAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegistryAdd.Click
        ' Existing registrations are removed first, so adding always starts from a cleared state.
        Dim ro As New RegistryOPC("Landador OPC Server CALVEREN", _
                "{AEF8E442-24F3-498e-B705-77A198F0D5BD}", _
                "Landador.CALVEREN.1", _
                App.Path, _
                "CALVERENService")
        Try
            ro.EliminaRegistrazioni()
            ro.AggiungiRegistrazioni(False)
            mLandadorApplication.Logger.WriteInfo(TestiCommon.OPC_Register_OK, True)
        Catch ex As Exception
            ' Success is only logged; a failure is logged and also brings up the logger window.
            mLandadorApplication.Logger.WriteError(ex.Message, True)
            mLandadorApplication.FormMain.ShowLogger()
        End Try
    End Sub

    Private Sub btnRegistryRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegistryRemove.Click
        ' Uses the same identity values as the add button, so it targets the same registration.
        Dim ro As New RegistryOPC("Landador OPC Server CALVEREN", _
                "{AEF8E442-24F3-498e-B705-77A198F0D5BD}", _
                "Landador.CALVEREN.1", _
                App.Path, _
                "CALVERENService")
        Try
            ro.EliminaRegistrazioni()
            mLandadorApplication.Logger.WriteInfo(TestiCommon.OPC_Deregister_OK, True)
        Catch ex As Exception
            mLandadorApplication.Logger.WriteError(ex.Message, True)
            mLandadorApplication.FormMain.ShowLogger()
        End Try
    End Sub


End Class
End Namespace
