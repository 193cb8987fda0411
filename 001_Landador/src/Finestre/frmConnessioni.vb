' Dialog for creating or editing a serial (COM) or Ethernet connection in the current project. The
' constructor decides between new and edit mode from the tree node it receives, and Load fills the
' combo lists before copying either defaults or the existing connection into the controls. Every
' control change goes through modifica, which revalidates the form and enables OK/Apply. applica
' then builds a new connection or writes the form back into the existing one. When the driver is
' running, applica writes back only a few fields. The last window position is shared by all
' instances.
Imports Landador.ClassEventArgs
Imports Landador.DriverIO
Imports [ME] = Landador.Driver

Namespace Finestre
Friend Class frmConnessioni
	''' <summary>
	''' Set only when editing an existing node; for a new connection it stays Nothing until the
	''' first applica creates it.
	''' </summary>
	Private mLandadorApplication As LandadorApplication
	Private mConnessione As [ME].Connessione

	Private mNodoConnessione As NodoConnessione
	''' <summary>
	''' True while the connection does not yet exist in the project; applica clears it so later
	''' applies edit the same object in place.
	''' </summary>
	Private mNuova As Boolean
	Private mModificato As Boolean
	Private mIsOK As Boolean
	''' <summary>
	''' Makes modifica ignore calls while the constructor runs; it is cleared before Load, so change
	''' events raised during Load still reach modifica.
	''' </summary>
	Private mStartup As Boolean = True

	Private Const MAX_PORT_NUM As Integer = 16

	Private mEP As New System.Windows.Forms.ErrorProvider

	''' <summary>
	''' -1 means no instance has been closed yet, so the designer's start position is kept.
	''' </summary>
	Private Shared mLeft As Integer = -1, mTop As Integer = -1

	Public Sub New(ByVal ma As LandadorApplication, ByVal conn As NodoConnessione)
		MyBase.New()

		Me.InitializeComponent()
		Me.mLandadorApplication = ma

		Me.mNodoConnessione = conn
		If conn IsNot Nothing Then
			Me.mConnessione = Me.mNodoConnessione.Connessione
		End If

		Me.mNuova = conn Is Nothing

		Me.posizionaFinestra()
		Me.mStartup = False
	End Sub

	Public Sub New(ByVal ma As LandadorApplication)
		Me.New(ma, Nothing)
	End Sub


	Private Sub posizionaFinestra()
		' If either coordinate has been saved, the form opens at the last closed position.
		If mLeft <> -1 OrElse mTop <> -1 Then
			Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
			Me.Left = mLeft
			Me.Top = mTop
		End If
	End Sub

	Private Sub btnOK_Click(ByVal sender As Object, _
			ByVal e As System.EventArgs) Handles btnOK.Click
		' OK saves only when there are pending edits and the form is valid; otherwise it just
		' closes with an OK result.
		If Me.mModificato AndAlso Me.mIsOK Then
			Me.applica()
		End If
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub btnApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplica.Click
		Me.applica()
	End Sub

	''' <summary>
	''' With the driver running, only watch time, delay and description are written back. Otherwise
	''' a new connection is added to the project and the tree and then selected, or an existing one
	''' is overwritten from the controls. Afterwards the pending-edit flag is cleared, the project
	''' is marked modified, and the node name and main-form bindings are refreshed.
	''' </summary>
	Private Sub applica()
		With Me.mLandadorApplication
			If .DriverAvviato Then
				Me.applicaDriverAvviato()
			Else
				If Me.mNuova Then
					Me.mConnessione = Me.getNewConn()
					.Progetto.Connessioni.Add(Me.mConnessione)

					Me.mNodoConnessione = New NodoConnessione(Me.mConnessione)
					.FormMain.TV.Nodes.Add(Me.mNodoConnessione)
					.FormMain.TV.SelectedNode = Me.mNodoConnessione
					Me.mNuova = False
				Else
					Me.frmToConn()
				End If
			End If
			Me.modifica(False)

			.Modificato = True

			Me.mNodoConnessione.UpdateName()
			.FormMain.bsConnessione.ResetBindings(False)
		End With
	End Sub

	Private Sub cmbTipoConnessione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTipoConnessione.SelectedIndexChanged
		' Index 0 of the connection type list is the serial type; any other index shows the
		' Ethernet panel.
		Me.pnlCOM.Visible = (Me.cmbTipoConnessione.SelectedIndex = 0)

		Me.lblPortaCOM.Visible = Me.pnlCOM.Visible
		Me.cmbPortaCOM.Visible = Me.pnlCOM.Visible

		Me.pnlEthernet.Visible = Not Me.pnlCOM.Visible
	End Sub

	Private Sub init()
		Me.TT.SetToolTip(Me.btnOK, Landador.Testi.TestiApp.btnOK)
		Me.TT.SetToolTip(Me.btnAnnulla, Landador.Testi.TestiApp.btnAnnulla)
		Me.TT.SetToolTip(Me.btnHelp, Landador.Testi.TestiApp.btnHelp)
		Me.TT.SetToolTip(Me.btnApplica, Landador.Testi.TestiApp.btnApplica)

		' The tooltip shows the same range the NumericUpDown enforces, e.g. the remote port
		' tooltip gains " (1-65535)".
		Me.AddToolTipText(Me.txtRemotePort, 1.ToString, 65535.ToString)
		Me.txtRemotePort.Minimum = 1
		Me.txtRemotePort.Maximum = 65535

		Me.AddToolTipText(Me.txtWatchTime, 1.ToString, 600.ToString)
		Me.txtWatchTime.Minimum = 1
		Me.txtWatchTime.Maximum = 600

		Me.AddToolTipText(Me.txtDelay, 0.ToString, 1000.ToString)
		Me.txtDelay.Minimum = 0
		Me.txtDelay.Maximum = 1000
	End Sub

	Private Sub AddToolTipText(ByVal c As Control, ByVal min As String, ByVal max As String)
		' Appends to the designer tooltip text, so it must run only once per instance, as it does
		' from Load.
		Me.TT.SetToolTip(c, Me.TT.GetToolTip(c) & " (" & min & "-" & max & ")")
	End Sub

	Private Sub frm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Icon = Landador.AssemblyVersion.Icon

		Me.init()

		Me.rendering()

		Dim i As Integer
		Dim cfg As Risorse.Configuration = Landador.modMain.LandadorApplication.Config

		' The list order matters: frmToConn and getNewConn cast the selected index straight to
		' TipiConnessione and ParityEnum.
		Landador.Utils.ControlUtils.LoadComboBox(Me.cmbTipoConnessione, cfg.TipoConnessione)
		Landador.Utils.ControlUtils.LoadComboBox(Me.cmbBaudrate, cfg.Baudrate)
		Landador.Utils.ControlUtils.LoadComboBox(Me.cmbParità, cfg.Parity)

		Me.cmbDataBits.Items.Add("7")
		Me.cmbDataBits.Items.Add("8")

		Me.cmbStopBits.Items.Add("1")
		Me.cmbStopBits.Items.Add("2")


		' The lists must already be filled here, because cancella and connToFrm select items by
		' value or index.
		If Me.mNuova Then
			Me.cancella()
		Else
			Me.connToFrm()
		End If

		Me.txtNome.Focus()

		' While the driver runs, identity and port settings are locked; watch time, delay and
		' description stay editable, matching what applicaDriverAvviato writes.
		If Me.mLandadorApplication.DriverAvviato Then
			'la connessione è attiva. Tutto disabilitato
			Me.txtNome.Enabled = False
			Me.txtRemoteHost.Enabled = False
			Me.txtRemotePort.Enabled = False
			Me.cmbTipoConnessione.Enabled = False
			Me.cmbPortaCOM.Enabled = False

			Me.cmbBaudrate.Enabled = False
			Me.cmbDataBits.Enabled = False
			Me.cmbStopBits.Enabled = False
			Me.cmbParità.Enabled = False
		Else
			' Lists only COM1 to COM16 ports that RS232 reports as available; if the driver is
			' running, the list stays empty and the port shows only as text.
			For i = 1 To MAX_PORT_NUM
				If RS232.IsPortAvailable(i) Then
					Me.cmbPortaCOM.Items.Add(i)
				End If
			Next

			' The type cannot be changed when the configuration offers a single connection type.
			Me.cmbTipoConnessione.Enabled = (Me.cmbTipoConnessione.Items.Count > 1)
		End If
	End Sub

	''' <summary>
	''' Rende il form con lo stesso background della form principale
	''' </summary>
	Private Sub rendering()
		' Reads Owner without a null check, so the form has to be shown with an owner.
		If Me.Owner.BackColor = SystemColors.Control Then
			'back color di default: non faccio niente
		Else
			Me.BackColor = Me.Owner.BackColor
		End If
	End Sub

	''' <summary>
	''' Shows or clears the ErrorProvider icon from the RegExTextBox2 rule, then revalidates the
	''' whole form.
	''' </summary>
	Private Sub eventiValidating(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged, _
				 txtRemoteHost.TextChanged
		Dim txt As Landador.Controlli.RegExTextBox2 = TryCast(sender, Landador.Controlli.RegExTextBox2)

		If txt IsNot Nothing Then
			If txt.IsValid Then
				Me.mEP.SetError(txt, String.Empty)
			Else
				Me.mEP.SetError(txt, txt.GetErrorMessage())
			End If
		End If

		Me.modifica(True)
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, _
				ByVal e As System.EventArgs) Handles btnHelp.Click
		If Me.cmbTipoConnessione.SelectedIndex = 0 Then
			Me.mLandadorApplication.HTMLHelp.VisualizzaTopic("ConnessioniR.htm", Nothing)
		Else
			Me.mLandadorApplication.HTMLHelp.VisualizzaTopic("Connessioni.htm", Nothing)
		End If
	End Sub

	Private Sub textbox_Enter(ByVal sender As Object, _
			ByVal e As System.EventArgs) Handles txtNome.Enter, _
					txtDescrizione.Enter
		CType(sender, TextBox).SelectAll()
	End Sub

	Private Sub frm_Closing(ByVal sender As Object, _
			ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Saved in shared fields so the next dialog opens at the same spot.
		frmConnessioni.mLeft = Me.Left
		frmConnessioni.mTop = Me.Top
	End Sub

	''' <summary>
	''' Defaults for a new connection: COM1, host "Server", port 502, watch time 30, no delay, 9600
	''' baud, 8 data bits, 1 stop bit, first parity entry.
	''' </summary>
	Private Sub cancella()
		Me.cmbPortaCOM.Text = "1"
		Me.txtNome.Text = String.Empty
		Me.txtDescrizione.Text = String.Empty
		Me.txtRemoteHost.Text = "Server"
		Me.txtRemotePort.Value = 502

		Me.txtWatchTime.Value = 30
		Me.txtDelay.Value = 0

		Me.cmbTipoConnessione.SelectedIndex = 0
		Me.cmbBaudrate.SelectedItem = "9600"
		Me.cmbDataBits.SelectedItem = "8"
		Me.cmbStopBits.SelectedItem = "1"
		Me.cmbParità.SelectedIndex = 0
	End Sub

	Private Sub applicaDriverAvviato()
		With Me.mConnessione
			.WatchTime = Decimal.ToInt32(Me.txtWatchTime.Value)
			.Delay = Decimal.ToInt32(Me.txtDelay.Value)
			.Description = Me.txtDescrizione.Text
		End With
	End Sub

	''' <summary>
	''' Stop bits "1" maps to One and any other selection to Two. Int32.Parse on the COM text relies
	''' on modifica having disabled OK/Apply when the text is not an integer.
	''' </summary>
	Private Sub frmToConn()
		'aggiorno la connessione in base agli attuali parametri inseriti nel form
		Dim sb As StopBitEnum
		Dim conn As [ME].Connessione

		If CStr(Me.cmbStopBits.SelectedItem) = "1" Then
			sb = StopBitEnum.One
		Else
			sb = StopBitEnum.Two
		End If

		conn = Me.mConnessione


		With conn
			.Name = Me.txtNome.Text
			.TipoConnessione = CType(Me.cmbTipoConnessione.SelectedIndex, [ME].TipiConnessione)
			.PortaRemota = Decimal.ToInt32(Me.txtRemotePort.Value)
			.HostRemoto = Me.txtRemoteHost.Text
			.WatchTime = Decimal.ToInt32(Me.txtWatchTime.Value)
			.Delay = Decimal.ToInt32(Me.txtDelay.Value)

			.BaudRate = CInt(Me.cmbBaudrate.SelectedItem)
			.DataBits = CInt(Me.cmbDataBits.SelectedItem)
			.StopBits = sb
			.Parity = CType(Me.cmbParità.SelectedIndex, ParityEnum)


			.PortaCOM = Int32.Parse(Me.cmbPortaCOM.Text)
			.Description = Me.txtDescrizione.Text
		End With

	End Sub

	''' <summary>
	''' Inverse of frmToConn. The final modifica(False) clears the modified flag that the control
	''' events raised while the values were loaded.
	''' </summary>
	Private Sub connToFrm()
		Dim conn As [ME].Connessione

		conn = Me.mConnessione

		With conn
			Me.cmbPortaCOM.Text = .PortaCOM.ToString
			Me.txtNome.Text = .Name
			Me.txtDescrizione.Text = .Description

			Me.txtRemoteHost.Text = .HostRemoto
			Me.txtRemotePort.Value = .PortaRemota

			Me.txtWatchTime.Value = .WatchTime
			Me.txtDelay.Value = .Delay

			Me.cmbTipoConnessione.SelectedIndex = .TipoConnessione

			Me.cmbBaudrate.SelectedItem = .BaudRate.ToString
			Me.cmbDataBits.SelectedItem = .DataBits.ToString

			If .StopBits = StopBitEnum.One Then
				Me.cmbStopBits.SelectedItem = "1"
			Else
				Me.cmbStopBits.SelectedItem = "2"
			End If

			Me.cmbParità.SelectedIndex = CInt(.Parity)
		End With

		Me.modifica(False)
	End Sub

	''' <summary>
	''' Same mapping as frmToConn, but it reads the remote port from the text and sets
	''' ReadIntervalTimeout to 5, which only new connections receive.
	''' </summary>
	Private Function getNewConn() As [ME].Connessione
		Dim sb As StopBitEnum
		Dim conn As New [ME].Connessione

		If CStr(Me.cmbStopBits.SelectedItem) = "1" Then
			sb = StopBitEnum.One
		Else
			sb = StopBitEnum.Two
		End If

		With conn
			.Name = Me.txtNome.Text

			.TipoConnessione = CType(Me.cmbTipoConnessione.SelectedIndex, [ME].TipiConnessione)

			.PortaRemota = CInt(Me.txtRemotePort.Text)
			.HostRemoto = Me.txtRemoteHost.Text

			.WatchTime = Decimal.ToInt32(Me.txtWatchTime.Value)
			.Delay = Decimal.ToInt32(Me.txtDelay.Value)

			.BaudRate = CInt(Me.cmbBaudrate.SelectedItem)
			.DataBits = CInt(Me.cmbDataBits.SelectedItem)
			.StopBits = sb
			.Parity = CType(Me.cmbParità.SelectedIndex, ParityEnum)

			.PortaCOM = Int32.Parse(Me.cmbPortaCOM.Text)
			.Description = Me.txtDescrizione.Text

			.ReadIntervalTimeout = 5
		End With

		Return conn
	End Function

	''' <summary>
	''' The form is valid when name and host pass their patterns, the COM text parses as an integer
	''' and the name is unique. An edited connection is checked for duplicates only when renamed, so
	''' keeping "PLC1" as "PLC1" passes, while renaming it to a name IsPresent finds fails. Apply
	''' also needs val to be True, i.e. an unsaved change.
	''' </summary>
	Private Sub modifica(ByVal val As Boolean)
		If Me.mStartup Then
			'niente
		Else
			Me.mModificato = val

			Dim tst As Boolean

			tst = Me.txtNome.IsValid AndAlso _
					Me.txtRemoteHost.IsValid

			Try
				Int32.Parse(Me.cmbPortaCOM.Text)
			Catch
				tst = False
			End Try

			If mNuova Then
				tst = tst AndAlso Not Me.mLandadorApplication.Progetto.IsPresent(Me.txtNome.Text)
			Else
				If Me.txtNome.Text <> Me.mConnessione.Name Then
					tst = tst AndAlso Not Me.mLandadorApplication.Progetto.IsPresent(Me.txtNome.Text)
				End If
			End If

			Me.mIsOK = tst
			Me.btnOK.Enabled = tst
			Me.btnApplica.Enabled = tst AndAlso val
		End If
	End Sub

	''' <summary>
	''' Every editable control except name and host routes here; those two go through
	''' eventiValidating, which also calls modifica(True).
	''' </summary>
	Private Sub controlChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescrizione.TextChanged, cmbTipoConnessione.SelectedIndexChanged, _
		cmbPortaCOM.TextChanged, cmbPortaCOM.SelectedIndexChanged, cmbBaudrate.SelectedIndexChanged, _
		cmbDataBits.SelectedIndexChanged, cmbStopBits.SelectedIndexChanged, cmbParità.SelectedIndexChanged, _
		txtRemotePort.ValueChanged, txtWatchTime.ValueChanged, txtDelay.ValueChanged

		Me.modifica(True)
	End Sub

End Class
End Namespace
