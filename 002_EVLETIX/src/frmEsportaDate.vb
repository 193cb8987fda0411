''' <summary>
''' Asks what File > CSV exports: every row of the data tables, or, with the box checked, only the
''' rows from one date and time to another (the file's first and last at the start).
''' </summary>
Public Class frmEsportaDate
    Inherits Form

    Friend ReadOnly chkDate As New CheckBox With {.Text = "Only the rows from ... to ...", .Bounds = New Rectangle(12, 12, 260, 20)}
    Friend ReadOnly dtpDa As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm:ss", .Bounds = New Rectangle(12, 40, 170, 20)}
    Friend ReadOnly dtpA As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm:ss", .Bounds = New Rectangle(190, 40, 170, 20)}

    Public Sub New(ByVal dataMinima As DateTime, ByVal dataMassima As DateTime)
        Text = "Export CSV"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(372, 108)
        AcceptButton = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(196, 74, 80, 24)}
        CancelButton = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(282, 74, 80, 24)}
        Controls.AddRange(New Control() {chkDate, dtpDa, dtpA, AcceptButton, CancelButton})
        dtpDa.Value = dataMinima
        dtpA.Value = dataMassima
    End Sub

    Public ReadOnly Property SelezionaDate As Boolean
        Get
            Return chkDate.Checked
        End Get
    End Property

    Public ReadOnly Property DataIniziale As DateTime
        Get
            Return dtpDa.Value
        End Get
    End Property

    Public ReadOnly Property DataFinale As DateTime
        Get
            Return dtpA.Value
        End Get
    End Property
End Class
