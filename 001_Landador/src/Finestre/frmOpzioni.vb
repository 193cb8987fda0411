' Lets the user edit two project options and write them back to OpzioniProgetto. On load, the
' format combo is filled and toFrm copies the current options into the controls. Any control
' change calls modificato(True), which enables Apply. Apply copies the controls back and flags the
' application as modified. OK applies first only when edits are pending.
Imports Landador.Controlli
Imports Landador.Driver
Imports Landador.Utils
Imports Landador.UtilityConfig

Namespace Finestre
Friend Class frmOpzioni

#Region " Campi "

    Private mIsOK As Boolean
    ''' <summary>
    ''' True between a control edit and the next load or apply; OK reads it to decide whether to
    ''' apply before closing.
    ''' </summary>
    Private mModificato As Boolean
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
            ' Me.Tag must be set, because ToString is called on it to form the help topic key.
            .HTMLHelp.VisualizzaTopic(.HelpPrefix & Me.Tag.ToString, Nothing)
        End With
    End Sub

    Private Sub NavigationBar_ButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonOkClick
        ' Unsaved edits are saved by clicking the Apply button in code before the form closes.
        If mModificato Then NavigationBar.btnApply.PerformClick()
        Me.Close()
    End Sub

    Private Sub NavigationBar_ButtonApplyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

#End Region

#Region " Applica "

    Private Sub applica()
        fromForm()
        mLandadorApplication.Modificato = True
    End Sub

    Private Sub fromForm()
        With mLandadorApplication.Progetto.OpzioniProgetto
            .CloseWithClientConnected = chkCloseWithClientConnected.Checked
            ' The combo's selected position is stored as the format index, so the combo items must
            ' keep the same order as Config.DateTimeFormats.
            .DateTimeFormat.Index = cmbDateTimeFormatIndex.SelectedIndex
        End With
        modificato(False)
    End Sub

#End Region

#Region " Passaggio Dati - Form "

    Private Sub toFrm()
        With mLandadorApplication.Progetto.OpzioniProgetto
            chkCloseWithClientConnected.Checked = .CloseWithClientConnected
            cmbDateTimeFormatIndex.SelectedIndex = .DateTimeFormat.Index
        End With
        ' Setting the controls raises controlChanged, which marks the form modified; this resets
        ' it so freshly loaded values do not count as edits.
        modificato(False)
    End Sub

#End Region


    Private Sub rendering()
        ' Owner must be set. Only a non-default owner colour is copied.
        If Me.Owner.BackColor <> SystemColors.Control Then
            Me.BackColor = Me.Owner.BackColor
        End If
    End Sub

    Private Sub frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = AssemblyVersion.Icon
        rendering()
        ' Filled before toFrm so that setting SelectedIndex has items to select.
        ControlUtils.SetDataSourceCombo(cmbDateTimeFormatIndex, Config.DateTimeFormats)
        toFrm()
    End Sub

#Region " Validazione "


    Private Sub controlChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCloseWithClientConnected.CheckedChanged, cmbDateTimeFormatIndex.SelectedIndexChanged
        If TypeOf sender Is RegExTextBox2 Then
            Dim ctr As RegExTextBox2 = sender
            If ctr.IsValid = True Then
                mEP.SetError(ctr, String.Empty)
            Else
                mEP.SetError(ctr, ctr.GetErrorMessage)
            End If
        End If
        modificato(True)
    End Sub

    Private Sub modificato(ByVal val As Boolean)
        mModificato = val
        mIsOK = True
        NavigationBar.btnOK.Enabled = mIsOK
        ' Because mIsOK is always True here, OK stays enabled and Apply simply follows val.
        NavigationBar.btnApply.Enabled = If(mIsOK = False, False, val)
    End Sub

#End Region

End Class
End Namespace
