Imports Landador
Imports Landador.Modbus
Imports Landador.ModbusUI

''' <summary>
''' The host's part of the slave dialogs and no more. The main form holds the project and owns
''' frmMBSlave; its signals (the data types on the left) are mapped to slave variables by dragging
''' them onto a row of the address grid; while running it connects the active slaves and ticks
''' their simulation once a second.
''' </summary>
Public Class MainForm
    Inherits Form
    Implements IModbusSlaveApplication

    Private WithEvents btnSlave As New ToolStripButton("Slave Modbus...")
    ''' <summary>
    ''' CheckOnClick makes each click flip Checked, and DriverAvviato reads that state, so the
    ''' button itself is the running flag.
    ''' </summary>
    Private WithEvents btnAvvia As New ToolStripButton("Avvia") With {.CheckOnClick = True}
    Private WithEvents lstSegnali As New ListBox With {.Dock = DockStyle.Left, .Width = 130}
    Private WithEvents slaveCtl As New ModbusSlaveControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' A Windows Forms timer, since Tick is handled: it fires on the UI thread once a second while
    ''' Enabled.
    ''' </summary>
    Private WithEvents tmr As New Timer With {.Interval = 1000}

    Public Property ModbusSlaveForm As IModbusSlaveForm Implements IModbusSlaveApplication.MainForm
    Public ReadOnly Property Project As New ModbusSlaveProject Implements IModbusSlaveApplication.Project
    Public Property Modificato As Boolean Implements IModbusSlaveApplication.Modificato
    Public ReadOnly Property Logger As New WelroFen.Log("ModbusSlaveHost", "ModbusSlaveHost.log") Implements IModbusSlaveApplication.Logger
    Public ReadOnly Property HTMLHelp As New Configurazione.HTMLHelp("ModbusSlaveHost.chm") Implements IModbusSlaveApplication.HTMLHelp

    Public ReadOnly Property DriverAvviato As Boolean Implements IModbusSlaveApplication.DriverAvviato
        Get
            Return btnAvvia.Checked
        End Get
    End Property

    ''' <summary>
    ''' Named AppIcon because Form already declares Icon; it hands the dialogs the form's own icon.
    ''' </summary>
    Private ReadOnly Property AppIcon As Icon Implements IModbusSlaveApplication.Icon
        Get
            Return Icon
        End Get
    End Property

    <STAThread>
    Public Shared Sub Main()
        ' Set before the first form exists, so every strip left on the default render mode uses
        ' this renderer.
        ToolStripManager.Renderer = New Controlli.Renderer.Office2007Renderer()
        Application.Run(New MainForm)
    End Sub

    Public Sub New()
        Text = "Modbus slave host"
        Size = New Size(1000, 700)
        lstSegnali.Items.AddRange(New Object() {ModbusSlaveDataType.TYPE_BOOLEAN, ModbusSlaveDataType.TYPE_INT,
            ModbusSlaveDataType.TYPE_UINT, ModbusSlaveDataType.TYPE_LONG, ModbusSlaveDataType.TYPE_REAL})
        ' Docking works from the last-added control back: the tool strip takes the top, the list
        ' takes the left, and slaveCtl, added first, fills the rest.
        Controls.Add(slaveCtl)
        Controls.Add(lstSegnali)
        Dim ts As New ToolStrip
        ts.Items.AddRange({btnSlave, btnAvvia})
        Controls.Add(ts)
    End Sub

    Private Sub btnSlave_Click(sender As Object, e As EventArgs) Handles btnSlave.Click
        Using frm As New frmMBSlave(Me)
            frm.ShowDialog(Me)
        End Using
        ' Runs after the modal dialog has closed and been disposed, so the tree shows whatever the
        ' dialog changed in the project.
        slaveCtl.UpdateTV(Project.Slaves, Project.DictionaryVars, Project.Mappings)
    End Sub

    Private Sub btnAvvia_CheckedChanged(sender As Object, e As EventArgs) Handles btnAvvia.CheckedChanged
        ' CheckedChanged comes after Checked has flipped, so DriverAvviato already gives the new
        ' state here.
        btnAvvia.Text = If(DriverAvviato, "Ferma", "Avvia")
        tmr.Enabled = DriverAvviato
        If DriverAvviato Then Project.Slaves.ConnectAll() Else Project.Slaves.DisconnectAll()
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        For Each slave As ModbusSlave In Project.Slaves
            slave.SimulationUpdate()
        Next
    End Sub

    Private Sub lstSegnali_MouseDown(sender As Object, e As MouseEventArgs) Handles lstSegnali.MouseDown
        Dim i As Integer = lstSegnali.IndexFromPoint(e.Location)
        ' A press below the last item gives -1 and starts no drag; the enum value itself is the
        ' drag data.
        If i >= 0 Then lstSegnali.DoDragDrop(lstSegnali.Items(i), DragDropEffects.Move)
    End Sub

    ''' <summary>A signal dropped on an address row becomes a variable there, in place of those it covers.</summary>
    Private Sub slaveCtl_DragDrop(sender As Object, e As DragEventArgs) Handles slaveCtl.DragDrop
        Dim area As MemoryArea = slaveCtl.MemoryArea, start As UShort, bit As Integer
        ' Nothing changes while the driver runs, when no area is selected, or when GetStartingRow
        ' returns False; start and bit are used as that call leaves them.
        If area Is Nothing OrElse DriverAvviato OrElse Not slaveCtl.GetStartingRow(start, bit) Then Return
        ' The name counts mappings: with 3 in the project, the new variable is V4.
        Dim v As New Variable With {.Name = "V" & (Project.Mappings.Count + 1), .AddressBase1 = start,
            .DataType = CType(e.Data.GetData(GetType(ModbusSlaveDataType)), ModbusSlaveDataType)}
        If v.DataType <> ModbusSlaveDataType.TYPE_BOOLEAN Then v.Simulation = SimulationType.Increment
        ' Only a boolean on a register area takes the grid's bit; elsewhere Bit keeps the value
        ' Variable gives it.
        If area.IsRegisterArea AndAlso v.DataType = ModbusSlaveDataType.TYPE_BOOLEAN Then v.Bit = bit
        ' Runs before v joins the area, so the new variable is never among those removed.
        slaveCtl.EliminaVariabili(v.DataType = ModbusSlaveDataType.TYPE_BOOLEAN, start, v.NumElements)
        area.Variables.Add(v)
        ' Built after Simulation is set, since SimMap copies the simulation when it is
        ' constructed.
        Dim m As New Mapping.Mapping With {.Map1 = New SimMap(v)}
        Project.Mappings.Add(m)
        ' The mapping goes into both Mappings and DictionaryVars, the two collections that
        ' UpdateTV is given.
        Project.DictionaryVars(v) = m
        Modificato = True
        slaveCtl.UpdateGrid()
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Project.Slaves.DisconnectAll()
    End Sub
End Class

''' <summary>The host's side of a mapping: the signal's name and simulation.</summary>
Public Class SimMap
    Inherits Mapping.Map

    Private ReadOnly mParameters As List(Of String)

    Public Sub New(v As Variable)
        ' The strings are taken once, so later edits to the variable do not reach Parameters; V4
        ' with Increment gives V4, Increment, and its min and max as text.
        mParameters = New List(Of String) From {v.Name, v.Simulation.ToString(), CStr(v.SimulationMin), CStr(v.SimulationMax)}
    End Sub

    Public Overrides ReadOnly Property Parameters As List(Of String)
        Get
            ' Returns the same list on every call, so a caller that edits it edits this map.
            Return mParameters
        End Get
    End Property
End Class
