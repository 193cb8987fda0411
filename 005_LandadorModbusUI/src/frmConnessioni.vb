' Dialog for creating or editing one Modbus slave connection: its name, active flag, TCP local
' port or serial settings, maximum byte data and read interval timeout. Constructed with no node
' it works in "new" mode, and the first apply builds a ModbusSlave, adds it to the project and
' tree, then switches to edit mode. On load it fills the combos, copies defaults or the slave into
' the controls, and locks most fields if the driver is running. Every control change goes through
' modifica, which validates and refreshes the navigation bar; applica writes back. PageUp/PageDown
' and the navigation bar move across the project's slaves, applying pending edits first.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports Landador.Controlli
Imports Landador.DriverIO
Imports Landador.Modbus
Imports Landador.Utils
Imports Landador.Extensions

Public Class frmConnessioni
    ''' <summary>
    ''' Supplies the project slave list, main form, logger, help and the driver-running flag used
    ''' throughout.
    ''' </summary>
    Private ReadOnly mModbusSlaveApplication As IModbusSlaveApplication

    ''' <summary>
    ''' Node and slave currently shown; both stay Nothing in new mode until the first applica.
    ''' </summary>
    Private mNodoSlave As NodoSlave
    Private mModbusSlave As ModbusSlave
    ''' <summary>
    ''' Selects applica's create path and makes modifica check the name against every existing
    ''' slave.
    ''' </summary>
    Private mNuova As Boolean
    ''' <summary>
    ''' Pending-edit flag set by modifica; OK and doScroll only write back when it is True.
    ''' </summary>
    Private mModificato As Boolean
    ''' <summary>
    ''' Result of the last modifica validation; gates saving on OK and PageUp/PageDown navigation.
    ''' </summary>
    Private mIsOK As Boolean
    ''' <summary>
    ''' True only while the constructor runs, so modifica ignores change events raised by
    ''' InitializeComponent.
    ''' </summary>
    ReadOnly mStartup As Boolean = True

    ''' <summary>
    ''' Highest COM port number probed in frm_Load.
    ''' </summary>
    Private Const MAX_PORT_NUM As Integer = 32
    ReadOnly mEP As New ErrorProvider

    ''' <summary>
    ''' Main form that owns the slave tree view; also passed as owner of new NodoSlave nodes.
    ''' </summary>
    Public ReadOnly Property ModbusSlaveForm() As IModbusSlaveForm
        Get
            Return mModbusSlaveApplication.MainForm
        End Get
    End Property

    ''' <summary>
    ''' A Nothing node means new mode; otherwise the form edits the node's slave.
    ''' </summary>
    Public Sub New(ByVal modbusSlaveApplication As IModbusSlaveApplication, ByVal nodoSlave As NodoSlave)
        InitializeComponent()

        Me.mModbusSlaveApplication = modbusSlaveApplication

        If nodoSlave Is Nothing Then
            mNuova = True
            mNodoSlave = Nothing
            mModbusSlave = Nothing
        Else
            mNuova = False
            mNodoSlave = nodoSlave
            mModbusSlave = nodoSlave.Slave
        End If

        posizionaFinestra()
        mStartup = False
    End Sub

    ''' <summary>
    ''' Shortcut for opening the dialog in new mode.
    ''' </summary>
    Public Sub New(ByVal modbusSlaveApplication As IModbusSlaveApplication)
        Me.New(modbusSlaveApplication, Nothing)
    End Sub

    ''' <summary>
    ''' Shared by all instances: frm_Closing stores the last position here, and -1 means no instance
    ''' has closed yet.
    ''' </summary>
    Private Shared mLeft As Integer = -1
    Private Shared mTop As Integer = -1

    Private Sub posizionaFinestra()
        If mLeft <> -1 OrElse mTop <> -1 Then
            StartPosition = FormStartPosition.Manual
            Left = mLeft
            Top = mTop
        End If
    End Sub

    ''' <summary>
    ''' The help topic key is the form's Tag, so Tag must be set.
    ''' </summary>
    Private Sub NavigationBar_ButtonHelpClick(ByVal sender As Object, ByVal e As EventArgs) Handles NavigationBar.ButtonHelpClick
        mModbusSlaveApplication.HTMLHelp.VisualizzaTopic(Tag.ToString(), Nothing)
    End Sub

    Private Sub NavigationBar_ButtonOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles NavigationBar.ButtonOkClick
        ' Pressing OK with invalid or unchanged fields closes without writing anything back.
        If mModificato AndAlso mIsOK Then
            applica()
        End If

        Close()
    End Sub

    Private Sub NavigationBar_ButtonApplyClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigationBar.ButtonApplyClick
        applica()
    End Sub

    ''' <summary>
    ''' Three paths: with the driver running only the fields editable then are saved; in new mode a
    ''' slave is built, added to Project.Slaves and wrapped in a selected tree node; otherwise the
    ''' existing slave is updated in place.
    ''' </summary>
    Private Sub applica()
        If mModbusSlaveApplication.DriverAvviato Then
            applicaDriverAvviato()
        ElseIf mNuova Then
            mModbusSlave = getNewClass()
            mModbusSlaveApplication.Project.Slaves.Add(mModbusSlave)
            mNodoSlave = New NodoSlave(CType(ModbusSlaveForm, Form), mModbusSlave)
            mNodoSlave.Logger = mModbusSlaveApplication.Logger
            Dim treeView As TreeView = ModbusSlaveForm.GetTreeView()
            treeView.Nodes.Add(mNodoSlave)
            treeView.SelectedNode = mNodoSlave
            ' Later applies update this same slave through frmToConn instead of adding another.
            mNuova = False
        Else
            frmToConn()
        End If
        ' Revalidates now that mNuova is False, so the name is compared against mModbusSlave.Name
        ' and the pending flag clears.
        modifica(False)
        mModbusSlaveApplication.Modificato = True
        mNodoSlave.UpdateName()
        Return
    End Sub

    ''' <summary>
    ''' Index 2 selects serial: the COM port and read interval controls show and the local port
    ''' hides; any other index shows the local port.
    ''' </summary>
    Private Sub cmbTipoConnessione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTipoConnessione.SelectedIndexChanged
        Dim com As Boolean = (cmbTipoConnessione.SelectedIndex = 2)
        pnlCOM.Visible = com
        lblPortaCOM.Visible = com
        cmbPortaCOM.Visible = com
        txtLocalePort.Visible = Not com
        lblLocalePort.Visible = Not com
        lblReadIntervalTimeout.Visible = com
        txtReadIntervalTimeout.Visible = com
    End Sub

    ''' <summary>
    ''' Tooltip ranges match the clamp in connToFrm (1–65535) and the even-valued max byte data
    ''' (2–250).
    ''' </summary>
    Private Sub init()
        txtLocalePort.AddMinMaxToToolTip(TT, 1, 65535)
        txtMaxByteData.AddMinMaxToToolTip(TT, 2, 250)
        NavigationBar.PerformScroll = AddressOf Me.performScroll
    End Sub

    ''' <summary>
    ''' Owner is read here and in frm_Load, so the form must be shown with an owner.
    ''' </summary>
    Private Sub rendering()
        If Owner.BackColor <> SystemColors.Control Then
            BackColor = Owner.BackColor
        End If
    End Sub

    Private mFullHeight As Integer

    Private Sub frm_Load(ByVal sender As Object, _
                         ByVal e As System.EventArgs) _
                         Handles MyBase.Load

        Icon = Owner.Icon

        init()
        rendering()
        
        mFullHeight = Height

        ' The read interval pair occupies the local port pair's position; the connection type
        ' handler keeps only one pair visible.
        lblReadIntervalTimeout.Top = lblLocalePort.Top
        txtReadIntervalTimeout.Top = txtLocalePort.Top

        ' Items must be loaded before cancella or connToFrm select values by item text or index.
        ControlUtils.LoadComboBox(cmbTipoConnessione, ModbusUIConfig.Config.TipoConnessione)
        ControlUtils.LoadComboBox(cmbBaudrate, ModbusUIConfig.Config.Baudrate)
        ControlUtils.LoadComboBox(cmbParità, ModbusUIConfig.Config.Parity)

        cmbDataBits.Items.Add("7")
        cmbDataBits.Items.Add("8")

        cmbStopBits.Items.Add("1")
        cmbStopBits.Items.Add("2")

        If mNuova Then
            cancella()
        Else
            connToFrm()
        End If

        txtNome.Focus()

        ' While the driver runs only description and max byte data stay meaningful, matching
        ' applicaDriverAvviato; the COM port list is not scanned.
        If mModbusSlaveApplication.DriverAvviato Then
            txtNome.Enabled = False
            chkActive.Enabled = False
            txtLocalePort.Enabled = False
            cmbTipoConnessione.Enabled = False
            cmbPortaCOM.Enabled = False
            cmbBaudrate.Enabled = False
            cmbDataBits.Enabled = False
            cmbStopBits.Enabled = False
            cmbParità.Enabled = False
        Else
            ' Ports 1–8 are probed before the form appears; 9 to MAX_PORT_NUM are probed after
            ' Show with DoEvents so the window stays responsive during the scan.
            For i As Integer = 1 To 8
                If RS232.IsPortAvailable(i) Then

                    cmbPortaCOM.Items.Add(i)
                End If
            Next
            ' With a single connection type there is nothing to choose, so the combo is disabled.
            cmbTipoConnessione.Enabled = cmbTipoConnessione.Items.Count > 1
            Show()
            Focus()
            For i As Integer = 9 To MAX_PORT_NUM
                Application.DoEvents()
                If RS232.IsPortAvailable(i) Then

                    cmbPortaCOM.Items.Add(i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows or clears the error icon from RegExTextBox2 validity before revalidating the whole
    ''' form.
    ''' </summary>
    Private Sub eventiValidating(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
        Dim callerAsTextBox2 As RegExTextBox2 = TryCast(sender, RegExTextBox2)
        If Not callerAsTextBox2 Is Nothing Then
            If callerAsTextBox2.IsValid Then
                mEP.SetError(callerAsTextBox2, String.Empty)
            Else
                mEP.SetError(callerAsTextBox2, callerAsTextBox2.GetErrorMessage())
            End If
        End If

        modifica(True)
    End Sub

    Private Sub textbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.Enter, txtDescrizione.Enter
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Remembers the position so the next instance opens at the same place.
    ''' </summary>
    Private Sub frm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        mLeft = Left
        mTop = Top
    End Sub

    ''' <summary>
    ''' Defaults for a new slave: port 502 (the standard Modbus TCP port), 9600 baud, 8 data bits, 1
    ''' stop bit, first type and parity, max byte data 250.
    ''' </summary>
    Private Sub cancella()
        cmbPortaCOM.Text = "1"
        txtNome.Text = String.Empty
        txtDescrizione.Text = String.Empty
        chkActive.Checked = True
        txtLocalePort.Value = 502
        cmbTipoConnessione.SelectedIndex = 0
        cmbBaudrate.SelectedItem = "9600"
        cmbDataBits.SelectedItem = "8"
        cmbStopBits.SelectedItem = "1"
        cmbParità.SelectedIndex = 0
        txtMaxByteData.Value = 250
    End Sub

    ''' <summary>
    ''' Only description and max byte data are written while the driver runs.
    ''' </summary>
    Private Sub applicaDriverAvviato()
        With mModbusSlave
            .Description = txtDescrizione.Text

            ' Rounds down to an even value and shows it back: 251 \ 2 = 125, times 2 gives 250.
            txtMaxByteData.Value = (txtMaxByteData.IntegerValue \ 2) * 2
            .MaxByteData = txtMaxByteData.IntegerValue
        End With
    End Sub

    ''' <summary>
    ''' Writes every control into the existing slave; type and parity are cast from SelectedIndex,
    ''' so combo order must match the enum order.
    ''' </summary>
    Private Sub frmToConn()
        Dim stopb As StopBitEnum
        If CStr(cmbStopBits.SelectedItem) = "1" Then
            stopb = StopBitEnum.One
        Else
            stopb = StopBitEnum.Two
        End If

        With mModbusSlave
            ' Called while .Name still holds the old name, before the property is overwritten.
            mModbusSlaveApplication.Project.Slaves.ChangeKey(mModbusSlave, txtNome.Text)
            .Name = txtNome.Text
            .Active = chkActive.Checked
            .ConnectionType = CType(cmbTipoConnessione.SelectedIndex, ConnectionType)
            .LocalPort = Decimal.ToInt32(txtLocalePort.Value)
            .BaudRate = CInt(cmbBaudrate.SelectedItem)
            .DataBits = CInt(cmbDataBits.SelectedItem)
            .StopBits = stopb
            .Parity = CType(cmbParità.SelectedIndex, ParityEnum)
            .SerialPort = Integer.Parse(cmbPortaCOM.Text)

            .ReadIntervalTimeout = txtReadIntervalTimeout.IntegerValue()
            .Description = txtDescrizione.Text

            txtMaxByteData.Value = (txtMaxByteData.IntegerValue \ 2) * 2
            .MaxByteData = txtMaxByteData.IntegerValue
        End With
        mNodoSlave.UpdateName()
    End Sub

    ''' <summary>
    ''' Copies the slave into the controls, clamping LocalPort into 1–65535 on the slave itself (0
    ''' becomes 1) so the port control accepts it.
    ''' </summary>
    Private Sub connToFrm()
        With mModbusSlave
            txtNome.Text = .Name
            txtDescrizione.Text = .Description
            chkActive.Checked = .Active
            cmbPortaCOM.Text = .SerialPort.ToString()
            txtMaxByteData.Value = .MaxByteData
            txtReadIntervalTimeout.Value = .ReadIntervalTimeout
            If .LocalPort < 1 Then .LocalPort = 1
            If .LocalPort > 65535 Then .LocalPort = 65535
            txtLocalePort.Value = CDec(.LocalPort)
            cmbTipoConnessione.SelectedIndex = CInt(.ConnectionType)
            cmbBaudrate.SelectedItem = .BaudRate.ToString()
            cmbDataBits.SelectedItem = .DataBits.ToString()
            If .StopBits = StopBitEnum.One Then
                cmbStopBits.SelectedItem = "1"
            Else
                cmbStopBits.SelectedItem = "2"
            End If
            cmbParità.SelectedIndex = CInt(.Parity)
        End With
        ' Setting the controls raised change events that marked the form modified; this resets the
        ' flag and revalidates.
        modifica(False)
    End Sub

    ''' <summary>
    ''' Builds a new slave from the controls with the same mappings as frmToConn, including the even
    ''' max byte data.
    ''' </summary>
    Private Function getNewClass() As ModbusSlave
        Dim oNewModbusSlave As New ModbusSlave()
        Dim stopb As StopBitEnum
        If CStr(cmbStopBits.SelectedItem) = "1" Then
            stopb = StopBitEnum.One
        Else
            stopb = StopBitEnum.Two
        End If
        With oNewModbusSlave
            .Name = txtNome.Text
            .Active = chkActive.Checked
            .ConnectionType = CType(cmbTipoConnessione.SelectedIndex, ConnectionType)
            .LocalPort = CInt(txtLocalePort.Text)
            .BaudRate = CInt(cmbBaudrate.SelectedItem)
            .DataBits = CInt(cmbDataBits.SelectedItem)
            .StopBits = stopb
            .Parity = CType(cmbParità.SelectedIndex, ParityEnum)
            .SerialPort = Integer.Parse(cmbPortaCOM.Text)
            .Description = txtDescrizione.Text
            .ReadIntervalTimeout = txtReadIntervalTimeout.IntegerValue()
            txtMaxByteData.Value = CDec((Decimal.ToInt32(txtMaxByteData.Value) \ 2) * 2)
            .MaxByteData = Decimal.ToInt32(txtMaxByteData.Value)
        End With
        Return oNewModbusSlave
    End Function

    ''' <summary>
    ''' Valid means a valid name, a COM port text that parses as an integer, and a name not used by
    ''' another slave; an existing slave may keep its own name.
    ''' </summary>
    Private Sub modifica(ByVal modificato As Boolean)
        If Not mStartup Then
            mModificato = modificato
            Dim isOK As Boolean = txtNome.IsValid
            Try
                ' Parsed only as a check: "3" passes, "COM3" throws and marks the form invalid.
                Integer.Parse(cmbPortaCOM.Text)
            Catch
                isOK = False
            End Try

            If mNuova Then
                isOK = isOK AndAlso Not mModbusSlaveApplication.Project.Slaves.Contains(txtNome.Text)
            Else
                If txtNome.Text <> mModbusSlave.Name Then
                    isOK = isOK AndAlso Not mModbusSlaveApplication.Project.Slaves.Contains(txtNome.Text)
                End If
            End If

            mIsOK = isOK

            ' Passes position, count, validity and pending state so the navigation bar can update
            ' its buttons.
            NavigationBar.UpdateNavButtons(elementIndex, elementsCount, isOK, modificato)

        End If
    End Sub

    ''' <summary>
    ''' Every other editable control funnels into modifica; cmbTipoConnessione also drives
    ''' visibility through its own handler.
    ''' </summary>
    Private Sub controlChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocalePort.ValueChanged, _
                                                                    cmbTipoConnessione.SelectedIndexChanged, _
                                                                    cmbPortaCOM.SelectedIndexChanged, _
                                                                    cmbPortaCOM.TextChanged, _
                                                                    txtDescrizione.TextChanged, _
                                                                    txtMaxByteData.ValueChanged, _
                                                                    cmbBaudrate.SelectedIndexChanged, _
                                                                    cmbDataBits.SelectedIndexChanged, _
                                                                    cmbStopBits.SelectedIndexChanged, _
                                                                    cmbParità.SelectedIndexChanged, _
                                                                    txtReadIntervalTimeout.ValueChanged, _
                                                                    chkActive.CheckedChanged

        modifica(True)
    End Sub

    Private ReadOnly Property elementsCount() As Integer
        Get
            Return mModbusSlaveApplication.Project.Slaves.Count
        End Get
    End Property

    ''' <summary>
    ''' Position of the current slave in Project.Slaves, used for navigation bounds.
    ''' </summary>
    Private ReadOnly Property elementIndex() As Integer
        Get
            Return mModbusSlaveApplication.Project.Slaves.IndexOf(mModbusSlave)
        End Get
    End Property

    ''' <summary>
    ''' Navigation works only on a valid form and stops at the first and last slave.
    ''' </summary>
    Private Sub frm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If mIsOK Then
            If e.KeyCode = Keys.PageDown Then
                Dim index As Integer = elementIndex
                If index < elementsCount - 1 Then
                    doScroll(index + 1)
                End If
            ElseIf e.KeyCode = Keys.PageUp Then
                Dim index As Integer = elementIndex
                If index > 0 Then
                    doScroll(index - 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies pending edits first, then loads the slave at index; assumes tree root nodes and
    ''' Project.Slaves share the same order.
    ''' </summary>
    Private Sub doScroll(ByVal index As Integer)
        If mModificato Then
            applica()
        End If
        mNodoSlave = CType(ModbusSlaveForm.GetTreeView().Nodes(index), NodoSlave)
        mModbusSlave = mModbusSlaveApplication.Project.Slaves.Item(index)
        connToFrm()

        txtNome.Select()
    End Sub

    ''' <summary>
    ''' Unlike frm_KeyDown, this neither checks mIsOK nor range-checks the index before calling
    ''' doScroll.
    ''' </summary>
    Private Sub performScroll(ByVal type As NavigationBar.PerformScrollType)
        Select Case type
            Case NavigationBar.PerformScrollType.First
                doScroll(0)
            Case NavigationBar.PerformScrollType.Next
                doScroll(elementIndex + 1)
            Case NavigationBar.PerformScrollType.Prev
                doScroll(elementIndex - 1)
            Case NavigationBar.PerformScrollType.Last
                doScroll(elementsCount - 1)
        End Select
    End Sub

End Class
