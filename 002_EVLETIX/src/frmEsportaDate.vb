''' <summary>
''' Asks what File > CSV exports: every row of the data tables, or, with the box checked, only the
''' rows from one date and time to another (the file's first and last at the start).
''' </summary>
Public Class frmEsportaDate

    Public Sub New(ByVal dataMinima As DateTime, ByVal dataMassima As DateTime)
        InitializeComponent()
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
