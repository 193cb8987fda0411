Imports System.Data.SQLite

''' <summary>
''' Writes a note of the database's Notes table: a new one, or the one given. A note needs a
''' description; OK without one is refused.
''' </summary>
Public Class frmNote
    Inherits Form

    Private ReadOnly mConn As SQLiteConnection
    Private ReadOnly mNota As dsDR.NotesRow
    Friend ReadOnly dtpData As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm:ss", .Bounds = New Rectangle(100, 10, 170, 20)}
    Friend ReadOnly txtCodice As New TextBox With {.MaxLength = 16, .Bounds = New Rectangle(100, 38, 120, 20)}
    Friend ReadOnly txtDescrizione As New TextBox With {.MaxLength = 256, .Multiline = True, .Bounds = New Rectangle(100, 66, 300, 80)}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(234, 156, 80, 24)}

    Public Sub New(ByVal conn As SQLiteConnection, Optional ByVal nota As dsDR.NotesRow = Nothing)
        mConn = conn
        mNota = nota
        Text = If(nota Is Nothing, "New note", "Note")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(412, 190)
        CancelButton = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(320, 156, 80, 24)}
        Controls.AddRange(New Control() {New Label With {.Text = "Time", .Bounds = New Rectangle(12, 12, 85, 20)}, dtpData,
                                         New Label With {.Text = TestiLoc.Code, .Bounds = New Rectangle(12, 40, 85, 20)}, txtCodice,
                                         New Label With {.Text = "Description", .Bounds = New Rectangle(12, 68, 85, 20)}, txtDescrizione, btnOK, CancelButton})
        dtpData.Value = If(nota Is Nothing, Now, CDate(nota("TimeStamp")))
        If nota IsNot Nothing Then
            txtCodice.Text = nota("Code").ToString
            txtDescrizione.Text = nota("Description").ToString
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If txtDescrizione.Text.Trim.Length = 0 Then
            MsgBox("Write the description of the note.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        SalvaNota(mConn, If(mNota Is Nothing, New Long?, mNota.ID), dtpData.Value, txtCodice.Text, txtDescrizione.Text)
        DialogResult = DialogResult.OK
    End Sub
End Class
