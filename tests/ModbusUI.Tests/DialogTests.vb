Imports Landador
Imports Landador.Modbus
Imports Landador.ModbusUI
Imports C1.Win.FlexGrid

''' <summary>
''' The dialogs on a made project: slave "S1" with a holding-register area "HR", shown in the
''' slave window that a host form owns. Fields are filled and OK pressed as a user would.
''' </summary>
Public Class DialogTests
    Implements IModbusSlaveApplication, IDisposable

    ''' <summary>
    ''' Owns the slave window and, in Griglia, hosts the ModbusSlaveControl.
    ''' </summary>
    Private ReadOnly mHost As New Form
    Private ReadOnly mSlave As New ModbusSlave With {.Name = "S1"}
    Private ReadOnly mArea As New MemoryArea With {.Name = "HR", .Type = DataModel.HoldingRegisters, .Length = 10}
    Private ReadOnly mWindow As frmMBSlave

    Public Property MainForm As IModbusSlaveForm Implements IModbusSlaveApplication.MainForm
    Public ReadOnly Property Project As New ModbusSlaveProject Implements IModbusSlaveApplication.Project
    ''' <summary>
    ''' Has no setter, so it always reads False.
    ''' </summary>
    Public ReadOnly Property DriverAvviato As Boolean Implements IModbusSlaveApplication.DriverAvviato
    ''' <summary>
    ''' Set by the dialogs when they change the project; the rename test checks it.
    ''' </summary>
    Public Property Modificato As Boolean Implements IModbusSlaveApplication.Modificato
    Public ReadOnly Property Logger As New WelroFen.Log("test", Nothing) Implements IModbusSlaveApplication.Logger
    Public ReadOnly Property HTMLHelp As New Configurazione.HTMLHelp("none.chm") Implements IModbusSlaveApplication.HTMLHelp
    Public ReadOnly Property Icon As Icon Implements IModbusSlaveApplication.Icon

    ''' <summary>
    ''' The area and slave are added before the window is built, so its tree starts with the slave
    ''' node; DoEvents lets the shown windows finish loading.
    ''' </summary>
    Public Sub New()
        mSlave.MemoryAreas.Add(mArea)
        Project.Slaves.Add(mSlave)
        mHost.Show()
        mWindow = New frmMBSlave(Me)
        mWindow.Show(mHost)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The window is disposed before the host form that owns it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mWindow.Dispose()
        mHost.Dispose()
    End Sub

    Private ReadOnly Property Nodo As NodoSlave
        Get
            ' The project holds one slave, so the first root node is always its node, renamed or
            ' not.
            Return DirectCast(mWindow.GetTreeView().Nodes(0), NodoSlave)
        End Get
    End Property

    Private Shared Function Ctl(Of T As Control)(frm As Form, name As String) As T
        ' Searches child controls at every depth; a missing name throws on index 0, a wrong type
        ' on the cast.
        Return DirectCast(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Shows the dialog over the slave window, lets fill set its fields, presses OK.</summary>
    Private Sub Conferma(frm As Form, fill As Action)
        ' Using disposes the dialog once OK has run; DoEvents before fill lets its load handlers
        ' set defaults first, and after the click lets posted work finish.
        Using frm
            frm.Show(mWindow)
            Application.DoEvents()
            fill()
            Ctl(Of Button)(frm, "btnOK").PerformClick()
            Application.DoEvents()
        End Using
    End Sub

    <Fact>
    Public Sub TheSlaveDialogRenamesTheSlaveUnderItsNewKey()
        ' Given the node, the dialog edits the existing slave instead of adding one.
        Dim frm As New frmConnessioni(Me, Nodo)
        Conferma(frm, Sub()
                          Ctl(Of TextBox)(frm, "txtNome").Text = "S2"
                          ' The combo's indices are taken to match the ConnectionType values.
                          Ctl(Of ComboBox)(frm, "cmbTipoConnessione").SelectedIndex = ConnectionType.Serial
                          Ctl(Of ComboBox)(frm, "cmbDataBits").SelectedItem = "7"
                          Ctl(Of NumericUpDown)(frm, "txtMaxByteData").Value = 101
                      End Sub)
        Assert.Equal("S2", Nodo.Text)
        Assert.Equal(ConnectionType.Serial, mSlave.ConnectionType)
        Assert.Equal(7, mSlave.DataBits)
        ' The 101 typed is stored as 100.
        Assert.Equal(100, mSlave.MaxByteData)
        Assert.True(Modificato)
        ' Remove succeeding shows the project holds the slave under its new key "S2".
        Assert.True(Project.Slaves.Remove("S2"))
    End Sub

    <Fact>
    Public Sub TheAreaDialogAddsACoilAreaToTheSlaveAndItsNode()
        Dim frm As New frmMemoryArea(Me, Nodo)
        Conferma(frm, Sub()
                          Ctl(Of TextBox)(frm, "txtNome").Text = "Coils"
                          ' As above, the combo index is the DataModel value.
                          Ctl(Of ComboBox)(frm, "cmbTipo").SelectedIndex = DataModel.OutputCoils
                          Ctl(Of NumericUpDown)(frm, "txtSize").Value = 16
                      End Sub)
        ' Index 1, since "HR" is still at index 0.
        Dim area = mSlave.MemoryAreas(1)
        Assert.Equal(("Coils", DataModel.OutputCoils, 16), (area.Name, area.Type, area.Length))
        Assert.Equal("Coils (0x, 1)", Nodo.Nodes(1).Text)
    End Sub

    <Fact>
    Public Sub DeletingAnAreaRemovesItWithItsUnmappedVariable()
        ' V1 gets no entry in Project.DictionaryVars, so it is unmapped.
        mArea.Variables.Add(New Variable With {.Name = "V1", .Address = 2, .DataType = ModbusSlaveDataType.TYPE_INT})
        Dim tv = mWindow.GetTreeView()
        tv.SelectedNode = Nodo.Nodes(0)
        ' The tree must hold focus and have the area selected for Delete to act on the area.
        mWindow.ActiveControl = tv
        Application.DoEvents()
        DirectCast(Ctl(Of MenuStrip)(mWindow, "mnuStrip").Items("msEdit"), ToolStripMenuItem).DropDownItems("msEditElimina").PerformClick()
        Application.DoEvents()
        Assert.Empty(mSlave.MemoryAreas)
        ' The area's variables are cleared along with the area itself.
        Assert.Empty(mArea.Variables)
    End Sub

    <Fact>
    Public Sub TheBitDialogWritesBit15OfARegister()
        Dim frm As New frmRegisterEditBool(3, mArea)
        Conferma(frm, Sub()
                          Ctl(Of CheckBox)(frm, "CheckBox0").Checked = True
                          Ctl(Of CheckBox)(frm, "CheckBox15").Checked = True
                      End Sub)
        ' Bit 0 gives 0x0001 and bit 15 0x8000, so register 3 holds 0x8001.
        Assert.Equal(&H8001US, mArea.UInt16(3))
    End Sub

    <Fact>
    Public Sub TheSlaveDialogStoresTheTimeoutTypedForANewSerialSlave()
        Dim frm As New frmConnessioni(Me)
        Conferma(frm, Sub()
                          Ctl(Of TextBox)(frm, "txtNome").Text = "S2"
                          Ctl(Of ComboBox)(frm, "cmbTipoConnessione").SelectedIndex = ConnectionType.Serial
                          Ctl(Of NumericUpDown)(frm, "txtReadIntervalTimeout").Value = 20
                      End Sub)
        Assert.Equal(20, Project.Slaves("S2").ReadIntervalTimeout)
    End Sub

    <Fact>
    Public Sub TheNameHeaderSortsTheVariablesByNameAfterAnotherColumn()
        For Each n In {"B", "A", "C"}
            ' Addresses follow the loop order: B at 1, A at 2, C at 3, so sorting by address alone
            ' does not sort by name.
            mArea.Variables.Add(New Variable With {.Name = n, .AddressBase1 = CUShort(mArea.Variables.Count + 1), .DataType = ModbusSlaveDataType.TYPE_INT})
        Next
        mWindow.GetTreeView().SelectedNode = Nodo.Nodes(0)
        mWindow.AggiornaGrids(True)
        Dim grd = Ctl(Of C1FlexGrid)(mWindow, "grdVariabili")
        ' A click on a header cell: Indirizzo, then Nome.
        Dim clic = GetType(C1FlexGrid).BaseType.GetMethod("Sort", Privato)
        clic.Invoke(grd, {1})
        clic.Invoke(grd, {0})
        ' Rows 1 to 3 skip the header row 0.
        Dim nomi = Enumerable.Range(1, 3).Select(Function(r) DirectCast(grd.Rows(r).DataSource, Variable).Name).ToArray()
        ' The order expected is the name order in whichever direction the default comparer is set.
        Assert.Equal(If(VariableComparer.Default.IsAscending, {"A", "B", "C"}, {"C", "B", "A"}), nomi)
    End Sub

    ''' <summary>The host's side of a mapping: no parameters.</summary>
    Private Class MapVuota
        Inherits Mapping.Map
        Public Overrides ReadOnly Property Parameters As New List(Of String)
    End Class

    ''' <summary>
    ''' Used for the reflective calls into the grid's non-public members.
    ''' </summary>
    Private Const Privato = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Maps the variables into the area as the host does and shows them in the address grid of a
    ''' ModbusSlaveControl on the host form.
    ''' </summary>
    Private Function Griglia(ParamArray vars As Variable()) As C1FlexGrid
        For Each v In vars
            mArea.Variables.Add(v)
            Dim m As New Mapping.Mapping With {.Map1 = New MapVuota}
            Project.Mappings.Add(m)
            ' Linking each variable to a mapping marks it as mapped, so the grid shows it.
            Project.DictionaryVars(v) = m
        Next
        ToolStripManager.Renderer = New Controlli.Renderer.Office2007Renderer()
        Dim ctl As New ModbusSlaveControl With {.Dock = DockStyle.Fill}
        mHost.Controls.Add(ctl)
        ' UpdateTV fills the control from the project's slaves, variables and mappings.
        ctl.UpdateTV(Project.Slaves, Project.DictionaryVars, Project.Mappings)
        Application.DoEvents()
        Return DirectCast(ctl.Controls.Find("grd", True)(0), C1FlexGrid)
    End Function

    ''' <summary>Selects the rows of the moved variables and drops them on a row, as a drag inside the grid does.</summary>
    Private Shared Sub Trascina(grd As C1FlexGrid, riga As Integer, ParamArray spostate As Variable())
        For r = 1 To grd.Rows.Count - 1
            ' Row 0 is the header; a row is selected only if its UserData is one of the moved
            ' variables.
            grd.Rows(r).Selected = spostate.Contains(grd.Rows(r).UserData)
        Next
        ' The drop row is read from this private field, so it is set before the drop event.
        GetType(C1FlexGrid).BaseType.GetField("mMouseRow", Privato).SetValue(grd, riga)
        ' "InternalDrop" data with a Move effect makes the drop count as a move within the grid.
        GetType(Control).GetMethod("OnDragDrop", Privato).Invoke(grd, {New DragEventArgs(New DataObject("InternalDrop"), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)})
    End Sub

    Private Shared Function RigaDi(grd As C1FlexGrid, indirizzo As Integer) As Integer
        ' First throws if no row carries that address in column 0.
        Return Enumerable.Range(1, grd.Rows.Count - 1).First(Function(r) CInt(grd.GetUserData(r, 0)) = indirizzo)
    End Function

    <Fact>
    Public Sub MovingBitsAndTwoRegistersKeepsTheRegistersTogetherAndTheNextVariable()
        Dim b As New Variable With {.Name = "B", .AddressBase1 = 1, .Bit = 0, .DataType = ModbusSlaveDataType.TYPE_BOOLEAN}
        Dim i1 As New Variable With {.Name = "I1", .AddressBase1 = 2, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim i2 As New Variable With {.Name = "I2", .AddressBase1 = 3, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim y As New Variable With {.Name = "Y", .AddressBase1 = 9, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim grd = Griglia(b, i1, i2, y)
        ' B, I1 and I2 at 1 to 3 are dropped on the row of address 6.
        Trascina(grd, RigaDi(grd, 6), b, i1, i2)
        Assert.Equal({6US, 7US, 8US}, {b.AddressBase1, i1.AddressBase1, i2.AddressBase1})
        ' Y at 9 lies past the moved block at 6 to 8, and stays in the area.
        Assert.Contains(y, mArea.Variables)
    End Sub

    <Fact>
    Public Sub ABitMovedOnARegisterLandsOnItsFirstBit()
        Dim b As New Variable With {.Name = "B", .AddressBase1 = 1, .Bit = 0, .DataType = ModbusSlaveDataType.TYPE_BOOLEAN}
        Dim grd = Griglia(b)
        Trascina(grd, RigaDi(grd, 6), b)
        ' Whatever bit it had, a bit dropped on a register row goes to bit 0.
        Assert.Equal((6US, 0), (b.AddressBase1, b.Bit))
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(-1)>
    Public Sub ADropOnTheHeaderOrBelowTheRowsMovesNothing(riga As Integer)
        Dim i1 As New Variable With {.Name = "I1", .AddressBase1 = 2, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim y As New Variable With {.Name = "Y", .AddressBase1 = 1, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim grd = Griglia(i1, y)
        ' Row 0 is the header and -1 is no row; neither drop changes any address.
        Trascina(grd, riga, i1)
        Assert.Equal(2US, i1.AddressBase1)
        ' Y at 1 and I1 at 2 keep their places in address order.
        Assert.Equal({y, i1}.ToList(), mArea.Variables.OrderBy(Function(v) v.AddressBase1).ToList())
    End Sub

    <Fact>
    Public Sub ARegisterDroppedOnABitRowTakesThatRegisterAndKeepsTheNext()
        Dim i1 As New Variable With {.Name = "I1", .AddressBase1 = 2, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim b As New Variable With {.Name = "B", .AddressBase1 = 6, .Bit = 0, .DataType = ModbusSlaveDataType.TYPE_BOOLEAN}
        Dim y As New Variable With {.Name = "Y", .AddressBase1 = 7, .DataType = ModbusSlaveDataType.TYPE_INT}
        Dim grd = Griglia(i1, b, y)
        ' The target is five rows below register 6's row; I1 still lands on 6, and Y at 7 is kept.
        Trascina(grd, RigaDi(grd, 6) + 5, i1)
        Assert.Equal(6US, i1.AddressBase1)
        Assert.Contains(y, mArea.Variables)
    End Sub
End Class
