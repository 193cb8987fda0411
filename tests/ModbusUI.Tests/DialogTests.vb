Imports Landador
Imports Landador.Modbus
Imports Landador.ModbusUI

''' <summary>
''' The dialogs on a made project: slave "S1" with a holding-register area "HR", shown in the
''' slave window that a host form owns. Fields are filled and OK pressed as a user would.
''' </summary>
Public Class DialogTests
    Implements IModbusSlaveApplication, IDisposable

    Private ReadOnly mHost As New Form
    Private ReadOnly mSlave As New ModbusSlave With {.Name = "S1"}
    Private ReadOnly mArea As New MemoryArea With {.Name = "HR", .Type = DataModel.HoldingRegisters, .Length = 10}
    Private ReadOnly mWindow As frmMBSlave

    Public Property MainForm As IModbusSlaveForm Implements IModbusSlaveApplication.MainForm
    Public ReadOnly Property Project As New ModbusSlaveProject Implements IModbusSlaveApplication.Project
    Public ReadOnly Property DriverAvviato As Boolean Implements IModbusSlaveApplication.DriverAvviato
    Public Property Modificato As Boolean Implements IModbusSlaveApplication.Modificato
    Public ReadOnly Property Logger As New WelroFen.Log("test", Nothing) Implements IModbusSlaveApplication.Logger
    Public ReadOnly Property HTMLHelp As New Configurazione.HTMLHelp("none.chm") Implements IModbusSlaveApplication.HTMLHelp
    Public ReadOnly Property Icon As Icon Implements IModbusSlaveApplication.Icon

    Public Sub New()
        mSlave.MemoryAreas.Add(mArea)
        Project.Slaves.Add(mSlave)
        mHost.Show()
        mWindow = New frmMBSlave(Me)
        mWindow.Show(mHost)
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mWindow.Dispose()
        mHost.Dispose()
    End Sub

    Private ReadOnly Property Nodo As NodoSlave
        Get
            Return DirectCast(mWindow.GetTreeView().Nodes(0), NodoSlave)
        End Get
    End Property

    Private Shared Function Ctl(Of T As Control)(frm As Form, name As String) As T
        Return DirectCast(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Shows the dialog over the slave window, lets fill set its fields, presses OK.</summary>
    Private Sub Conferma(frm As Form, fill As Action)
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
        Dim frm As New frmConnessioni(Me, Nodo)
        Conferma(frm, Sub()
                          Ctl(Of TextBox)(frm, "txtNome").Text = "S2"
                          Ctl(Of ComboBox)(frm, "cmbTipoConnessione").SelectedIndex = ConnectionType.Serial
                          Ctl(Of ComboBox)(frm, "cmbDataBits").SelectedItem = "7"
                          Ctl(Of NumericUpDown)(frm, "txtMaxByteData").Value = 101
                      End Sub)
        Assert.Equal("S2", Nodo.Text)
        Assert.Equal(ConnectionType.Serial, mSlave.ConnectionType)
        Assert.Equal(7, mSlave.DataBits)
        Assert.Equal(100, mSlave.MaxByteData)
        Assert.True(Modificato)
        Assert.True(Project.Slaves.Remove("S2"))
    End Sub

    <Fact>
    Public Sub TheAreaDialogAddsACoilAreaToTheSlaveAndItsNode()
        Dim frm As New frmMemoryArea(Me, Nodo)
        Conferma(frm, Sub()
                          Ctl(Of TextBox)(frm, "txtNome").Text = "Coils"
                          Ctl(Of ComboBox)(frm, "cmbTipo").SelectedIndex = DataModel.OutputCoils
                          Ctl(Of NumericUpDown)(frm, "txtSize").Value = 16
                      End Sub)
        Dim area = mSlave.MemoryAreas(1)
        Assert.Equal(("Coils", DataModel.OutputCoils, 16), (area.Name, area.Type, area.Length))
        Assert.Equal("Coils (0x, 1)", Nodo.Nodes(1).Text)
    End Sub

    <Fact>
    Public Sub DeletingAnAreaRemovesItWithItsUnmappedVariable()
        mArea.Variables.Add(New Variable With {.Name = "V1", .Address = 2, .DataType = ModbusSlaveDataType.TYPE_INT})
        Dim tv = mWindow.GetTreeView()
        tv.SelectedNode = Nodo.Nodes(0)
        mWindow.ActiveControl = tv
        Application.DoEvents()
        DirectCast(Ctl(Of MenuStrip)(mWindow, "mnuStrip").Items("msEdit"), ToolStripMenuItem).DropDownItems("msEditElimina").PerformClick()
        Application.DoEvents()
        Assert.Empty(mSlave.MemoryAreas)
        Assert.Empty(mArea.Variables)
    End Sub

    <Fact>
    Public Sub TheBitDialogWritesBit15OfARegister()
        Dim frm As New frmRegisterEditBool(3, mArea)
        Conferma(frm, Sub()
                          Ctl(Of CheckBox)(frm, "CheckBox0").Checked = True
                          Ctl(Of CheckBox)(frm, "CheckBox15").Checked = True
                      End Sub)
        Assert.Equal(&H8001US, mArea.UInt16(3))
    End Sub
End Class
