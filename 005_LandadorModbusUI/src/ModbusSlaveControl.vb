' Shows a tree of Modbus slaves and their memory areas, and a grid with one row per address of the
' selected area, marking the rows that variables occupy. Boolean variables in register areas split
' their register into 16 bit rows. Dragging selected grid rows onto another row moves those
' variables there and deletes any other variable in the span they now cover. Deletions also remove
' the variable's mapping from the dictionary and list passed to UpdateTV, so UpdateTV must run
' before the grid is filled. The row of the latest drop is kept for GetStartingRow and
' EliminaVariabili.
Imports Landador.Modbus
Imports Landador.Mapping
Imports C1.Win.FlexGrid
Public Class ModbusSlaveControl

#Region "Membri privati"

    Private mSlave As ModbusSlave = Nothing
    ''' <summary>
    ''' Area shown in the grid; Nothing when a slave node is selected, and then the grid keeps only
    ''' its header row.
    ''' </summary>
    Private mMemoryArea As MemoryArea = Nothing
    ''' <summary>
    ''' Shared with the caller through UpdateTV. updateVar uses it to find the text shown for a
    ''' variable, and eliminaVariabile uses it to find the mapping to dispose.
    ''' </summary>
    Private mDictionaryVars As Dictionary(Of Variable, Mapping.Mapping)
    Private mMappings As List(Of Mapping.Mapping)
    ''' <summary>
    ''' Click count of the last mouse press on the tree; a value of 2 makes the next expand or
    ''' collapse be cancelled.
    ''' </summary>
    Private mClicks As Integer
    ''' <summary>
    ''' True from a left press on an already selected grid row until a drag starts or the button is
    ''' released.
    ''' </summary>
    Private mCheckingDrag As Boolean = False
    Private mPtDown As Point = Point.Empty
    ''' <summary>
    ''' Grid row under the pointer at the last drop; it stays -1 until the first drop, so
    ''' GetStartingRow returns False until then.
    ''' </summary>
    Private mMouseRow As Integer = -1

#End Region


#Region "Construction"

    Public Sub New()
        '
        ' Chiamata necessaria per la finestra di progettazione.
        '
        InitializeComponent()

        '
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        '
    End Sub

    Public ReadOnly Property MemoryArea() As MemoryArea
        Get
            Return mMemoryArea
        End Get
    End Property
#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Passes straight through to the splitter between tree and grid.
    ''' </summary>
    Public Property SplitPosizion() As Integer
        Get
            Return VSplitter.SplitPosition
        End Get
        Set(ByVal value As Integer)
            VSplitter.SplitPosition = value
        End Set
    End Property

#End Region

#Region "Membri pubblici"

    ''' <summary>
    ''' Reads the drop row's user data: column 0 holds the register address, and column 1 holds a
    ''' bit index only on rows of a register expanded into bits, so other rows give bit 0. On the
    ''' header row or -1 it returns False and leaves both ByRef values unchanged.
    ''' </summary>
    Public Function GetStartingRow(ByRef startAddressBase As UShort, ByRef startBit As Integer) As Boolean

        Dim row As Integer = mMouseRow
        If row < grd.Rows.Fixed Then
            Return False
        End If
        startAddressBase = CUShort(grd.GetUserData(row, 0))
        If grd.GetUserData(row, 1) Is Nothing Then
            startBit = 0
        Else
            startBit = CInt(grd.GetUserData(row, 1))
        End If
        Return True
    End Function
    Public Sub EliminaVariabili(ByVal onlyBoolean As Boolean, ByVal startAddressBase As UShort, ByVal numeroElementi As Integer)
        Dim row As Integer = mMouseRow

        'Inizio cancellazione prima variabile
        If Not onlyBoolean AndAlso (grd.GetUserData(row, 1) IsNot Nothing) Then
            row -= CInt(grd.GetUserData(row, 1))
        End If
        ' The body runs at least once and continues until the grid ends or the address reaches
        ' startAddressBase + numeroElementi; with 10 and 2, all rows of registers 10 and 11, bit
        ' rows included, are cleared.
        Do
            Dim objVar As Object = grd.Rows(row).UserData
            If objVar IsNot Nothing Then
                Dim var As Variable = CType(objVar, Variable)

                ' A variable spanning several rows is met on each of them; after the first pass
                ' its dictionary entry is gone, so later calls do nothing. The grid is not rebuilt
                ' here, so UpdateGrid is needed to show the result.
                eliminaVariabile(var)
            End If

            row += 1
        Loop Until row = grd.Rows.Count OrElse CShort(grd.GetUserData(row, 0)) >= startAddressBase + numeroElementi
    End Sub

    ''' <summary>
    ''' Only variables that have a mapping are removed: the mapping leaves the shared list, is
    ''' disposed and loses its dictionary entry, and the variable leaves its memory area.
    ''' TextChanged then tells the owner that the content has changed.
    ''' </summary>
    Private Sub eliminaVariabile(ByVal var As Variable)
        If mDictionaryVars.ContainsKey(var) Then
            Dim m As Mapping.Mapping = mDictionaryVars(var)
            mMappings.Remove(m)
            m.Dispose()
            mDictionaryVars.Remove(var)
            var.MemoryArea.Variables.Remove(var)

            OnTextChanged(EventArgs.Empty)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Stores the shared collections before anything reads them and rebuilds the tree with one node
    ''' per slave and one child per memory area. It then selects the first area of the first slave,
    ''' or the slave itself if it has no area; the selection fills the grid through AfterSelect.
    ''' </summary>
    Public Sub UpdateTV(ByVal slaves As ModbusSlaves, ByVal dictionaryVars As Dictionary(Of Variable, Mapping.Mapping), ByVal mappings As List(Of Mapping.Mapping))
        grd.SetData(0, 0, Landador.Risorse.TestiComuni.Indirizzo)
        grd.SetData(0, 1, Landador.Risorse.TestiComuni.Variabile)
        mDictionaryVars = dictionaryVars
        mMappings = mappings

        ' Suspends redrawing while the nodes are added one by one.
        TV.BeginUpdate()
        TV.Nodes.Clear()
        For Each slave As ModbusSlave In slaves
            Dim slaveNode As New NodoSlave(Me.ParentForm, slave)
            TV.Nodes.Add(slaveNode)

            For Each area As MemoryArea In slave.MemoryAreas
                Dim areaNode As New NodoMemoryArea(area)
                slaveNode.Nodes.Add(areaNode)
            Next
        Next
        TV.EndUpdate()
        TV.ExpandAll()
        If TV.Nodes.Count > 0 Then
            If TV.Nodes(0).Nodes.Count = 0 Then
                TV.SelectedNode = TV.Nodes(0)
            Else
                TV.SelectedNode = TV.Nodes(0).Nodes(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any node that is not a slave node is treated as an area node, and its parent gives the
    ''' slave.
    ''' </summary>
    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Dim selNode As TreeNode = TV.SelectedNode
        mMemoryArea = Nothing
        mSlave = Nothing

        If selNode IsNot Nothing Then
            If TypeOf selNode Is NodoSlave Then
                mSlave = CType(selNode, NodoSlave).Slave
            Else
                Dim areaNode As NodoMemoryArea = CType(selNode, NodoMemoryArea)
                mMemoryArea = areaNode.MemoryArea
                mSlave = CType(areaNode.Parent, NodoSlave).Slave
            End If
        End If
        toFrm()
    End Sub
    ''' <summary>
    ''' Redraws the grid after the variables of the current area have changed elsewhere.
    ''' </summary>
    Public Sub UpdateGrid()
        toFrm()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch: row i shows the reference prefix plus the five-digit address
    ''' and carries i as user data. For a holding-register area of length 3, that gives 4x00001 to
    ''' 4x00003. The scroll position is restored so a rebuild does not jump.
    ''' </summary>
    Private Sub toFrm()
        Dim pos As Point = grd.ScrollPosition
        grd.Rows.Count = 1
        If mMemoryArea IsNot Nothing Then
            With grd
                ' Shrinking to the header first drops any bit rows inserted by an earlier
                ' updateVar.
                .Rows.Count = 1
                .Rows.Count = mMemoryArea.Length + 1
                Dim addRif As String = String.Empty
                ' Uses the usual Modbus reference prefixes; an unlisted type leaves the prefix
                ' empty.
                Select Case mMemoryArea.Type
                    Case DataModel.HoldingRegisters
                        addRif = "4x"
                    Case DataModel.InputRegisters
                        addRif = "3x"
                    Case DataModel.InputCoils
                        addRif = "1x"
                    Case DataModel.OutputCoils
                        addRif = "0x"
                End Select
                Dim i As Integer
                For i = 1 To mMemoryArea.Length
                    .SetData(i, 0, addRif & i.ToString("00000"))
                    .SetUserData(i, 0, i)
                Next
            End With
            updateVar()
        End If
        grd.ScrollPosition = pos
    End Sub

    ''' <summary>
    ''' Marks each variable's rows with the variable style, the mapping parameters as text, or empty
    ''' text if there is no mapping, and the variable itself as row user data. Row selection,
    ''' deletion and dragging rely on that user data.
    ''' </summary>
    Private Sub updateVar()
        Dim stileVariabile As CellStyle = grd.Styles.Item("Var")
        For Each var As Variable In mMemoryArea.Variables
            Dim commento As String
            If mDictionaryVars.ContainsKey(var) Then
                commento = mDictionaryVars(var).Map1.ParametersToString
            Else
                commento = String.Empty
            End If
            Dim row As Integer = getRowFromVar(var)

            If mMemoryArea.IsRegisterArea AndAlso var.DataType = ModbusSlaveDataType.TYPE_BOOLEAN Then
                'Variabili boolean nelle aree holding e input registers
                'buido la struttura se necessario
                If grd.GetUserData(row, 1) Is Nothing Then
                    grd.Rows.InsertRange(row + 1, 15)
                    grd.SetUserData(row, 1, 0)
                    Dim Ind As String = grd.GetDataDisplay(row, 0)
                    grd.SetData(row, 0, Ind & ":00")

                    For col1 As Integer = 1 To 15
                        grd.SetData(row + col1, 0, Ind & ":" & col1.ToString("00"))
                        grd.SetUserData(row + col1, 0, grd.GetUserData(row, 0))
                        grd.SetUserData(row + col1, 1, col1)
                    Next
                End If
                ' Moves from the ":00" row to the variable's bit row; bit 3 is the fourth row of
                ' the block.
                row += var.Bit

                Dim cr As CellRange = grd.GetCellRange(row, 1)
                cr.Style = stileVariabile
                grd.SetData(row, 1, commento)
                grd.Rows(row).UserData = var
            Else
                'Variabili analogiche nelle aree holding e input registers
                For i As Integer = 0 To var.NumElements - 1
                    Dim cr As CellRange = grd.GetCellRange(row + i, 1)
                    cr.Style = stileVariabile
                    grd.SetData(row + i, 1, commento)
                    grd.Rows(row + i).UserData = var
                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' Row i holds address i until bit rows are inserted, and insertions only push rows down, so
    ''' the scan starts at the address and returns the first matching row. When a register is
    ''' expanded, that is its ":00" row. If no row matches, the loop leaves the row at Rows.Count.
    ''' </summary>
    Private Function getRowFromVar(ByVal var As Variable) As Integer
        Dim row As Integer
        For row = var.AddressBase1 To grd.Rows.Count - 1
            If CUShort(grd.GetUserData(row, 0)) = var.AddressBase1 Then
                Exit For
            End If
        Next
        Return row
    End Function

#Region "***MANAGEMENT TREEVIEW***"
    Private Sub TV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TV.DoubleClick
    End Sub
    ''' <summary>
    ''' A right click selects the node under the pointer before the context menu acts on it.
    ''' </summary>
    Private Sub tv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TV.MouseDown
        mClicks = e.Clicks
        Me.ActiveControl = TV
        If TV.Nodes.Count = 0 OrElse e.Button <> Windows.Forms.MouseButtons.Right Then
            Exit Sub
        End If
        Dim pt As Point

        pt.X = e.X
        pt.Y = e.Y
        Dim node As TreeNode = TV.GetNodeAt(pt)
        If node Is Nothing Then
            Exit Sub
        End If
        TV.SelectedNode = node
    End Sub
    Private Sub tv_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TV.BeforeCollapse
        ' A double click cancels the collapse; resetting the count lets the next single-click
        ' collapse proceed.
        If mClicks = 2 Then
            mClicks = 0
            e.Cancel = True
        End If
    End Sub
    Private Sub tv_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TV.BeforeExpand
        If mClicks = 2 Then
            mClicks = 2
            e.Cancel = True
        End If

    End Sub
#End Region

#Region "***MANAGEMENT DRAG E DROP GRID***"
    ''' <summary>
    ''' Cancelling the grid's own handling of a press on a selected row keeps the selection intact
    ''' for dragging. mCheckingDrag copies e.Cancel, so any other press ends the drag check.
    ''' </summary>
    Private Sub grd_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.FlexGrid.BeforeMouseDownEventArgs) Handles grd.BeforeMouseDown
        ' Start dragging if item is clicked
        If e.Button <> MouseButtons.Left Then
        Else
            Dim row As Integer = grd.MouseRow

            If row > -1 AndAlso grd.Rows(row).Selected Then
                ' start dragging item
                mPtDown = New Point(e.X, e.Y)
                e.Cancel = True ' <-------------------- cancel edit
            End If
        End If
        mCheckingDrag = e.Cancel
    End Sub
    Private Sub grd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseMove
        ' The distance is the sum of the X and Y movement, so moving 3 pixels right and 3 down
        ' gives 6 and starts the drag. The "InternalDrop" string is what grd_DragDrop recognises
        ' as a move inside the grid.
        If mCheckingDrag AndAlso Math.Abs(mPtDown.X - e.X) + Math.Abs(mPtDown.Y - e.Y) > 5 Then
            ' do drag when moving at least 5 pixels
            Me.DoDragDrop("InternalDrop", DragDropEffects.Move)
            mCheckingDrag = False
        End If
    End Sub
    Private Sub grd_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseUp
        ' The button was released without dragging, and the press was cancelled, so the selection
        ' change is done here: Shift or Ctrl toggles the row, otherwise the row becomes current.
        If mCheckingDrag Then
            ' unselect otherwise
            Dim row As Integer = grd.MouseRow
            If Control.ModifierKeys And (Keys.Shift Or Keys.Control) Then
                grd.Rows(row).Selected = Not grd.Rows(row).Selected
            Else
                grd.Row = row
            End If
        End If

    End Sub
    Private Sub grd_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grd.DragOver
        ' Accepts every drag as a move; grd_DragDrop decides what it means.
        e.Effect = DragDropEffects.Move
    End Sub
    ''' <summary>
    ''' Data without string content is forwarded as this control's own DragDrop so the hosting form
    ''' can handle it; string data moves the selected variables.
    ''' </summary>
    Private Sub grd_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grd.DragDrop

        Dim s As Object = e.Data.GetData(GetType(String))

        mMouseRow = grd.MouseRow
        If s Is Nothing Then
            Me.OnDragDrop(e)
        Else
            dragDropVar()
        End If
    End Sub
    ''' <summary>
    ''' First pass: measures how many registers the selected variables will cover from the drop
    ''' point. Second pass: clears that span and assigns the new addresses and bits in selection
    ''' order. Then it rebuilds the grid.
    ''' </summary>
    Private Sub dragDropVar()
        'Determino il target da cui iniziare la modifica
        Dim tgtRow As Integer = grd.MouseRow
        ' A drop on the header row or below the last row moves nothing, as in GetStartingRow.
        If tgtRow < grd.Rows.Fixed Then
            Exit Sub
        End If
        Dim pastRow As Integer

        Dim bit As Integer = -1
        Dim blkBitStarted As Boolean = False

        Dim addressBase As UShort = CUShort(grd.GetUserData(tgtRow, 0))
        Dim offset As Integer = 0
        Dim offsetItSet As Boolean = True
        Dim selVars As New List(Of Variable)
        'Calcolo dell'offset da applicare alle variabili selezionate
        If grd.GetUserData(tgtRow, 1) Is Nothing Then
            bit = 0
        Else
            bit = CInt(grd.GetUserData(tgtRow, 1))
        End If
        ' Keeps the starting bit for the assignment pass.
        Dim bitTmp As Integer = bit
        For Each row As C1.Win.FlexGrid.Row In grd.Rows.Selected
            If row.UserData IsNot Nothing Then
                Dim objVar As Object = row.UserData
                Dim var As Variable = CType(objVar, Variable)
                selVars.Add(var)
                ' Each boolean takes the next bit, and passing bit 15 adds a register; dropping
                ' two booleans on bit 14 gives bits 14 and 15 and an offset of 1.
                If mMemoryArea.IsRegisterArea AndAlso var.DataType = ModbusSlaveDataType.TYPE_BOOLEAN Then
                    bit += 1
                    If bit = 16 Then
                        bit = 0
                        offset += 1
                    End If

                Else
                    ' A non-bit variable takes NumElements registers, plus one if moved bits were
                    ' pending. For example, 3 bits then a 2-register variable give an offset of 3.
                    ' The bit of the drop row alone adds none, since the variable takes that register.
                    offsetItSet = False
                    offset += var.NumElements
                    If bit > 0 AndAlso selVars.Count > 1 Then
                        offset += 1
                    End If
                    bit = 0
                End If
            End If
        Next
        'Pulizia della colonna delle variabili solo se la grid si compone di piu` righe
        pastRow = tgtRow
        ' When a non-bit variable is moved onto a bit row, clearing starts from that register's
        ' ":00" row.
        If Not offsetItSet AndAlso (grd.GetUserData(pastRow, 1) IsNot Nothing) Then
            pastRow -= CInt(grd.GetUserData(pastRow, 1))
        End If
        ' Deletes every variable in the target span except the ones being moved, until the address
        ' reaches addressBase + offset or the grid ends. The body runs at least once.
        Do
            'Pulizia vecchia memoria
            Dim objVar As Object = grd.Rows(pastRow).UserData
            If objVar IsNot Nothing Then
                Dim var As Variable = CType(objVar, Variable)
                ' Variables being moved are not deleted, even if they lie inside the target span.
                If Not selVars.Contains(var) Then
                    eliminaVariabile(var)
                End If
            End If

            pastRow += 1
        Loop Until pastRow = grd.Rows.Count OrElse CShort(grd.GetUserData(pastRow, 0)) >= addressBase + offset

        'Applicazione spostamento
        ' The moved bits start again from the bit of the drop row.
        bit = bitTmp
        ' Booleans in register areas take consecutive bits and wrap to the next register after bit
        ' 15. A non-boolean after a partly filled register starts on the next register and gets
        ' Bit -1. For example, dropping A, B and a 2-register C on address 10 bit 0 gives 10:0,
        ' 10:1 and C at 11.
        For Each var As Variable In selVars
                Dim m As Mapping.Mapping = mDictionaryVars(var)
                Dim dataType As ModbusSlaveDataType = var.DataType
                Dim numElements As Integer = var.NumElements
                If blkBitStarted AndAlso dataType <> ModbusSlaveDataType.TYPE_BOOLEAN Then
                    bit = 0
                    addressBase += 1US
                    blkBitStarted = False
                End If
            With var
                .AddressBase1 = addressBase
                If mMemoryArea.IsRegisterArea AndAlso dataType = ModbusSlaveDataType.TYPE_BOOLEAN Then
                    'Variabili analogichr nelle aree holding e input divise in bit
                    .Bit = bit
                    bit += 1
                    If bit = 16 Then
                        bit = 0
                        addressBase += 1US
                        blkBitStarted = False
                    Else
                        blkBitStarted = True
                    End If
                Else
                    'Variabili analogiche nelle aree holding e input
                    .Bit = -1
                    bit = 0
                    addressBase += CUShort(numElements)
                End If
                End With
        Next

        ' Rebuilds the grid with the new positions and tells the owner through TextChanged.
        toFrm()
         OnTextChanged(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Deletes the variable of every selected row, then redraws once.
    ''' </summary>
    Private Sub cmsElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsElimina.Click
        For Each row As C1.Win.FlexGrid.Row In grd.Rows.Selected
            If row.UserData IsNot Nothing Then
                eliminaVariabile(CType(row.UserData, Variable))
            End If
        Next
        toFrm()
    End Sub

    Private Sub cms_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms.Opening
        ' With no rows selected, the menu does not open.
        e.Cancel = (grd.Rows.Selected.Count = 0)
    End Sub

#End Region

    ''' <summary>
    ''' Skipped in the designer; otherwise the header row is made 20% taller, for example 20 pixels
    ''' become 24.
    ''' </summary>
    Private Sub ctl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DesignMode Then
            Return
        End If
        grd.Rows(0).HeightDisplay = CInt(grd.Rows(0).HeightDisplay * 1.2)
        rendering()
    End Sub

    Private Sub rendering()
        Dim bc As Color
        ' Requires the current ToolStrip renderer to be an Office2007Renderer; any other renderer
        ' makes this cast throw.
        bc = CType(ToolStripManager.Renderer, Controlli.Renderer.Office2007Renderer).Toolstrip.BackgroundTop
        Dim c As Color = Controlli.Drawing.Colors.DarkColor(bc, 15)
        c = Controlli.Drawing.Colors.DarkColor(bc, 30)
        ' The splitter takes a colour derived by DarkColor from the toolstrip background.
        VSplitter.BackColor = c

    End Sub

End Class
