Imports System.Data.SQLite
Imports Landador.Testi

''' <summary>Writes a note of the database's Notes table: a new one, or the one given.</summary>
Public Class frmNote

    Private ReadOnly mConn As SQLiteConnection
    Private ReadOnly mNota As dsDR.NotesRow

    Public Sub New(ByVal conn As SQLiteConnection, Optional ByVal nota As dsDR.NotesRow = Nothing)
        InitializeComponent()
        mConn = conn
        mNota = nota
        ' The same texts as the heads of the notes grid.
        lblCodice.Text = TestiLoc.Code
        lblDescrizione.Text = TestiComuni.Descrizione
        dtpData.Value = If(nota Is Nothing, Now, CDate(nota("TimeStamp")))
        If nota IsNot Nothing Then
            txtCodice.Text = nota("Code").ToString
            txtDescrizione.Text = nota("Description").ToString
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        SalvaNota(mConn, If(mNota Is Nothing, New Long?, mNota.ID), dtpData.Value, txtCodice.Text, txtDescrizione.Text)
        DialogResult = DialogResult.OK
    End Sub
End Class
