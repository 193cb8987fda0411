' Creates or edits one memory area of a Modbus slave through a dialog tied to the slave's tree
' node. A Nothing area node puts it in new mode: on load it shows default values; otherwise it
' copies the area into the controls. Every control change goes through modifica, which checks the
' name and refreshes the navigation buttons. OK and Apply go through applica, which either adds a
' new area and tree node or writes the fields back, then flags the application as modified and
' refreshes the owner's grids. Paging keys and the navigation bar step through the slave's areas
' by index, saving pending edits first, and the window position is shared across instances.
Imports Landador.Modbus
Imports Landador.Extensions

Public Class frmMemoryArea

  Private ReadOnly mModbusSlaveApplication As IModbusSlaveApplication
  Private mMemoryArea As Landador.Modbus.MemoryArea
  Private ReadOnly mModbusSlave As Landador.Modbus.ModbusSlave
  Private mNodoMemoryArea As NodoMemoryArea
  Private ReadOnly mNodoSlave As NodoSlave
  Private mNuova As Boolean
  Private mModificato As Boolean
  Private mIsOK As Boolean

  Private ReadOnly mEP As New ErrorProvider
  ''' <summary>
  ''' Set only as the last step of the constructor, so modifica ignores change events raised before
  ''' the fields above are assigned.
  ''' </summary>
  Private ReadOnly mInitOK As Boolean

  ''' <summary>
  ''' Shared, so the next dialog opens where the last one closed; -1 means nothing saved yet and the
  ''' designer's start position is kept.
  ''' </summary>
  Private Shared mLeft As Integer = -1
  Private Shared mTop As Integer = -1

  Public Sub New(ByVal modbusSlaveApplication As IModbusSlaveApplication, _
                 ByVal nodoSlave As NodoSlave, _
                 ByVal memoryArea As NodoMemoryArea)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call.
    mModbusSlaveApplication = modbusSlaveApplication
    mNodoSlave = nodoSlave
    mModbusSlave = mNodoSlave.Slave

    mNodoMemoryArea = memoryArea
    If Not memoryArea Is Nothing Then
      mMemoryArea = mNodoMemoryArea.MemoryArea
    End If
    ' New mode depends only on a Nothing node; mMemoryArea stays Nothing until applica builds it.
    mNuova = (memoryArea Is Nothing)

    posizionaFinestra()

    mInitOK = True
  End Sub

  Public Sub New(ByVal modbusSlaveApplication As IModbusSlaveApplication, _
                 ByVal conn As NodoSlave)
    Me.New(modbusSlaveApplication, conn, Nothing)
  End Sub

  Private Sub posizionaFinestra()
    ' Both coordinates are written together in frm_Closing, so a saved position is recognised when
    ' either one differs from -1.
    If mLeft <> -1 OrElse mTop <> -1 Then
      StartPosition = FormStartPosition.Manual
      Left = mLeft
      Top = mTop
    End If
  End Sub

#Region " Event Handlers "

  Private Sub NavigationBar_ButtonHelpClick(ByVal sender As Object, _
                                            ByVal e As EventArgs) Handles NavigationBar.ButtonHelpClick
    mModbusSlaveApplication.HTMLHelp.VisualizzaTopic(Tag.ToString, Nothing)
  End Sub

  Private Sub NavigationBar_ButtonOkClick(ByVal sender As Object, _
                                          ByVal e As EventArgs) Handles NavigationBar.ButtonOkClick
    ' OK writes only when something changed and the name passed modifica's check; otherwise the
    ' dialog closes and pending edits are dropped.
    If mModificato AndAlso mIsOK Then
      applica()
    End If

    Close()
  End Sub

  Private Sub NavigationBar_ButtonApplyClick(ByVal sender As Object, _
                                             ByVal e As EventArgs) Handles NavigationBar.ButtonApplyClick
    applica()
  End Sub

#End Region

  Private Sub applica()
    Dim removeVariables As Boolean

    ' While the driver runs, only the description and SaveValues are written back; the structural
    ' fields are locked in form_Load.
    If mModbusSlaveApplication.DriverAvviato Then
      applicaDriverAvviato()

    ElseIf mNuova Then
      mMemoryArea = getNewClass()
      mModbusSlave.MemoryAreas.Add(mMemoryArea)

      mNodoMemoryArea = New NodoMemoryArea(mMemoryArea)
      mNodoSlave.Nodes.Add(mNodoMemoryArea)
      mNodoMemoryArea.TreeView.SelectedNode = mNodoMemoryArea

      mNuova = False

    Else
      With mMemoryArea
        Dim wasRegisterArea As Boolean = .IsRegisterArea

        .Name = txtNome.Text
        .Address = CInt(txtIndirizzo.Value)
        .Type = cmbTipo.SelectedIndex
        ' Computed after Type is assigned, so IsRegisterArea reflects the new type: moving from a
        ' register type to a non-register one sets this, and the variables are cleared after the
        ' With block.
        removeVariables = (wasRegisterArea AndAlso Not mMemoryArea.IsRegisterArea)
        .BigEndianByte = chkSwapByte.Checked
        .BigEndianWord = chkSwapWord.Checked
        .BigEndianDWord = chkSwapDword.Checked
        .Length = CInt(txtSize.Value)

        applicaDriverAvviato()
      End With
    End If

    If removeVariables Then
      mMemoryArea.Variables.Clear()
    End If

    ' Resets the changed flag and rechecks the name; with mNuova now False, the area's own name is
    ' no longer counted as a duplicate.
    modifica(False)
    mModbusSlaveApplication.Modificato = True

    mNodoMemoryArea.UpdateName()

    ' The owner must implement IModbusSlaveForm, or this cast throws.
    DirectCast(Owner, IModbusSlaveForm).AggiornaGrids(True)
  End Sub

  Private Sub init()
    ' Only adds the ranges to the tooltips: 1 to 255 for the address and 10 to 65536 for the size.
    txtIndirizzo.AddMinMaxToToolTip(TT, 1, 255)
    txtSize.AddMinMaxToToolTip(TT, 10, 65536)

    NavigationBar.PerformScroll = New Landador.Controlli.NavigationBar.PerformScrollDelegate(AddressOf performScroll)
  End Sub

  Private Sub rendering()
    'aggiorno il colore di background della maschera
    If Owner.BackColor <> SystemColors.Control Then
      BackColor = Owner.BackColor
    End If
  End Sub

  Private Sub form_Load(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles MyBase.Load
    Icon = Owner.Icon

    init()
    rendering()

    With ModbusUIConfig.Config.Definition
      Landador.Utils.ControlUtils.SetDataSourceCombo(cmbTipo, .ElencoArea)
    End With

    ' cancella raises controlChanged and mInitOK is already True, so a new area starts out flagged
    ' as modified.
    If mNuova Then
      cancella()
    Else
      clsToFrm()
    End If

    txtNome.Focus()

    ' The description and save-values controls stay enabled, matching what applicaDriverAvviato
    ' writes.
    If mModbusSlaveApplication.DriverAvviato Then
      txtNome.Enabled = False
      cmbTipo.Enabled = False
      txtIndirizzo.Enabled = False
      chkSwapByte.Enabled = False
      chkSwapDword.Enabled = False
      chkSwapWord.Enabled = False
      txtSize.Enabled = False
    End If
  End Sub

  Private Sub eventiValidating(ByVal sender As System.Object, _
                               ByVal e As EventArgs) Handles txtNome.TextChanged
    ' Only txtNome is wired to this handler, so the cast holds.
    Dim c As Landador.Controlli.RegExTextBox2 = CType(sender, Landador.Controlli.RegExTextBox2)

    If c.IsValid Then
      mEP.SetError(c, String.Empty)
    Else
      mEP.SetError(c, c.GetErrorMessage())
    End If

    modifica(True)
  End Sub

  Private Sub textbox_Enter(ByVal sender As Object, _
                            ByVal e As EventArgs) Handles txtDescrizione.Enter
    DirectCast(sender, TextBox).SelectAll()
  End Sub

  Private Sub frm_Closing(ByVal sender As Object, _
                          ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    ' Saved here so that posizionaFinestra can place the next instance.
    mLeft = Left
    mTop = Top
  End Sub

  Private Sub cancella()
    txtNome.Text = String.Empty
    txtDescrizione.Text = String.Empty
    txtIndirizzo.Value = 1
    cmbTipo.SelectedIndex = 3
    txtSize.Value = 1000
    chkSaveValues.Checked = False
    chkSwapByte.Checked = False
    chkSwapDword.Checked = False
    chkSwapWord.Checked = False
  End Sub

  Private Sub applicaDriverAvviato()
    With mMemoryArea
      .Description = txtDescrizione.Text
      .SaveValues = chkSaveValues.Checked
    End With
  End Sub

  Private Function getNewClass() As Landador.Modbus.MemoryArea
    Return New Landador.Modbus.MemoryArea() With {.Name = txtNome.Text, _
                                                .Address = CInt(txtIndirizzo.Value), _
                                                .Length = CInt(txtSize.Value), _
                                                .Type = cmbTipo.SelectedIndex, _
                                                .Description = txtDescrizione.Text, _
                                                .BigEndianByte = chkSwapByte.Checked, _
                                                .BigEndianWord = chkSwapWord.Checked, _
                                                .BigEndianDWord = chkSwapDword.Checked, _
                                                .SaveValues = chkSaveValues.Checked}
  End Function

  Private Sub clsToFrm()
    With mMemoryArea
      txtNome.Text = .Name
      txtDescrizione.Text = .Description
      txtIndirizzo.Value = .Address
      cmbTipo.SelectedIndex = .Type
      chkSwapByte.Checked = .BigEndianByte
      chkSwapWord.Checked = .BigEndianWord
      chkSwapDword.Checked = .BigEndianDWord
      txtSize.Value = .Length
      chkSaveValues.Checked = .SaveValues
    End With

    modifica(False)
  End Sub

  Private Sub controlChanged(ByVal sender As Object, _
                           ByVal e As EventArgs) Handles cmbTipo.SelectedIndexChanged, _
                                                         txtSize.ValueChanged, _
                                                         txtIndirizzo.ValueChanged, _
                                                         txtDescrizione.TextChanged, _
                                                         chkSwapByte.CheckedChanged, _
                                                         chkSwapWord.CheckedChanged, _
                                                         chkSwapDword.CheckedChanged, _
                                                         chkSaveValues.CheckedChanged
    modifica(True)
  End Sub

  ''' <summary>
  ''' The name is valid when txtNome accepts it and no other area uses it. For an existing area the
  ''' uniqueness test runs only when the name has changed, so its own name does not fail. The result
  ''' is kept in mIsOK, which gates OK and paging.
  ''' </summary>
  Private Sub modifica(ByVal modificato As Boolean)
    If mInitOK Then
      mModificato = modificato

      Dim ok As Boolean = txtNome.IsValid
      If mNuova Then
        ok = ok AndAlso Not mModbusSlave.MemoryAreas.Contains(txtNome.Text)
      ElseIf txtNome.Text <> mMemoryArea.Name Then
        ok = ok AndAlso Not mModbusSlave.MemoryAreas.Contains(txtNome.Text)
      End If
      mIsOK = ok

      NavigationBar.UpdateNavButtons(elementIndex, elementsCount, ok, modificato)
    End If
  End Sub

  Private ReadOnly Property elementsCount() As Integer
    Get
      Return mModbusSlave.MemoryAreas.Count
    End Get
  End Property

  Private ReadOnly Property elementIndex() As Integer
    Get
      ' The current area's position in the slave's list; doScroll uses the same index for the tree
      ' nodes, so the child nodes must follow the list order.
      Return mModbusSlave.MemoryAreas.IndexOf(mMemoryArea)
    End Get
  End Property

#Region " Key Down "

  Private Sub frm_KeyDown(ByVal sender As Object, _
                          ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    ' Paging is allowed only when the name is valid. For example, with 3 areas and index 2,
    ' PageDown does nothing and PageUp moves to index 1.
    If mIsOK Then
      If e.KeyCode = Keys.PageDown Then
        Dim i As Integer = elementIndex
        If i < elementsCount - 1 Then
          doScroll(i + 1)
        End If
      ElseIf e.KeyCode = Keys.PageUp Then
        Dim i As Integer = elementIndex
        If i > 0 Then
          doScroll(i - 1)
        End If
      End If
    End If
  End Sub

  Private Sub doScroll(ByVal index As Integer)
    ' Pending edits are applied before the area and its node are swapped for the ones at the
    ' target index.
    If mModificato Then
      applica()
    End If

    mNodoMemoryArea = mNodoSlave.Nodes(index)
    mMemoryArea = mModbusSlave.MemoryAreas(index)
    clsToFrm()

    ' Select puts the cursor back on the name field for the area just loaded.
    txtNome.Select()
  End Sub

  ''' <summary>
  ''' Unlike the key handler, Next and Prev pass the neighbouring index without a range check here.
  ''' </summary>
  Private Sub performScroll(ByVal type As Controlli.NavigationBar.PerformScrollType)
    Select Case type
      Case Controlli.NavigationBar.PerformScrollType.First : doScroll(0)
      Case Controlli.NavigationBar.PerformScrollType.Next : doScroll(elementIndex + 1)
      Case Controlli.NavigationBar.PerformScrollType.Prev : doScroll(elementIndex - 1)
      Case Controlli.NavigationBar.PerformScrollType.Last : doScroll(elementsCount - 1)
    End Select
  End Sub

#End Region

End Class
