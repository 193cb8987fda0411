' Edits one device of a connection in a dialog, either creating a new device under the
' connection's tree node or updating an existing one. Values flow from the device into the
' controls on load (or defaults for a new device), every change event funnels into modifica, which
' recomputes validity and enables OK and Apply, and applica writes the controls back into the
' device. While the driver is running, name and addresses are locked and only the runtime
' parameters are written. The last window position is kept in shared fields so the next instance
' reopens in the same place.
Imports Landador.Driver

Namespace Finestre
Friend Class frmDispositivi
	Inherits System.Windows.Forms.Form

	'-------------------------------------------------------------
	'--------------------------- DATI ----------------------------
	'-------------------------------------------------------------
	Private mLandadorApplication As LandadorApplication
	Private mDispositivo As Dispositivo
	Private mConnessione As Connessione
	Private mNodoDispositivo As NodoDispositivo
	Private mNodoConnessione As NodoConnessione
	Private mNuova As Boolean
	Private mModificato As Boolean
	Private mIsOK As Boolean
	Private EP As New System.Windows.Forms.ErrorProvider
	''' <summary>
	''' Shared by all instances; -1 means no position saved yet, so the designer's start position is
	''' used.
	''' </summary>
	Private Shared mLeft As Integer = -1
	Private Shared mTop As Integer = -1

	'-------------------------------------------------------------
	'-------------------------- COSTRUTTORI ----------------------
	'-------------------------------------------------------------
	Public Sub New(ByVal ma As LandadorApplication, ByVal conn As NodoConnessione, ByVal disp As NodoDispositivo)
		MyBase.New()
		InitializeComponent()
		Me.mLandadorApplication = ma
        Me.mNodoConnessione = conn
        ' conn must not be Nothing, since its connection is read here.
        Me.mConnessione = Me.mNodoConnessione.Connessione
        Me.mNodoDispositivo = disp
        If disp IsNot Nothing Then
            Me.mDispositivo = Me.mNodoDispositivo.Dispositivo
        End If
		' No device node means creation mode; applica clears it after the first add so later Apply
		' clicks edit that same device instead of adding another.
		Me.mNuova = (disp Is Nothing)
		Me.posizionaFinestra()
	End Sub

	Public Sub New(ByVal ma As LandadorApplication, ByVal conn As NodoConnessione)
		Me.New(ma, conn, Nothing)
	End Sub


	'-------------------------------------------------------------
	'--------------------------- METODI --------------------------
	'-------------------------------------------------------------
	Private Sub posizionaFinestra()
		If mLeft <> -1 Or mTop <> -1 Then
			Me.StartPosition = FormStartPosition.Manual
			Me.Left = mLeft
			Me.Top = mTop
		End If
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' OK writes only when there is an unsaved change and the last check passed; otherwise it
		' just closes with DialogResult.OK.
		If (mModificato AndAlso mIsOK) Then
			applica()
		End If
		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub btnApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplica.Click
		applica()
	End Sub

	Private Sub applica()
		' With the driver running, only retries, timeout, watch time, description and active flag
		' are copied; creating a device happens only on the branch where the driver is stopped.
		If Me.mLandadorApplication.DriverAvviato Then
			applicaDriverAvviato()
		Else
			If Me.mNuova Then
				Me.mDispositivo = getNewDisp()
				Me.mConnessione.Dispositivi.Add(Me.mDispositivo)
				Me.mNodoDispositivo = New NodoDispositivo(Me.mDispositivo)
				' The new node is attached under the connection node, so UpdateName below and
				' later edits act on it.
				Me.mNodoConnessione.Nodes.Add(Me.mNodoDispositivo)
				Me.mNodoDispositivo.TreeView.SelectedNode = Me.mNodoDispositivo
				Me.mNuova = False
			Else
				mDispositivo.Name = txtNome.Text
				mDispositivo.Indirizzo = Decimal.ToInt32(txtIndirizzo.Value)
				mDispositivo.IndirizzoGruppo = Decimal.ToInt32(txtIndirizzoGruppo.Value)
				applicaDriverAvviato()
			End If
		End If
		' Clears the modified flag and rechecks validity, which disables Apply until the next
		' change; the application as a whole is flagged as modified.
		modifica(False)
		Me.mLandadorApplication.Modificato = True
		Me.mNodoDispositivo.UpdateName()
	End Sub

	Private Sub init()
		TT.SetToolTip(Me.btnOK, Landador.Testi.TestiApp.btnOK)
		TT.SetToolTip(Me.btnAnnulla, Landador.Testi.TestiApp.btnAnnulla)
		TT.SetToolTip(Me.btnHelp, Landador.Testi.TestiApp.btnHelp)
		TT.SetToolTip(Me.btnApplica, Landador.Testi.TestiApp.btnApplica)

		addToolTipText(txtIndirizzo, txtIndirizzo.Minimum.ToString, txtIndirizzo.Maximum.ToString)
		addToolTipText(txtIndirizzoGruppo, txtIndirizzoGruppo.Minimum.ToString, txtIndirizzoGruppo.Maximum.ToString)
		' Retry counts 0 to 8 as strings; loading selects by string, so a stored Retries outside
		' this range leaves no item selected.
		For x As Integer = 0 To 8
			cmbMaxRetries.Items.Add(x.ToString)
		Next
		addToolTipText(txtTimeout, 0.ToString, 32000.ToString)
		txtTimeout.MinValue = 0.ToString
		txtTimeout.MaxValue = 32000.ToString
		addToolTipText(txtWatchTime, 1.ToString, 600.ToString)
		txtWatchTime.MinValue = 1.ToString
		txtWatchTime.MaxValue = 600.ToString
	End Sub

	Private Sub addToolTipText(ByVal c As Control, ByVal min As String, ByVal max As String)
		' Appends the range to the existing tooltip text, e.g. timeout gets " (0-32000)".
		TT.SetToolTip(c, TT.GetToolTip(c) & " (" & min & "-" & max & ")")
	End Sub

	Private Sub form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Icon = AssemblyVersion.Icon
		' init must run before values are loaded so the retry combo already has items to select.
		init()
		rendering()
		If Me.mNuova Then
			cancella()
		Else
			varToFrm()
		End If
		' Name and addresses are disabled after loading, matching applica, which does not write
		' them while the driver runs.
		Me.txtNome.Focus()
		If Me.mLandadorApplication.DriverAvviato Then
			Me.txtNome.Enabled = False
			Me.txtIndirizzo.Enabled = False
			Me.txtIndirizzoGruppo.Enabled = False
		End If
	End Sub

	Private Sub rendering()
		' Needs the form to have an Owner; its background colour is copied unless it is the
		' default control colour.
		If Not Owner.BackColor = SystemColors.Control Then
            BackColor = Owner.BackColor
        End If
	End Sub

	Private Sub eventiValidating(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged, txtTimeout.TextChanged, txtWatchTime.TextChanged
		' Only RegExTextBox2 controls are wired to this handler, so the cast holds.
		Dim c As Landador.Controlli.RegExTextBox2 = CType(sender, Landador.Controlli.RegExTextBox2)
		If c.IsValid Then
			EP.SetError(c, String.Empty)
		Else
			EP.SetError(c, c.GetErrorMessage)
		End If
		modifica(True)
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		mLandadorApplication.HTMLHelp.VisualizzaTopic(Me.Tag.ToString(), Nothing)
	End Sub

	Private Sub textbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeout.Enter, txtWatchTime.Enter, txtDescrizione.Enter
		CType(sender, TextBox).SelectAll()
	End Sub

	Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		' Read back by posizionaFinestra in the next instance.
		mLeft = Left
		mTop = Top
	End Sub

	Private Sub cancella()
		txtNome.Text = String.Empty
        txtDescrizione.Text = String.Empty
        txtIndirizzo.Value = 1
        txtIndirizzoGruppo.Value = 1
        cmbMaxRetries.SelectedItem = "3"
        txtTimeout.Text = 1000.ToString
		txtWatchTime.Text = 30.ToString
		chkAttivo.Checked = True
	End Sub

	Private Sub applicaDriverAvviato()
		With mDispositivo
			' Integer.Parse throws if the text is not a number, so the values depend on the
			' controls' validation.
			.Retries = Integer.Parse(cmbMaxRetries.SelectedItem.ToString)
			.Timeout = Integer.Parse(txtTimeout.Text)
			.WatchTime = Integer.Parse(txtWatchTime.Text)
			.Description = txtDescrizione.Text
			.Attivo = chkAttivo.Checked
		End With
	End Sub

	Private Function getNewDisp() As Dispositivo
		Return New Dispositivo() With {.Name = txtNome.Text, .Indirizzo = Decimal.ToInt32(txtIndirizzo.Value), .IndirizzoGruppo = Decimal.ToInt32(txtIndirizzoGruppo.Value), .Retries = Integer.Parse(cmbMaxRetries.SelectedItem.ToString), .Timeout = Integer.Parse(txtTimeout.Text), .WatchTime = Integer.Parse(txtWatchTime.Text), .Attivo = chkAttivo.Checked, .Description = txtDescrizione.Text}
	End Function

	Private Sub varToFrm()
		With mDispositivo
			txtNome.Text = .Name
            txtDescrizione.Text = .Description
            txtIndirizzo.Value = .Indirizzo
            txtIndirizzoGruppo.Value = .IndirizzoGruppo
            cmbMaxRetries.SelectedItem = .Retries.ToString
			txtTimeout.Text = .Timeout.ToString
			txtWatchTime.Text = .WatchTime.ToString
			chkAttivo.Checked = .Attivo
		End With
		' Filling the controls fires change events that set the modified flag; resetting it leaves
		' OK enabled but Apply disabled.
		modifica(False)
	End Sub

	Private Sub controlChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAttivo.CheckedChanged, cmbMaxRetries.SelectedIndexChanged, txtIndirizzo.ValueChanged, txtIndirizzoGruppo.ValueChanged, txtDescrizione.TextChanged
		modifica(True)
	End Sub

	Private Sub modifica(ByVal val As Boolean)
		mModificato = val
		' Name, timeout and watch time must all pass their own validation.
		Dim ok As Boolean = (txtNome.IsValid AndAlso txtTimeout.IsValid AndAlso txtWatchTime.IsValid)
		If mNuova Then
			ok = ok AndAlso Not mConnessione.IsPresent(txtNome.Text)
		Else
			If mDispositivo Is Nothing Then
				ok = False
			ElseIf txtNome.Text <> mDispositivo.Name Then
				ok = ok AndAlso Not mConnessione.IsPresent(txtNome.Text)
			End If
		End If

		Me.mIsOK = ok
		Me.btnOK.Enabled = ok
		' Apply needs valid input and an unsaved change; OK needs only valid input.
		Me.btnApplica.Enabled = If(ok, val, False)
	End Sub

End Class
End Namespace
