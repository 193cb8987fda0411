' Drives the main window's tree of connections and devices, its edit and tools menus, and the
' connection, device and variable grids. updateTV rebuilds the tree from the project's
' connections. Each tree selection change runs AggiornaGrids, which rebinds the device and
' variable grids to the selected connection or device; clicks on grid rows move the tree selection
' in turn, so the tree selection decides what the grids show. Start and stop set the DriverAvviato
' flag, which AggiornaGrids and the one-second timer read to show the value column and the device
' counters. Variable refreshes are batched: VariablesUpdate raises mUpdateVar and the update timer
' consumes it, while the shared mClicks count stops a node double-click from also expanding or
' collapsing it.
Imports C1.Win.C1FlexGrid
Imports Landador.Driver
Imports Landador.LandadorApplication
Imports System.ComponentModel
Imports Landador.Utility
Imports Landador.Controlli
Imports Landador.Extensions
Imports Landador.Risorse

Namespace Finestre
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Implements ILandadorFormMain

#Region "Declarations"

#End Region

#Region "TreeView Management"
    ''' <summary>
    ''' Opens properties for whichever control has focus: the selected tree node, or the top
    ''' selected row of the connection or device grid. The variable grid opens nothing.
    ''' </summary>
    Private Sub msEditProprietà_Click(sender As Object, e As EventArgs) Handles msEditProprietà.Click
        If Me.ActiveControl Is TV Then
            'proprietà del treeview
            TV_Proprietà()
        ElseIf Not (Me.ActiveControl Is grdVariabili) Then
            If Me.ActiveControl Is grdConnessioni Then
                connPropertyFromRow(grdConnessioni.Selection.TopRow)
            ElseIf Me.ActiveControl Is grdDisp Then
                dispPropertyFromRow(grdDisp.Selection.TopRow)
            End If
        End If
    End Sub

    Private Sub msEditElimina_Click(sender As Object, e As EventArgs) Handles msEditElimina.Click
        Try
            ' Dispatches on the focused control's name to delete a tree node, the selected
            ' variables or the selected devices. Any exception is written to the log and is not
            ' shown to the user.
            Select Case Me.ActiveControl.Name
                Case "TV"
                    With TV
                        Dim cnt As TreeNode = .SelectedNode
                        If cnt Is Nothing Then Exit Sub

                        If IsNodoConnessione(cnt) Then
                            Dim connSel As NodoConnessione = DirectCast(cnt, NodoConnessione)
                            ' The upper bound is evaluated once, and each pass removes the first
                            ' child because eliminaDispositivo takes it out of the node
                            ' collection. With 3 devices the loop runs 3 times, each time on
                            ' Nodes(0).
                            For i As Integer = 0 To connSel.Nodes.Count - 1
                                eliminaDispositivo(DirectCast(connSel.Nodes(0), NodoDispositivo))
                            Next i
                            ' Only after all of its devices are gone are the connection's tags
                            ' removed, and the connection is removed from the project before its
                            ' node leaves the tree.
                            connSel.Connessione.RemoveTags()
                            mLandadorApplication.Progetto.Connessioni.Remove(connSel.Connessione)
                            .Nodes.Remove(connSel)
                            AggiornaGrids()
                        Else
                            ' Any selected node that is not a connection is treated as a device
                            ' node.
                            eliminaDispositivo(DirectCast(cnt, NodoDispositivo))
                        End If
                        mLandadorApplication.Modificato = True
                    End With
                Case "grdVariabili"
                    With grdVariabili
                        Dim r As CellRange = .Selection
                        If r.IsValid Then
                            ' Rows are read from the bottom of the selection up. Each variable
                            ' leaves both the displayed list mVariabili and its device's list, and
                            ' the grid is rebound only once, after the loop, by ResetBindings.
                            For k As Integer = r.BottomRow To r.TopRow Step -1
                                Dim var As Variabile = DirectCast(.Rows(k).DataSource, Variabile)
                                Dim d As Dispositivo = var.Dispositivo
                                If mVariabili.Contains(var) Then mVariabili.Remove(var)
                                d.Variabili.Remove(var)
                            Next
                        End If
                        Call bsVariabile.ResetBindings(False)
                        mLandadorApplication.Modificato = True
                    End With
                Case "grdDisp"
                    With grdDisp
                        Dim r As CellRange = .Selection
                        If r.IsValid Then
                            Dim con As Connessione = DirectCast(.Rows(r.TopRow).DataSource, Dispositivo).Connessione
                            For k As Integer = r.BottomRow To r.TopRow Step -1
                                ' Each selected row is mapped back to its tree node, so the device
                                ' is removed from both the model and the tree by the same path as
                                ' a tree deletion.
                                eliminaDispositivo(GetNodoDispositivo(DirectCast(.Rows(k).DataSource, Dispositivo)))
                            Next
                        End If
                        Call bsDispositivo.ResetBindings(False)
                        mLandadorApplication.Modificato = True
                    End With
            End Select
        Catch ex As Exception
            mLandadorApplication.Logger.WriteException(ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Precondition: the node sits under a connection node and its device's Connessione
    ''' back-reference is set, as updateTV does. The device leaves the model list first, then the
    ''' tree.
    ''' </summary>
    Private Sub eliminaDispositivo(ByVal nodoDisp As NodoDispositivo)
        Dim d As Dispositivo = nodoDisp.Dispositivo
        d.Connessione.Dispositivi.Remove(d)
        Dim cp As TreeNode = nodoDisp.Parent
        ' The connection takes the selection, so the grids show what is left (Mono selects nothing).
        If nodoDisp.IsSelected Then cp.TreeView.SelectedNode = cp
        cp.Nodes.Remove(nodoDisp)
    End Sub

    Private Sub msEditCopia_Click(sender As Object, e As EventArgs) Handles msEditCopia.Click
        ' The clipboard list is emptied first, so it only ever holds the latest copy.
        mAppunti.Clear()
        Dim selected As SelectedControl = getSelectedControl()
        ' getSelectedControl decides what is copied: one connection, one device, or every selected
        ' variable or device row. Each item is stored as the result of DeepClone.
        Select Case selected
            Case SelectedControl.TV_Connection
                Dim con As NodoConnessione = DirectCast(TV.SelectedNode, NodoConnessione)
                mAppunti.Add(con.Connessione.DeepClone())
            Case SelectedControl.TV_Device
                Dim dis As NodoDispositivo = DirectCast(TV.SelectedNode, NodoDispositivo)
                mAppunti.Add(dis.Dispositivo.DeepClone())
            Case SelectedControl.DeviceVar
                Dim vr() As Variabile = SelectedVars
                For i As Integer = 0 To vr.Length - 1
                    mAppunti.Add(vr(i).DeepClone())
                Next
            Case SelectedControl.ConnDevice
                Dim ds() As Dispositivo = SelectedDisp
                For i As Integer = 0 To ds.Length - 1
                    mAppunti.Add(ds(i).DeepClone())
                Next
        End Select
        aggiornaMenuEdit()
    End Sub

    Private Sub msEditTaglia_Click(sender As Object, e As EventArgs) Handles msEditTaglia.Click
        ' Cut is allowed only with a valid variable selection. It then runs the copy and delete
        ' menu handlers, which act on the focused control: copy through getSelectedControl, delete
        ' through ActiveControl's name.
        If grdVariabili.Selection.IsValid Then
            msEditCopia.PerformClick()
            msEditElimina.PerformClick()
        End If
    End Sub

    Private Sub msEditIncolla_Click(sender As Object, e As EventArgs) Handles msEditIncolla.Click
        Dim selectedNode As TreeNode = TV.SelectedNode
    End Sub

    Private Sub msStart_Click(sender As Object, e As EventArgs) Handles msStart.Click
        Cursor.Current = Cursors.WaitCursor
        With mLandadorApplication
            .Logger.WriteInfo(TestiCommon.strOPCServer2 + Configurazione.App.VersioneConRevisione, True)
            .License.LicenseControl(True)
            Try
                ' The flag is set before ConnectAll. If ConnectAll throws, the message is shown
                ' and the flag is cleared again; the menus and grids are not refreshed.
                .DriverAvviato = True
                ' The Simulation menu check is passed straight to ConnectAll.
                .Progetto.ConnectAll(msStrumentiSimulation.Checked)
                aggiornaMenu()
                AggiornaGrids()
            Catch ex As Exception
                .DriverAvviato = False
                MsgBox(ex.Message, MsgBoxStyle.Information)
            End Try
        End With
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub msStop_Click(sender As Object, e As EventArgs) Handles msStop.Click
        StopRunning()
    End Sub
    ''' <summary>
    ''' The license is released and the flag is cleared before DisconnectAll. Other forms reach this
    ''' through ILandadorFormMain.
    ''' </summary>
    Public Sub StopRunning() Implements ILandadorFormMain.StopRunning
        Cursor.Current = Cursors.WaitCursor
        With mLandadorApplication
            .License.LicenseControl(False)
            .DriverAvviato = False
            .Progetto.DisconnectAll()
            .Logger.WriteInfo(TestiCommon.strOPCServer4, True)
            ' Refreshing the grids after the flag is cleared hides the value column again, since
            ' AggiornaGrids ties its visibility to DriverAvviato.
            aggiornaMenu()
            AggiornaGrids()
        End With
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub msStrumentiOpzioni_Click(sender As Object, e As EventArgs) Handles msStrumentiOpzioni.Click
        Dim frm As New frmOpzioni(mLandadorApplication)
        frm.ShowDialog(Me)
        ' updateDateTimeFormat runs only after the modal options dialog has closed.
        updateDateTimeFormat()
    End Sub

    Private Sub msStrumentiOpzioniOPC_Click(sender As Object, e As EventArgs) Handles msStrumentiOpzioniOPC.Click
        Dim frm As New frmOpzioniOPC(mLandadorApplication)
        frm.ShowDialog(Me)
    End Sub

    Private Sub msStrumentiOpzioniDebug_Click(sender As Object, e As EventArgs) Handles msStrumentiOpzioniDebug.Click
        ' All six log levels are offered to the settings form as enabled.
        Dim showTrace As Boolean = True
        Dim showDebug As Boolean = True
        Dim showInfo As Boolean = True
        Dim showWarn As Boolean = True
        Dim showError As Boolean = True
        Dim showFatl As Boolean = True
        mLandadorApplication.Logger.ShowSettingForm(Me, mLandadorApplication.HTMLHelp, showTrace, showDebug, showInfo, showWarn, showError, showFatl)
    End Sub

    Private Sub msStrumentiAvvio_Click(sender As Object, e As EventArgs) Handles msStrumentiAvvio.Click
        ' The two options are linked. Checking startup also checks last project, and unchecking
        ' last project clears startup, so startup is never left on by itself.
        msStrumentiAvvio.Checked = Not msStrumentiAvvio.Checked
        If msStrumentiAvvio.Checked Then msStrumentiUltimoProgetto.Checked = True
    End Sub

    Private Sub msStrumentiUltimoProgetto_Click(sender As Object, e As EventArgs) Handles msStrumentiUltimoProgetto.Click
        msStrumentiUltimoProgetto.Checked = Not msStrumentiUltimoProgetto.Checked

        If Not msStrumentiUltimoProgetto.Checked Then msStrumentiAvvio.Checked = False
    End Sub

    Private Sub msStrumentiExitWithNoClient_Click(sender As Object, e As EventArgs) Handles msStrumentiExitWithNoClient.Click
        msStrumentiExitWithNoClient.Checked = Not msStrumentiExitWithNoClient.Checked
        mLandadorApplication.Setting.ExitWithNoClient = msStrumentiExitWithNoClient.Checked
    End Sub

    Private Sub msStrumentiRidotto_Click(sender As Object, e As EventArgs) Handles msStrumentiRidotto.Click
        ' Only the check mark changes here; unlike the neighbouring options, nothing is written to
        ' Setting.
        msStrumentiRidotto.Checked = Not msStrumentiRidotto.Checked
    End Sub

    Private Sub msStrumentiSimulation_Click(sender As Object, e As EventArgs) Handles msStrumentiSimulation.Click
        msStrumentiSimulation.Checked = Not msStrumentiSimulation.Checked
        mLandadorApplication.Setting.Simulation = msStrumentiSimulation.Checked
    End Sub

    Private Sub msStrumentiTopMost_Click(sender As Object, e As EventArgs) Handles msStrumentiTopMost.Click
        msStrumentiTopMost.Checked = Not msStrumentiTopMost.Checked
        Me.TopMost = msStrumentiTopMost.Checked
    End Sub

    Public Sub ShowLogger()
        TabControl.SelectedTab = tpLog
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the project. While doing so it sets the Dispositivo.Connessione
    ''' and Variabile.Dispositivo back-references that deletion, the device-name column and the
    ''' property forms rely on.
    ''' </summary>
    Private Sub updateTV()
        With TV
            .BeginUpdate()
            .Nodes.Clear()
            Dim nodoConn As TreeNode
            Dim nodoDisp As TreeNode
            For Each con As Connessione In mLandadorApplication.Progetto.Connessioni
                nodoConn = New NodoConnessione(con)
                .Nodes.Add(nodoConn)
                For Each disp As Dispositivo In con.Dispositivi
                    nodoDisp = New NodoDispositivo(disp)
                    disp.Connessione = con
                    nodoConn.Nodes.Add(nodoDisp)
                    For Each var As Variabile In disp.Variabili
                        var.Dispositivo = disp
                    Next
                Next
            Next
            ' BeginUpdate and EndUpdate bracket the rebuild, so the tree is redrawn once rather
            ' than after every added node.
            .EndUpdate()
            ' A double-click on a device left 2 here, which would cancel this expansion.
            mClicks = 0
            .ExpandAll()
            ' Selecting the first connection raises AfterSelect, which fills the grids for it. An
            ' empty project leaves nothing selected.
            If .Nodes.Count > 0 Then .SelectedNode = .Nodes(0)
        End With
        ' The source is cleared before being set again, so the connection grid rebinds even when
        ' Connessioni is the same list instance.
        bsConnessione.DataSource = Nothing
        bsConnessione.DataSource = mLandadorApplication.Progetto.Connessioni
    End Sub

    ''' <summary>
    ''' A connection node opens the connection form. Any other node is treated as a device and opens
    ''' the device form together with its parent connection node. The form is disposed once the
    ''' modal dialog closes.
    ''' </summary>
    Private Sub TV_Proprietà()
        Dim nd As TreeNode = TV.SelectedNode
        If nd Is Nothing Then Exit Sub
        Dim frm As Form
        If IsNodoConnessione(nd) Then
            frm = New frmConnessioni(mLandadorApplication, DirectCast(nd, NodoConnessione))
        Else
            Dim nc As NodoConnessione = DirectCast(nd.Parent, NodoConnessione)
            Dim nd1 As NodoDispositivo = DirectCast(nd, NodoDispositivo)
            frm = New frmDispositivi(mLandadorApplication, nc, nd1)
        End If
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub TV_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV.AfterSelect
        AggiornaGrids()
        aggiornaMenuEdit()
    End Sub

    Private Sub TV_DoubleClick(sender As Object, e As EventArgs) Handles TV.DoubleClick
        TV_Proprietà()
    End Sub

    Private Sub tv_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TV.MouseDown
        ' The click count is kept for the BeforeExpand and BeforeCollapse handlers. Making the
        ' tree the active control sends the edit menu actions to it.
        mClicks = e.Clicks
        Me.ActiveControl = TV
        If TV.Nodes.Count = 0 Then Exit Sub
        ' A right-click selects the node under the pointer, so the edit actions that follow apply
        ' to that node.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim p As New System.Drawing.Point()
            p.X = e.X : p.Y = e.Y
            Dim node As TreeNode = TV.GetNodeAt(p)
            If node IsNot Nothing Then TV.SelectedNode = node
        End If
    End Sub
#End Region

#Region "Grids Management"
    ''' <summary>
    ''' Rebinds the device and variable grids to the tree selection. It remembers the variable
    ''' grid's current row and restores it afterwards through gridSelection.
    ''' </summary>
    Public Sub AggiornaGrids()
        Dim var As Variabile
        Dim disp As Dispositivo
        Dim conn As Connessione
        Dim topRow As Integer = grdVariabili.Row

        Dim bkCol As System.Drawing.Color = System.Drawing.Color.LemonChiffon
        Dim bkColDisplay As System.Drawing.Color = grdVariabili.Cols(2).Style.BackColor
        Try
            bsConnessione.ResetBindings(False)

            grdDisp.AllowEditing = False

            ' Column 4 is shown only while the driver runs, painted with a fixed background
            ' colour.
            With grdVariabili.Cols(4)
                .Visible = mLandadorApplication.DriverAvviato
                .Style.BackColor = bkCol
            End With

            If IsNodoDispositivo(TV.SelectedNode) Then
                conn = DirectCast(TV.SelectedNode.Parent, NodoConnessione).Connessione
                disp = DirectCast(TV.SelectedNode, NodoDispositivo).Dispositivo
                ' For a device, the device-name column is hidden and only that device's variables
                ' with Attivo set are listed. The device grid still shows every device of the
                ' parent connection.
                grdVariabili.Cols(1).Visible = False
                ' Clearing the source when it is already this list makes the next assignment a
                ' real change, so the grid is refilled from the list's current contents.
                If bsDispositivo.DataSource Is conn.Dispositivi Then bsDispositivo.DataSource = Nothing
                bsDispositivo.DataSource = conn.Dispositivi

                With grdVariabili
                    ' The variable grid is unbound before mVariabili is cleared and refilled, then
                    ' bound to it again.
                    bsVariabile.DataSource = Nothing
                    mVariabili.Clear()
                    For Each var In disp.Variabili
                        If var.Attivo Then mVariabili.Add(var)
                    Next
                    bsVariabile.DataSource = mVariabili
                End With

            ElseIf IsNodoConnessione(TV.SelectedNode) Then
                ' For a connection, the device-name column is shown, because the list mixes the
                ' active variables of every device on that connection.
                grdVariabili.Cols(1).Visible = True
                bsVariabile.DataSource = Nothing
                conn = DirectCast(TV.SelectedNode, NodoConnessione).Connessione
                If bsDispositivo.DataSource Is conn.Dispositivi Then bsDispositivo.DataSource = Nothing
                bsDispositivo.DataSource = conn.Dispositivi
                mVariabili.Clear()
                For Each disp In conn.Dispositivi
                    For Each var In disp.Variabili
                        If var.Attivo Then mVariabili.Add(var)
                    Next
                Next
                bsVariabile.DataSource = mVariabili

            Else
                ' No selection, such as an empty tree, leaves both grids unbound.
                bsVariabile.DataSource = Nothing
                bsDispositivo.DataSource = Nothing
            End If

            ' The previous row is reselected only when the variable grid is visible.
            If grdVariabili.Visible Then gridSelection(topRow)

        Catch ex As Exception
            mLandadorApplication.Logger.WriteException(ex.ToString, True)
        End Try

    End Sub

    Private Sub gridSelection(ByVal topRow As Integer)
        gridSelection(topRow, topRow)
    End Sub

    ''' <summary>
    ''' Selects rows in whichever of the variable or device grids is visible. A reversed range or a
    ''' top row of 1 or lower is ignored. For example, with Rows.Count of 10, topRow 15 and
    ''' bottomRow 15 are both clamped to row 9.
    ''' </summary>
    Private Sub gridSelection(ByVal topRow As Integer, ByVal bottomRow As Integer)
        Dim useGrid As C1.Win.C1FlexGrid.C1FlexGrid
        If grdVariabili.Visible Then
            useGrid = grdVariabili
        ElseIf grdDisp.Visible Then
            useGrid = grdDisp
        Else
            Exit Sub
        End If
        If topRow > bottomRow Then Exit Sub
        ' A row of 1 or lower leaves the selection unchanged. Rows past the last one are clamped
        ' to the last row.
        If topRow <= 1 Then Exit Sub
        If topRow > useGrid.Rows.Count - 1 Then topRow = useGrid.Rows.Count - 1
        If bottomRow > useGrid.Rows.Count - 1 Then bottomRow = useGrid.Rows.Count - 1
        useGrid.Row = topRow
        useGrid.RowSel = bottomRow
    End Sub

    ''' <summary>
    ''' Shared by all three grids. A right-click on a data row outside the current selection moves
    ''' the cursor to that row, while a right-click inside a multi-row selection keeps the
    ''' selection.
    ''' </summary>
    Private Sub grd_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdConnessioni.MouseDown, grdDisp.MouseDown, grdVariabili.MouseDown
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = DirectCast(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        If e.Button = MouseButtons.Right Then
            With grid
                .Focus()
                Dim hti As HitTestInfo = .HitTest(e.X, e.Y)
                ' Rows below Rows.Fixed are header rows and are never selected this way.
                If hti.Row >= .Rows.Fixed Then
                    If Not .Selection.ContainsRow(hti.Row) Then
                        .Col = hti.Column
                        .Row = hti.Row
                    End If
                End If
            End With
        End If
        ' Clicking a device or connection row moves the tree selection to the matching node, which
        ' in turn rebinds the grids through AfterSelect.
        If grid IsNot Nothing AndAlso grid.Row > -1 Then
            If grid Is grdDisp Then
                ' AfterSelect binds the devices again, which puts the grid on its first row, so the
                ' rows clicked are selected again.
                Dim row As Integer = grdDisp.Row
                Dim rowSel As Integer = grdDisp.RowSel
                TV.SelectedNode = GetNodoDispositivo(DirectCast(grdDisp.Rows(row).DataSource, Dispositivo))
                grdDisp.Row = row
                grdDisp.RowSel = rowSel
            End If
            If grid Is grdConnessioni Then
                ' Selecting a connection node rebinds the grids through AfterSelect.
                TV.SelectedNode = GetNodoConnessione(DirectCast(grdConnessioni.Rows(grdConnessioni.Row).DataSource, Connessione))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles a double-click on a data cell in any of the three grids. The default double-click
    ''' action is cancelled. In the variable grid nothing else happens; in the other two grids the
    ''' row's properties form opens.
    ''' </summary>
    Private Sub grd_BeforeDoubleClick(ByVal sender As Object, ByVal e As BeforeMouseDownEventArgs) Handles grdConnessioni.BeforeDoubleClick, grdDisp.BeforeDoubleClick, grdVariabili.BeforeDoubleClick
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = DirectCast(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        Dim chi As HitTestInfo = grid.HitTest(e.X, e.Y)
        If chi.Type <> HitTestTypeEnum.Cell Then Exit Sub
        '-------------------------------------------------------------------
        e.Cancel = True
        If grid Is grdVariabili Then Exit Sub
        If grid Is grdConnessioni Then
            connPropertyFromRow(chi.Row)
        Else
            dispPropertyFromRow(chi.Row)
        End If
    End Sub

    Private Sub grdVariabili_AfterSort(ByVal sender As Object, ByVal e As SortColEventArgs) Handles grdVariabili.AfterSort
        grdVariabili.ShowSortAt(e.Order, e.Col)
    End Sub

    ''' <summary>
    ''' Sorts the bound list directly instead of letting the grid sort. The clicked column sets the
    ''' sort key on the shared ComparaVariabile.Default comparer. An unmapped column cancels the
    ''' sort, and AfterSort then draws the sort mark.
    ''' </summary>
    Private Sub grdVariabili_BeforeSort(sender As Object, e As SortColEventArgs) Handles grdVariabili.BeforeSort
        Dim cmp As ComparaVariabile = ComparaVariabile.Default
        Select Case CType(e.Col, grdVariabiliCols)
            Case grdVariabiliCols.Name
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.Nome)
            Case grdVariabiliCols.TipoDati
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.TipoDati)
            Case grdVariabiliCols.Sottoscritta
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.Sottoscritta)
            Case grdVariabiliCols.Description
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.Description)
            Case grdVariabiliCols.Status
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.Status)
            Case grdVariabiliCols.LastReadTime
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.LastReadTime)
            Case grdVariabiliCols.Dispositivo
                cmp.OrdinaPer(ComparaVariabile.TipoComparazione.DeviceName)
            Case Else
                e.Cancel = True
                Exit Sub
        End Select
        ' The variable grid's source is expected to be the List(Of Variabile) that AggiornaGrids
        ' binds.
        With CType(bsVariabile.DataSource, List(Of Variabile))
            .Sort(ComparaVariabile.Default)
        End With
        grdVariabili.Refresh()
    End Sub


    ''' <summary>
    ''' A value typed into the grid is written only while the driver runs, and only to a writable
    ''' variable or in simulation mode. Each write is traced with the form name and the value read
    ''' as a String.
    ''' </summary>
    Private Sub grdVariabili_SetUnboundValue(sender As Object, e As UnboundValueEventArgs) Handles grdVariabili.SetUnboundValue
        Dim v As Variabile
        If mLandadorApplication.DriverAvviato = False Then Exit Sub
        v = DirectCast(grdVariabili.Rows(e.Row).DataSource, Variabile)
        If v.IsWritable OrElse mLandadorApplication.Setting.Simulation Then
            v.WriteValue(e.Value)
            mLandadorApplication.Logger.WriteTrace(Risorse.TestiCommon.ConnessioneLog.FormatWith(Name, Risorse.TestiCommon.ScritturaVariabile.FormatWith(v.Name, DirectCast(e.Value, String))))
        End If
    End Sub
    ''' <summary>
    ''' Supplies column 1, the owning device's name. It does so only while that column is visible,
    ''' which happens when a connection is selected. A variable with no device shows a placeholder.
    ''' </summary>
    Private Sub grdVariabili_GetUnboundValue(sender As Object, e As UnboundValueEventArgs) Handles grdVariabili.GetUnboundValue
        If Not grdVariabili.Cols(1).Visible OrElse e.Col <> 1 Then Exit Sub
        Dim v As Variabile = DirectCast(grdVariabili.Rows(e.Row).DataSource, Variabile)
        If v.Dispositivo Is Nothing Then
            e.Value = "??????" : Exit Sub
        End If
        e.Value = v.Dispositivo.Name
    End Sub
    Private Sub grdVariabili_AfterResizeColumn(sender As Object, e As RowColEventArgs) Handles grdVariabili.AfterResizeColumn
        ' While a column is being resized, VariablesUpdate and the update timer skip their work.
        ' This flag ends that pause.
        mIsColumnResizing = False
    End Sub

    Private Sub grdVariabili_BeforeResizeColumn(sender As Object, e As RowColEventArgs) Handles grdVariabili.BeforeResizeColumn
        mIsColumnResizing = True
    End Sub

    ''' <summary>
    ''' Marks the variable grid for a refresh only when the given device, or its parent connection,
    ''' is the selected node. Many calls between ticks collapse into one ResetBindings in
    ''' tmrUpdateVar_Tick.
    ''' </summary>
    Public Sub VariablesUpdate(nodoDispositivo As NodoDispositivo)
        If mIsColumnResizing Then Exit Sub
        Dim nd = TV.SelectedNode
        If nd Is nodoDispositivo OrElse nd Is nodoDispositivo.Parent Then mUpdateVar = True
    End Sub

    Private Sub tmrUpdateVar_Tick(sender As Object, e As EventArgs) Handles tmrUpdateVar.Tick
        ' Rebinding happens at most once per tick and only when a refresh is pending. The flag is
        ' cleared only after the rebind.
        If mIsColumnResizing OrElse Not mUpdateVar Then Exit Sub
        bsVariabile.ResetBindings(False)
        mUpdateVar = False
    End Sub

    Private Sub tv_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TV.BeforeCollapse
        ' A count of 2 means the click was a double-click, which opens properties. That one
        ' collapse is cancelled and the count reset, so later collapses go through.
        If mClicks <> 2 Then Exit Sub
        mClicks = 0
        e.Cancel = True
    End Sub

    Private Sub tv_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TV.BeforeExpand
        ' Same rule as BeforeCollapse: the expansion caused by a double-click is cancelled once.
        If mClicks <> 2 Then Exit Sub
        mClicks = 0
        e.Cancel = True
    End Sub
#End Region


    ''' <summary>
    ''' Opens the device form for a device-grid row, looking up its connection and device nodes. The
    ''' device's Connessione must be set for the connection lookup. The grid is rebound afterwards
    ''' to show any edits.
    ''' </summary>
    Private Sub dispPropertyFromRow(row As Integer)
        Dim d As Dispositivo = DirectCast(grdDisp.Rows(row).DataSource, Dispositivo)
        Dim frm As New frmDispositivi(mLandadorApplication, GetNodoConnessione(d.Connessione), GetNodoDispositivo(d))
        frm.ShowDialog(Me)
        frm.Dispose()
        Call bsDispositivo.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Opens the connection form for a connection-grid row and rebinds the connection grid after
    ''' the dialog closes.
    ''' </summary>
    Private Sub connPropertyFromRow(row As Integer)
        Dim c As Connessione = DirectCast(grdConnessioni.Rows(row).DataSource, Connessione)
        Dim frm As New frmConnessioni(mLandadorApplication, GetNodoConnessione(c))
        frm.ShowDialog(Me)
        Call bsConnessione.ResetBindings(False)
    End Sub
    ''' <summary>
    ''' Fills the status-bar clock from the time and date patterns in Setting, or from the system
    ''' long time and short date formats when there is no Setting.
    ''' </summary>
    Private Sub updateDataOra()
        If mLandadorApplication.Setting IsNot Nothing Then
            Dim frmtsd As DateTimeFormats = mLandadorApplication.Setting.DateTimeFormat
            slOra.Text = Now.ToString(frmtsd.Time)
            slData.Text = Now.ToString(frmtsd.Date)
        Else
            slOra.Text = Now.ToLongTimeString()
            slData.Text = Now.ToShortDateString()
        End If

    End Sub
    ''' <summary>
    ''' Runs every tick. While simulation is checked, the label text switches on one tick and off
    ''' the next, so it blinks. For example, an empty label gets the text on tick 1 and loses it on
    ''' tick 2.
    ''' </summary>
    Private Sub Timer1Secondo_Tick(sender As Object, e As EventArgs) Handles Timer1Secondo.Tick
        updateDataOra()
        If msStrumentiSimulation.Checked Then
            If String.IsNullOrEmpty(slSimulation.Text) Then
                slSimulation.Text = "Simulation Mode"
            Else
                slSimulation.Text = String.Empty
            End If
        Else
            slSimulation.Text = String.Empty
        End If

        ' The counters panel is visible only while the driver runs. Its four labels show the
        ' selected device's counters, and they are blanked when a connection or nothing is
        ' selected.
        pnlInfo.Visible = mLandadorApplication.DriverAvviato

        If Not mLandadorApplication.DriverAvviato Then Exit Sub
        If TV.SelectedNode Is Nothing OrElse Not IsNodoDispositivo(TV.SelectedNode) Then
            lblReadRequests.Text = String.Empty
            lblReadErrors.Text = String.Empty
            lblWriteRequests.Text = String.Empty
            lblWriteErrors.Text = String.Empty
            Exit Sub
        Else
            Dim disp As Dispositivo = DirectCast(TV.SelectedNode, NodoDispositivo).Dispositivo
            lblReadRequests.Text = disp.CounterReadRequests.ToString()
            lblReadErrors.Text = disp.CounterReadErrors.ToString()
            lblWriteRequests.Text = disp.CounterWriteRequests.ToString()
            lblWriteErrors.Text = disp.CounterWriteErrors.ToString()
        End If
    End Sub
    ''' <summary>
    ''' Keeps the splitter within its limits after a resize. If the tab control becomes narrower
    ''' than MinExtra, the splitter moves so that MinExtra is left on its right. If the tree becomes
    ''' narrower than MinSize, the splitter is set to MinSize.
    ''' </summary>
    Private Sub frm_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If TabControl.Width < Splitter.MinExtra Then Splitter.SplitPosition = Me.Width - Splitter.MinExtra
        If TV.Width < Splitter.MinSize Then Splitter.SplitPosition = Splitter.MinSize
    End Sub

    ''' <summary>
    ''' Builds the title from a leading space, the application description, mForCitect, " - " and
    ''' the file name. An unnamed project uses the placeholder text, and "*" is appended while
    ''' Modificato is set, so file "a" becomes " &lt;description&gt;&lt;mForCitect&gt; - a*".
    ''' </summary>
    Public Sub SetText() Implements ILandadorFormMain.SetText
        Dim txt As String
        If mNomeFile = NO_NAME Then
            txt = TestiCommon.SenzaNome
        Else
            txt = mNomeFile
        End If
        Me.Text = " " & Configurazione.App.Descrizione & mForCitect & " - " + txt
        If mLandadorApplication.Modificato Then Me.Text = Me.Text + "*"
    End Sub


End Class
End Namespace
