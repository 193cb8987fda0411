' Edits a Modbus slave project in a two-pane window: a tree of slaves and their memory areas on
' the left, and a grid of the selected memory area's variables on the right. Selecting a tree node
' runs AggiornaGrids, which copies that area's variables into mVariables. bsVariable binds that
' list to the grid, and the grid fills its parameter columns from each variable's mapping through
' the unbound-value event. Toolbar buttons and context-menu items reuse the main-menu handlers,
' and aggiornaMenuEdit recomputes which items are enabled from the focused control, its selection
' and whether the driver is running. The shared application object calls back through
' IModbusSlaveForm, and VariablesUpdate throttles those value refreshes.
Imports Landador.Modbus
Imports C1.Win.FlexGrid
Imports Landador.Configurazione
Imports Landador.Controlli
Public Class frmMBSlave
    Implements IModbusSlaveForm
    Private Const IntervalTimerChiusura As Integer = 5000
    Private Const MAX_FILE_RECENTI As Integer = 9
    Private Const NO_NAME As String = "__NO_NAME__"
    ''' <summary>
    ''' Shared application object: every dialog opened here receives it, and the constructor
    ''' registers this form as its MainForm.
    ''' </summary>
    Private ReadOnly mModbusSlaveApplication As IModbusSlaveApplication
#Region "colonne grd"
#End Region
    ''' <summary>
    ''' Pending items for paste; paste does nothing while this is empty, and copy empties it.
    ''' </summary>
    Private ReadOnly mAppunti As New ArrayList
    ''' <summary>
    ''' Click count of the last mouse-down on the tree; a value of 2 cancels the next expand or
    ''' collapse once, so a double-click opens properties without toggling the node.
    ''' </summary>
    Private mClicks As Integer
    Private ReadOnly mImgVariableMap As New Hashtable
    ''' <summary>
    ''' True between BeforeResizeColumn and AfterResizeColumn; VariablesUpdate skips refreshing
    ''' while it is set.
    ''' </summary>
    Private mIsColumnResizing As Boolean = False
    ''' <summary>
    ''' Last position and size seen while the window was Normal, kept so a maximized or minimized
    ''' window still saves a restorable rectangle.
    ''' </summary>
    Private mLeft2, mTop2, mWidth2, mHeight2 As Integer
    Private ReadOnly mSettingsReaded As Boolean = False
    Private mStatoFinestra As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' Copy of the selected memory area's variables, bound through bsVariable; sorting reorders
    ''' this list only, not the memory area's own list.
    ''' </summary>
    Private ReadOnly mVariables As New List(Of Variable)
    ''' <summary>
    ''' Column of the last sort; gridShowSort draws no glyph for values of 0 or below, which
    ''' includes the Name column (index 0).
    ''' </summary>
    Private mSortingCol As Integer
    ''' <summary>
    ''' Member values are used directly as grid column indexes (Name = 0 … Parameter4 = 8), so
    ''' reordering members changes which column gets which caption, sort and parameter.
    ''' </summary>
    Private Enum grdVariabiliCols
        Name
        Indirizzo
        TipoDati
        Lunghezza
        Valore
        Parameter1
        Parameter2
        Parameter3
        Parameter4
    End Enum
    ''' <summary>
    ''' Registers the form as MainForm before it loads, so the application can call AggiornaGrids,
    ''' VariablesUpdate and GetTreeView through the interface.
    ''' </summary>
    Public Sub New(modbusSlaveApplication As IModbusSlaveApplication)
        InitializeComponent()
        mModbusSlaveApplication = modbusSlaveApplication
        mModbusSlaveApplication.MainForm = Me
    End Sub
    ''' <summary>
    ''' The getter builds a fresh snapshot from the tracked Normal-state bounds rather than the
    ''' current Left/Top, so a maximized form still saves its restore rectangle.
    ''' </summary>
    Public Property Impostazioni() As ImpostazioniFinestraMBSlave
        Get
            Dim ris As New ImpostazioniFinestraMBSlave
            With ris
                .WindowState = WindowState
                .Left = mLeft2
                .Top = mTop2
                .Width = mWidth2
                .Height = mHeight2
                .PosSplitter = Splitter.SplitPosition
                .VarColumnsWidths.Clear()
                For i = 0 To grdVariabili.Cols.Count - 1
                    .VarColumnsWidths.Add(grdVariabili.Cols(i).Width)
                Next
            End With
            Return ris
        End Get
        Set(ByVal impostazioni As ImpostazioniFinestraMBSlave)
            With impostazioni
                WindowState = .WindowState
                SetBounds(.Left, .Top, .Width, .Height)
                Splitter.SplitPosition = .PosSplitter
                ' Copies only as many widths as both sides have: with 9 grid columns and 7 saved
                ' widths, columns 0–6 are set and 7–8 keep their designer width.
                For i = 0 To Math.Min(grdVariabili.Cols.Count, .VarColumnsWidths.Count) - 1
                    grdVariabili.Cols(i).Width = .VarColumnsWidths(i)
                Next
            End With
        End Set
    End Property
    ''' <summary>
    ''' Records bounds only in Normal state; Windows reports -32000 for Left and Top of a minimized
    ''' window, so those values are ignored.
    ''' </summary>
    Private Sub dimensioni_Resize(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move
        If WindowState = FormWindowState.Normal Then
            If Left <> -32000 Then mLeft2 = Left
            If Top <> -32000 Then mTop2 = Top
            mWidth2 = Width
            mHeight2 = Height
        End If
        mStatoFinestra = WindowState
    End Sub
    ''' <summary>
    ''' Each toolbar button forwards to its main-menu twin with PerformClick, so the logic lives
    ''' only in the menu handlers.
    ''' </summary>
    Private Sub ts_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ts.ItemClicked
        If e.ClickedItem Is tsConnessione Then msAddConnessione.PerformClick()
        If e.ClickedItem Is tsDispositivo Then msAddDispositivo.PerformClick()
        If e.ClickedItem Is tsTaglia Then msEditTaglia.PerformClick()
        If e.ClickedItem Is tsCopia Then msEditCopia.PerformClick()
        If e.ClickedItem Is tsIncolla Then msEditIncolla.PerformClick()
        If e.ClickedItem Is tsElimina Then msEditElimina.PerformClick()
        If e.ClickedItem Is tsProperty Then msEditProprietà.PerformClick()
    End Sub
    Private Sub showError(s As String)
        MessageBox.Show(s, App.Descrizione, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#Region "File"
#End Region
#Region "Edit"
    ''' <summary>
    ''' Opens the connection dialog modally with no node, so it works on a new connection.
    ''' </summary>
    Private Sub msAddConnessione_Click(sender As Object, e As EventArgs) Handles msAddConnessione.Click
        Dim frm As New frmConnessioni(mModbusSlaveApplication)
        frm.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' A new memory area needs its parent slave: a selected slave node is used directly, and a
    ''' selected memory area contributes its parent; with nothing suitable selected, an error
    ''' message is shown.
    ''' </summary>
    Private Sub msAddDispositivo_Click(sender As Object, e As EventArgs) Handles msAddDispositivo.Click
        Dim frm As frmMemoryArea
        If IsNodoConnessione(TV.SelectedNode) Then
            frm = New frmMemoryArea(mModbusSlaveApplication, TV.SelectedNode)
            frm.ShowDialog(Me)
        ElseIf IsNodoMemoryArea(TV.SelectedNode) Then
            frm = New frmMemoryArea(mModbusSlaveApplication, TV.SelectedNode.Parent)
            frm.ShowDialog(Me)
        Else
            showError(Landador.Risorse.TestiCommon.mnuAddDispositivo_Click)
        End If
    End Sub
    ''' <summary>
    ''' The help topic key comes from the form's Tag, so Tag must be set for this to work.
    ''' </summary>
    Private Sub msAiutoGuida_Click(sender As Object, e As EventArgs) Handles msAiutoGuida.Click, btnHelp.Click
        mModbusSlaveApplication.HTMLHelp.VisualizzaTopic(Me.Tag.ToString, Nothing)
    End Sub
    ''' <summary>
    ''' Acts only when the tree has focus; aggiornaMenuEdit also disables this item when the grid
    ''' holds the selection.
    ''' </summary>
    Private Sub msEditProprietà_Click(sender As Object, e As EventArgs) Handles msEditProprietà.Click
        If ActiveControl Is TV Then TV_Proprietà()
    End Sub
    ''' <summary>
    ''' Deletion follows focus: in the tree it removes the selected slave or memory area with all
    ''' their variables; in the grid it removes every selected row. Exceptions are logged, not
    ''' shown.
    ''' </summary>
    Private Sub msEditElimina_Click(sender As Object, e As EventArgs) Handles msEditElimina.Click
        Try
            If ActiveControl Is TV Then
                Dim nodo As TreeNode = TV.SelectedNode
                If nodo Is Nothing Then Exit Sub
                If IsNodoMemoryArea(nodo) Then
                    eliminaMemoryArea(nodo)
                    mModbusSlaveApplication.Modificato = True
                Else
                    eliminaSlave(nodo)
                    mModbusSlaveApplication.Modificato = True
                End If
                AggiornaGrids(True)
            ElseIf ActiveControl Is grdVariabili Then
                Dim r As CellRange = grdVariabili.Selection
                If r.IsValid Then
                    ' Rows are read from the grid's binding, which still reflects mVariables until
                    ' AggiornaGrids(True) rebuilds it after the loop.
                    For i = r.BottomRow To r.TopRow Step -1
                        Dim v As Variable = grdVariabili.Rows(i).DataSource
                        eliminaVariabile(v)
                    Next
                End If
                ' Forced because the selected node hasn't changed; without it, AggiornaGrids would
                ' keep the old list, deleted variables included.
                AggiornaGrids(True)
                mModbusSlaveApplication.Modificato = True
            End If
        Catch ex As Exception
            mModbusSlaveApplication.Logger.WriteException(ex.ToString, True)
        End Try
    End Sub
    ''' <summary>
    ''' Empties mAppunti and recalculates enabled states; nothing is collected here.
    ''' </summary>
    Private Sub msEditCopia_Click(sender As Object, e As EventArgs) Handles msEditCopia.Click
        mAppunti.Clear()
        aggiornaMenuEdit()
    End Sub
    ''' <summary>
    ''' Cut runs copy and then delete via PerformClick, and only with a valid grid selection; delete
    ''' then acts on whichever control has focus.
    ''' </summary>
    Private Sub msEditTaglia_Click(sender As Object, e As EventArgs) Handles msEditTaglia.Click
        If grdVariabili.Selection.IsValid Then
            Me.msEditCopia.PerformClick()
            Me.msEditElimina.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' With nothing pending or no node selected it returns; otherwise it only marks the project
    ''' modified.
    ''' </summary>
    Private Sub msEditIncolla_Click(sender As Object, e As EventArgs) Handles msEditIncolla.Click
        If mAppunti.Count = 0 OrElse TV.SelectedNode Is Nothing Then Exit Sub

        mModbusSlaveApplication.Modificato = True
    End Sub
    ''' <summary>
    ''' The count is read once, and each pass deletes element 0, which eliminaVariabile removes from
    ''' the list: with 3 variables, three passes each take the new first one. Then the area leaves
    ''' its slave and its node leaves the tree.
    ''' </summary>
    Private Sub eliminaMemoryArea(nodo As NodoMemoryArea)
        'Elimino tutte le variabili del canale
        For i = 0 To nodo.MemoryArea.Variables.Count - 1
            eliminaVariabile(nodo.MemoryArea.Variables(0))
        Next
        'Elimino il canale
        nodo.MemoryArea.ModbusSlave.MemoryAreas.Remove(nodo.MemoryArea)
        nodo.Remove()
    End Sub
    ''' <summary>
    ''' If the variable has a mapping, that mapping is removed from the project list, disposed, and
    ''' dropped from DictionaryVars before the variable leaves its memory area; variables without a
    ''' mapping skip straight to the last step.
    ''' </summary>
    Private Sub eliminaVariabile(var As Variable)
        If mModbusSlaveApplication.Project.DictionaryVars.ContainsKey(var) Then
            Dim m As Mapping.Mapping = mModbusSlaveApplication.Project.DictionaryVars(var)
            mModbusSlaveApplication.Project.Mappings.Remove(m)
            m.Dispose()
            mModbusSlaveApplication.Project.DictionaryVars.Remove(var)
        End If
        var.MemoryArea.Variables.Remove(var)
    End Sub
    ''' <summary>
    ''' Children are visited from the last index down because each eliminaMemoryArea removes its
    ''' node from nodo.Nodes; the slave is then removed from the project by name.
    ''' </summary>
    Private Sub eliminaSlave(nodo As NodoSlave)
        For i = nodo.Nodes.Count - 1 To 0 Step -1
            eliminaMemoryArea(nodo.Nodes(i))
        Next
        mModbusSlaveApplication.Project.Slaves.Remove(nodo.Slave.Name)
        nodo.Remove()
    End Sub
#End Region
#Region "TV"
    ''' <summary>
    ''' Exact type comparison, so a subclass of NodoSlave would not count as a connection node.
    ''' </summary>
    Public Function IsNodoConnessione(n As TreeNode) As Boolean
        Return n IsNot Nothing AndAlso n.GetType Is GetType(NodoSlave)
    End Function
    Public Function IsNodoMemoryArea(n As TreeNode) As Boolean
        Return n IsNot Nothing AndAlso n.GetType Is GetType(NodoMemoryArea)
    End Function
    ''' <summary>
    ''' Rebuilds the whole tree from the project inside BeginUpdate/EndUpdate. Slave and memory-area
    ''' nodes are created first; aggiorna runs on each slave node in a second pass, once all its
    ''' children exist. Selection goes to the first slave's first memory area, else the first slave,
    ''' and an empty project selects nothing.
    ''' </summary>
    Private Sub updateTV()
        TV.BeginUpdate()
        TV.Nodes.Clear()
        'Slave
        For Each slave As Landador.Modbus.ModbusSlave In mModbusSlaveApplication.Project.Slaves
            Dim nodoSlave As New NodoSlave(Me, slave) With {.Logger = mModbusSlaveApplication.Logger}
            TV.Nodes.Add(nodoSlave)
            'MemoryAreas
            For Each memoryArea As Landador.Modbus.MemoryArea In slave.MemoryAreas
                Dim nodoMemoryArea As New NodoMemoryArea(memoryArea)
                nodoSlave.Nodes.Add(nodoMemoryArea)
            Next
        Next
        'Variables
        For Each nodoSlave As NodoSlave In TV.Nodes
            nodoSlave.aggiorna()
        Next
        'Seleziono un nodo
        If TV.Nodes.Count > 0 Then
            If TV.Nodes(0).Nodes.Count > 0 Then
                TV.SelectedNode = TV.Nodes(0).Nodes(0)
            Else
                TV.SelectedNode = TV.Nodes(0)
            End If
        End If
        TV.EndUpdate()
        TV.ExpandAll()
    End Sub
    ''' <summary>
    ''' A slave node opens the connection dialog on that node; anything else opens the memory-area
    ''' dialog with its parent slave and the node itself, for editing.
    ''' </summary>
    Private Sub TV_Proprietà()
        Dim nodo As TreeNode = TV.SelectedNode
        If nodo Is Nothing Then Exit Sub
        If IsNodoConnessione(nodo) Then
            Dim frm As New frmConnessioni(mModbusSlaveApplication, nodo)

            frm.ShowDialog(Me)
        Else
            Dim frm As New frmMemoryArea(mModbusSlaveApplication, nodo.Parent, nodo)

            frm.ShowDialog(Me)
        End If
    End Sub
    Private Sub TV_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV.AfterSelect
        AggiornaGrids()
        aggiornaMenuEdit()
    End Sub
    Private Sub TV_DoubleClick(sender As Object, e As EventArgs) Handles TV.DoubleClick
        TV_Proprietà()
    End Sub
    ''' <summary>
    ''' Stores the click count for the expand/collapse handlers and gives the tree focus so edit
    ''' commands target it. A right-click also selects the node under the cursor, so the context
    ''' menu acts on it.
    ''' </summary>
    Private Sub tv_MouseDown(sender As Object, e As MouseEventArgs) Handles TV.MouseDown
        Me.mClicks = e.Clicks
        ActiveControl = TV
        If TV.Nodes.Count = 0 Then
            Exit Sub
        End If
        If e.Button = MouseButtons.Right Then
            Dim p As Point = New Point(e.X, e.Y)
            Dim selectedNode As TreeNode = TV.GetNodeAt(p)
            If selectedNode IsNot Nothing Then
                TV.SelectedNode = selectedNode
            End If
        End If
    End Sub
    ''' <summary>
    ''' Together with tv_BeforeExpand, keeps a double-click (used for properties) from also toggling
    ''' the node; mClicks is reset so later clicks work.
    ''' </summary>
    Private Sub tv_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles TV.BeforeCollapse
        If mClicks = 2 Then
            mClicks = 0
            e.Cancel = True
        End If
    End Sub
    Private Sub tv_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TV.BeforeExpand
        If mClicks = 2 Then
            mClicks = 0
            e.Cancel = True
        End If
    End Sub
#End Region
    ''' <summary>
    ''' The list is reloaded only when a different memory area is selected or forceUpdate is True,
    ''' so routine calls keep the current sort order. Any other node empties the grid.
    ''' ResetBindings(False) refreshes values without rebuilding the column schema.
    ''' </summary>
    Public Sub AggiornaGrids(Optional forceUpdate As Boolean = False) Implements IModbusSlaveForm.AggiornaGrids
        Dim nodo As TreeNode = TV.SelectedNode
        bsVariable.DataSource = mVariables
        If IsNodoMemoryArea(nodo) Then
            If Not ctlMA.NodoMemoryArea Is nodo OrElse forceUpdate Then
                ctlMA.NodoMemoryArea = nodo
                mVariables.Clear()
                mVariables.AddRange(DirectCast(nodo, NodoMemoryArea).MemoryArea.Variables)
            End If
        Else
            ctlMA.NodoMemoryArea = Nothing
            mVariables.Clear()
        End If
        bsVariable.ResetBindings(False)
    End Sub
#Region "Grid方法"
    ''' <summary>
    ''' A right-click moves the cursor to the clicked cell unless it is a header row or already
    ''' inside the selection, so a multi-row selection survives for the context menu.
    ''' </summary>
    Private Sub grdVariabili_MouseDown(sender As Object, e As MouseEventArgs) Handles grdVariabili.MouseDown
        Dim grd As C1FlexGrid = DirectCast(sender, C1FlexGrid)
        If e.Button <> MouseButtons.Right Then Return
        ' if using right button, select the cell under mouse
        With grd
            .Focus()
            Dim ht As HitTestInfo = .HitTest(e.X, e.Y)
            If ht.Row < .Rows.Fixed Then Return
            If .Selection.ContainsRow(ht.Row) Then Return
            .Col = ht.Column
            .Row = ht.Row
        End With
    End Sub

    ''' <summary>
    ''' Draws the sort glyph on the column that was just sorted.
    ''' </summary>
    Private Sub grdVariabili_AfterSort(sender As Object, e As SortColEventArgs) Handles grdVariabili.AfterSort
        grdVariabili.ShowSortAt(e.Order, e.Col)
    End Sub
    ''' <summary>
    ''' Sorting is done by ordering mVariables with the shared VariableComparer.Default, set by
    ''' SortBy for the clicked column. Length and parameter columns cancel the sort. Clearing vc
    ''' drops only the local reference, and the shared comparer keeps its setting for gridShowSort.
    ''' </summary>
    Private Sub grdVariabili_BeforeSort(sender As Object, e As SortColEventArgs) Handles grdVariabili.BeforeSort
        mSortingCol = e.Col
        Dim vc As VariableComparer = VariableComparer.Default
        Select Case CType(e.Col, grdVariabiliCols)
            Case grdVariabiliCols.Indirizzo
                vc.SortBy(VariableComparer.ComparerType.Address)
            Case grdVariabiliCols.TipoDati
                vc.SortBy(VariableComparer.ComparerType.DataType)
            Case grdVariabiliCols.Valore
                vc.SortBy(VariableComparer.ComparerType.Value)
            Case grdVariabiliCols.Name
                vc.SortBy(VariableComparer.ComparerType.Name)
            Case Else
                'altre colonne, ad es. quelli mostrati con setunboundvalue
                e.Cancel = True
                Exit Sub
        End Select
        vc = Nothing
        mVariables.Sort(VariableComparer.Default)
        grdVariabili.Refresh()
    End Sub
    ''' <summary>
    ''' Restores the sort glyph after a rebind, taking the direction from the shared comparer.
    ''' </summary>
    Private Sub gridShowSort()
        If mSortingCol <= 0 Then Exit Sub
        If VariableComparer.Default.IsAscending Then
            grdVariabili.ShowSortAt(SortFlags.Ascending, mSortingCol)
        Else
            grdVariabili.ShowSortAt(SortFlags.Descending, mSortingCol)
        End If
    End Sub
    Private Sub grdVariabili_SetUnboundValue(sender As Object, e As UnboundValueEventArgs)
        If mModbusSlaveApplication.DriverAvviato Then
            Return
        End If
    End Sub
    ''' <summary>
    ''' Fills the parameter columns from the mapping's Map1 parameters; header rows and variables
    ''' with no entry in DictionaryVars stay blank.
    ''' </summary>
    Private Sub grdVariabili_GetUnboundValue(sender As Object, e As UnboundValueEventArgs) Handles grdVariabili.GetUnboundValue
        If e.Row < grdVariabili.Rows.Fixed Then Return
        Dim v As Variable = grdVariabili.Rows(e.Row).DataSource
        If Not mModbusSlaveApplication.Project.DictionaryVars.ContainsKey(v) Then Return
        Dim m As Mapping.Mapping = mModbusSlaveApplication.Project.DictionaryVars(v)
        With m.Map1
            ' Grid column to parameter index: column 6 reads Parameters(1). Indexes outside the
            ' parameter list leave the cell empty.
            Dim i As Integer = e.Col - grdVariabiliCols.Parameter1
            If i >= 0 AndAlso i < .Parameters.Count Then e.Value = .Parameters(i)
        End With
    End Sub
#End Region
    ''' <summary>
    ''' The application calls this per slave; it refreshes only when the selected node is that slave
    ''' or one of its memory areas. It skips while a column is being resized and when the last
    ''' refresh was within 400 ms: calls at 0, 300 and 500 ms refresh at 0 and 500. The static
    ''' lastRefresh starts at the default date, so the first call always refreshes.
    ''' </summary>
    Public Sub VariablesUpdate(nodo As NodoSlave) Implements IModbusSlaveForm.VariablesUpdate
        Static lastRefresh As Date
        'controllo se update e anche quello del canale attivo
        If TV.SelectedNode Is Nothing OrElse mIsColumnResizing Then Exit Sub
        Dim n As TreeNode = TV.SelectedNode
        If (n IsNot nodo) AndAlso (n.Parent Is Nothing OrElse n.Parent IsNot nodo) Then Exit Sub
        Dim d As Date = Now()
        If (d - lastRefresh).TotalMilliseconds <= 400 Then Exit Sub
        bsVariable.ResetBindings(False)
        gridShowSort()
        lastRefresh = d
    End Sub
    Private Sub grdVariabili_AfterResizeColumn(sender As Object, e As RowColEventArgs) Handles grdVariabili.AfterResizeColumn
        mIsColumnResizing = False
    End Sub
    Private Sub grdVariabili_BeforeResizeColumn(sender As Object, e As RowColEventArgs) Handles grdVariabili.BeforeResizeColumn
        mIsColumnResizing = True
    End Sub
    ''' <summary>
    ''' On first load (update False) each context-menu item copies text, image and visibility from
    ''' its main-menu twin and is wired to the same handler. With update True, only some texts are
    ''' refreshed.
    ''' </summary>
    Private Sub loadMenuIcons(Optional update As Boolean = False)
        setGridCaptionName()
        TV.ImageKey = "Disconnesso"
        If update Then
            cmElimina.Text = msEditElimina.Text
            cmProprietà.Text = msEditProprietà.Text
            cmConnessione.Text = msAddConnessione.Text
            cmDispositivo.Text = msAddDispositivo.Text
        Else
            TV.ImageList = MyImageList1.ImageList
            With cmTaglia
                .Text = msEditTaglia.Text
                .Image = msEditTaglia.Image
                .Visible = msEditTaglia.Visible
                AddHandler .Click, AddressOf msEditTaglia_Click
                tsTaglia.Visible = msEditTaglia.Visible
            End With
            With cmCopia
                .Text = msEditCopia.Text
                .Image = msEditCopia.Image
                .Visible = msEditCopia.Visible
                AddHandler .Click, AddressOf msEditCopia_Click
                tsCopia.Visible = msEditCopia.Visible
            End With
            With cmIncolla
                .Text = msEditIncolla.Text
                .Image = msEditIncolla.Image
                .Visible = msEditIncolla.Visible
                AddHandler .Click, AddressOf msEditIncolla_Click
                tsIncolla.Visible = msEditIncolla.Visible
            End With
            With cmElimina
                .Text = msEditElimina.Text
                .Image = msEditElimina.Image
                AddHandler .Click, AddressOf msEditElimina_Click
            End With
            With cmProprietà
                .Text = msEditProprietà.Text
                .Image = msEditProprietà.Image
                AddHandler .Click, AddressOf msEditProprietà_Click
            End With
            With cmConnessione
                .Text = msAddConnessione.Text
                .Image = msAddConnessione.Image
                AddHandler .Click, AddressOf msAddConnessione_Click
            End With
            With cmDispositivo
                .Text = msAddDispositivo.Text
                .Image = msAddDispositivo.Image
                AddHandler .Click, AddressOf msAddDispositivo_Click
            End With
        End If
    End Sub
    ''' <summary>
    ''' Themes the form only when the owner's background differs from the system control color; the
    ''' splitter gets the owner color darkened by 30 and the grid's empty area stays window-colored.
    ''' Needs an Owner.
    ''' </summary>
    Private Sub rendering()
        If Owner.BackColor = SystemColors.Control Then
            Exit Sub
        End If
        Dim theme As Color = Owner.BackColor
        Dim colore2 As Color = Landador.Controlli.Drawing.Colors.DarkColor(theme, 15)
        Dim colore3 As Color = Landador.Controlli.Drawing.Colors.DarkColor(theme, 30)
        Splitter.BackColor = colore3
        BackColor = theme
        mnuStrip.BackColor = theme
        TabControl.BackColor = theme
        grdVariabili.Styles.EmptyArea.BackColor = SystemColors.Window
    End Sub
    ''' <summary>
    ''' The header row is made 20% taller: a 20 px row becomes 24 px. The application is handed to
    ''' ctlMA here, before addView reads ctlMA.View.
    ''' </summary>
    Private Sub init()
        Icon = mModbusSlaveApplication.Icon
        mnuStrip.Visible = False
        Dim r As Row = grdVariabili.Rows(0)
        Dim rh As Integer = CInt(r.HeightDisplay * 1.2)
        r.HeightDisplay = rh
        msEditCopia.Visible = False
        msEditIncolla.Visible = False
        msEditTaglia.Visible = False
        ctlMA.ModbusSlaveApplication = mModbusSlaveApplication
    End Sub
    ''' <summary>
    ''' Order matters: init must configure ctlMA before addView, and updateTV's selection raises
    ''' AfterSelect, which loads the grid before menu states are computed.
    ''' </summary>
    Private Sub frm_Load(sender As Object, e As EventArgs) Handles Me.Load
        loadMenuIcons()
        init()
        rendering()
        addView()
        updateTV()
        aggiornaMenuEdit()
    End Sub

    ''' <summary>
    ''' Keeps both panes visible: the right pane is kept at least MinExtra wide, and the tree at
    ''' least MinSize wide.
    ''' </summary>
    Private Sub frm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If TabControl.Width < Splitter.MinExtra Then
            Splitter.SplitPosition = Width - Splitter.MinExtra
        End If
        If TV.Width < Splitter.MinSize Then
            Splitter.SplitPosition = Splitter.MinSize
        End If
    End Sub
    ''' <summary>
    ''' Adding connections or devices is disabled while the driver runs.
    ''' </summary>
    Private Sub aggiornaMenu()
        tsConnessione.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        tsDispositivo.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        cmConnessione.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        cmDispositivo.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        msAddConnessione.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        msAddDispositivo.Enabled = (Not mModbusSlaveApplication.DriverAvviato)
        aggiornaMenuEdit()
    End Sub
    ''' <summary>
    ''' ramoSelezionato means the focused control has a selection; selected is set only for a grid
    ''' selection, which rules out properties. A running driver disables every add, edit and mapping
    ''' item. Otherwise cut, copy and delete follow the selection and paste stays disabled.
    ''' </summary>
    Private Sub aggiornaMenuEdit()
        Try
            Dim ramoSelezionato As Boolean
            Dim selected As Boolean = False
            If ActiveControl Is TV Then
                ramoSelezionato = (TV.SelectedNode IsNot Nothing)
            ElseIf ActiveControl Is grdVariabili Then
                ramoSelezionato = grdVariabili.Selection.IsValid
                selected = ramoSelezionato
            Else
                ramoSelezionato = False
            End If
            If mModbusSlaveApplication.DriverAvviato Then
                msEditTaglia.Enabled = False
                msEditCopia.Enabled = False
                msEditIncolla.Enabled = False
                msEditElimina.Enabled = False
                tsTaglia.Enabled = False
                tsCopia.Enabled = False
                tsIncolla.Enabled = False
                tsElimina.Enabled = False
                cmTaglia.Enabled = False
                cmCopia.Enabled = False
                cmIncolla.Enabled = False
                cmElimina.Enabled = False
                msAddConnessione.Enabled = False
                msAddDispositivo.Enabled = False
                tsConnessione.Enabled = False
                tsDispositivo.Enabled = False
                cmConnessione.Enabled = False
                cmDispositivo.Enabled = False
                msAddMapping.Enabled = False
                tsMapping.Enabled = False
                btnMapping.Enabled = False
            Else
                'modifica dello stato
                msEditTaglia.Enabled = ramoSelezionato
                tsTaglia.Enabled = ramoSelezionato
                cmTaglia.Enabled = ramoSelezionato
                msEditCopia.Enabled = ramoSelezionato
                tsCopia.Enabled = ramoSelezionato
                cmCopia.Enabled = ramoSelezionato
                Dim result As Boolean = False
                msEditIncolla.Enabled = result
                tsIncolla.Enabled = result
                cmIncolla.Enabled = result
                msEditElimina.Enabled = ramoSelezionato
                tsElimina.Enabled = msEditElimina.Enabled
                cmElimina.Enabled = msEditElimina.Enabled
            End If
            msEditProprietà.Enabled = ramoSelezionato AndAlso Not selected
            tsProperty.Enabled = msEditProprietà.Enabled
            cmProprietà.Enabled = msEditProprietà.Enabled
        Catch ex As Exception
            '摸掉这个异常特别频繁
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes menu states whenever focus moves between tree, grid and tabs, or a menu is about
    ''' to open.
    ''' </summary>
    Private Sub eventiRicalcolaMenuEdit(sender As Object, e As EventArgs) Handles tpVariabili.Enter, TV.Leave, TV.Enter, grdVariabili.Enter, tpModbus.Enter, cmsTV.Opening, msEdit.DropDownOpening
        aggiornaMenuEdit()
    End Sub
    ''' <summary>
    ''' Only the non-name columns get localized captions here; parameter columns are numbered 1 to
    ''' 4.
    ''' </summary>
    Private Sub setGridCaptionName()
        With Me.grdVariabili
            .Cols.Item(grdVariabiliCols.Indirizzo).Caption = Landador.Risorse.TestiComuni.Indirizzo
            .Cols.Item(grdVariabiliCols.TipoDati).Caption = Landador.Risorse.TestiComuni.TipoDato
            .Cols.Item(grdVariabiliCols.Lunghezza).Caption = Landador.Risorse.TestiCommon.Lunghezza
            .Cols.Item(grdVariabiliCols.Valore).Caption = Landador.Risorse.TestiComuni.Valore
            .Cols.Item(grdVariabiliCols.Parameter1).Caption = Landador.Risorse.TestiCommon.Parametro & " 1"
            .Cols.Item(grdVariabiliCols.Parameter2).Caption = Landador.Risorse.TestiCommon.Parametro & " 2"
            .Cols.Item(grdVariabiliCols.Parameter3).Caption = Landador.Risorse.TestiCommon.Parametro & " 3"
            .Cols.Item(grdVariabiliCols.Parameter4).Caption = Landador.Risorse.TestiCommon.Parametro & " 4"
        End With
    End Sub
#Region "view"
    ''' <summary>
    ''' Fills the view combo from configuration and selects ctlMA.View by position, so the
    ''' configured view rows must follow the View values' order.
    ''' </summary>
    Private Sub addView()
        tsCmbView.Items.Clear()
        For Each row As Risorse.ConstLocDS.ViewsRow In ModbusUIConfig.Config.Views
            tsCmbView.Items.Add(row.Nome)
        Next
        tsCmbView.SelectedIndex = CInt(ctlMA.View)
    End Sub
    Private Sub tsCmbView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tsCmbView.SelectedIndexChanged
        ctlMA.View = tsCmbView.SelectedIndex
    End Sub
#End Region
    ''' <summary>
    ''' Closing returns Cancel; the mapping commands below close with OK, so the caller can tell
    ''' which was chosen.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click, msFileEsci.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    Private Sub msAddMapping_Click(sender As Object, e As EventArgs) Handles msAddMapping.Click, tsMapping.Click, btnMapping.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub
    ''' <summary>
    ''' Lets the application reach the tree through the interface.
    ''' </summary>
    Public Function GetTreeView() As TreeView Implements IModbusSlaveForm.GetTreeView
        Return TV
    End Function
End Class
