' A user control that lists notes kept in a SQLite database file and lets the user add, edit,
' refresh and delete them. Setting File closes any earlier connection and either opens a new one
' or leaves mConn empty, then calls loadNotes. loadNotes creates the Notes table if it is missing,
' refills mDsDR.Notes, puts back the previous grid selection and sets which buttons are enabled.
' The add, modify and double-click handlers pass the shared mConn to frmNote and reload when the
' dialog returns OK.
Imports System.Data.SQLite
Imports Landador.Testi
Imports Landador.Controls

Public Class ctlNote

#Region "designer"
    ''' <summary>
    ''' Each value is used as a column index into grd.Cols, so the order must match the grid's
    ''' column layout: Code is 2 and Description is 3.
    ''' </summary>
    Private Enum columnName
        ID
        Timestamp
        Code
        Description
    End Enum
#End Region

#Region "membri privati"
    Private mFile As String
    Private mConn As SQLiteConnection
#End Region

#Region "interfaccia"
    <System.ComponentModel.Editor(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property File() As String
        Get
            Return mFile
        End Get
        Set(ByVal value As String)
            mFile = value

            ' Only an existing file opens a new connection; otherwise the connection is cleared.
            ' loadNotes runs on every assignment, even when the path is empty or missing.
            If (mFile IsNot Nothing) AndAlso (mFile.Length <> 0) AndAlso System.IO.File.Exists(mFile) Then
                If (mConn IsNot Nothing) Then
                    mConn.Close()

                End If
                ' The old connection is closed first, so only one connection at a time is held in
                ' mConn.
                mConn = New SQLiteConnection(GetConnectionString(mFile))
            Else
                If (mConn IsNot Nothing) Then
                    mConn.Close()
                End If
                mConn = Nothing
            End If
            loadNotes()
        End Set
    End Property
#End Region

#Region "sub"

    ''' <summary>
    ''' Add needs only a connection. Modify and delete also need a valid grid selection, so with no
    ''' file open all three buttons are disabled.
    ''' </summary>
    Private Sub enableButtons()
        btnAdd.Enabled = mConn IsNot Nothing
        btnModify.Enabled = mConn IsNot Nothing AndAlso grd.Selection.IsValid
        btnDelete.Enabled = mConn IsNot Nothing AndAlso grd.Selection.IsValid
    End Sub

    ''' <summary>
    ''' Called by loadNotes only when GetTables does not list "Notes". The ID column is
    ''' AUTOINCREMENT, so new notes get their keys from the database.
    ''' </summary>
    Private Sub creaTabellaNote(ByVal c As SQLiteConnection)
        Dim sSql As String
        sSql = "CREATE TABLE [Notes] ([ID] integer NOT NULL PRIMARY KEY AUTOINCREMENT, " & _
                "[TimeStamp] DateTime Not NULL, [Description] String (256) Not NULL, " & _
                "[Code] String (16))"
        EseguiComando(c, sSql)
    End Sub
    Private Sub loadNotes()
        ' RowSel is saved before the reload so it can be applied again afterwards. The value 1 is
        ' used if the grid is disposed or reading it throws.
        Dim selectedRow As Integer = 1
        Try
            If (Not grd.IsDisposed) Then
                selectedRow = grd.RowSel
            End If
        Catch ex As Exception

        End Try

        ' With no connection, the note table is emptied and AcceptChanges is called, so no pending
        ' changes are left in it.
        If mConn Is Nothing Then
            With mDsDR
                .Notes.Clear()
                .Notes.AcceptChanges()
            End With
        Else
            Dim tabelle As List(Of String)
            tabelle = GetTables(mConn)
            If Not tabelle.Contains("Notes") Then
                creaTabellaNote(mConn)
            End If
            GetNotes(mConn, mDsDR.Notes)
        End If
        Try
            If (Not grd.IsDisposed) Then
                ' A selection of 0 or less, such as -1 when nothing was selected, becomes 1. A
                ' saved row of 5 is applied only if the reloaded grid has more than 5 rows;
                ' otherwise no row is selected here.
                If selectedRow <= 0 Then
                    selectedRow = 1
                End If
                If selectedRow < grd.Rows.Count Then
                    grd.Select(selectedRow, 1)
                End If
            End If
        Catch ex As Exception

        End Try
        enableButtons()
    End Sub
#End Region

#Region "eventi"
    ''' <summary>
    ''' The captions are set at load time from the localized text classes, using the columnName
    ''' indices.
    ''' </summary>
    Private Sub ctl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setHeaderText()
    End Sub
    Private Sub setHeaderText()
        With grd
            .Cols.Item(columnName.Code).Caption = TestiLoc.Code
            .Cols.Item(columnName.Description).Caption = TestiComuni.Descrizione
        End With
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim frm As New frmNote(mConn)
        Dim dial As System.Windows.Forms.DialogResult
        dial = frm.ShowDialog()
        If dial = System.Windows.Forms.DialogResult.OK Then
            loadNotes()
        End If
    End Sub

    Private Sub btnAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiorna.Click
        loadNotes()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim rng As C1.Win.C1FlexGrid.CellRange = grd.Selection
        If rng.IsValid Then
            Dim i As Integer
            ' Walks the selection from the bottom row up, deleting each note by its ID and
            ' reloading after each deletion.
            For i = rng.BottomRow To rng.TopRow Step -1
                Dim selRow As DataRowView = grd.Rows(i).DataSource
                Dim s As dsDR.NotesRow = selRow.Row
                DeleteNota(mConn, s.ID)
                loadNotes()
            Next
        End If
    End Sub

    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim rng As C1.Win.C1FlexGrid.CellRange = grd.Selection
        If rng.IsValid Then
            Dim i As Integer
            ' Opens the editor once for each selected row, from the bottom up, and reloads after
            ' every dialog that ends with OK.
            For i = rng.BottomRow To rng.TopRow Step -1
                Dim selRow As DataRowView = grd.Rows(i).DataSource
                Dim row As dsDR.NotesRow = selRow.Row
                Dim frm As New frmNote(mConn, row)
                Dim dial As System.Windows.Forms.DialogResult
                dial = frm.ShowDialog()
                If dial = System.Windows.Forms.DialogResult.OK Then
                    loadNotes()
                End If
            Next
        End If
    End Sub
    Private Sub grd_BeforeDoubleClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles grd.BeforeDoubleClick
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid = sender
        Dim hti As C1.Win.C1FlexGrid.HitTestInfo = g.HitTest(e.X, e.Y)
        If hti.Type = C1.Win.C1FlexGrid.HitTestTypeEnum.Cell Then
            ' Cancelling stops the grid's own double-click handling, so a double-click on a cell
            ' opens the note editor for that row.
            e.Cancel = True
            If g Is grd Then
                Dim selRow As DataRowView = grd.Rows(hti.Row).DataSource
                Dim row As dsDR.NotesRow = selRow.Row
                Dim frm As New frmNote(mConn, row)
                Dim dial As System.Windows.Forms.DialogResult
                dial = frm.ShowDialog()
                If dial = System.Windows.Forms.DialogResult.OK Then
                    loadNotes()
                End If
            End If
        End If
    End Sub
#End Region


End Class
