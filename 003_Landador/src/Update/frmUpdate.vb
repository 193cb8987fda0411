' Dialog that checks for a newer program version when it loads and reports the result. Load shows
' a checking message and awaits Updater.Check. endCheck then replaces the message with either the
' connection error or a comparison of the server version against the running version. The close
' button cancels any pending request, and the download button opens the link the server supplied.
Imports System.Globalization
Imports System.Threading
Imports Landador.Configurazione
Imports Landador.Extensions

Namespace Update
Public Class frmUpdate

    Private mUpdater As Updater
    ''' <summary>
    ''' Built from the App major and minor numbers only, so the comparison uses two components.
    ''' </summary>
    Private mCurrentVersion As Version = New Version(App.VersioneMaggiore & "." & App.VersioneMinore)
    Private mCultureInfo As CultureInfo

    Public Sub New(id As Integer, owner As Form)

        ' Chiamata necessaria per la finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        mUpdater = New Updater(id)
    End Sub
    ''' <summary>
    ''' Copies the owner's back color unless it is the default control color. Owner must be set
    ''' before Load, because it is read without a check.
    ''' </summary>
    Private Sub rendering()

        If Not Me.Owner.BackColor = SystemColors.Control Then
            Me.BackColor = Me.Owner.BackColor
        End If

    End Sub

    Private Sub endCheck()
        ' Reapplies the UI culture captured in frm_Load before any resource strings are read.
        Thread.CurrentThread.CurrentUICulture = mCultureInfo
        btnChiudi.Text = Risorse.TestiComuni.Chiudi

        If mUpdater.IsError Then
            lbl.ImageKey = "Warning_01"
            lbl.Text = Risorse.TestiCommon.ConnectionError & vbCrLf & mUpdater.ErrorString
        Else
            btnScarica.Visible = True

            If mUpdater.Version > mCurrentVersion Then
                lbl.Text = Risorse.TestiCommon.NuovaVersioneDisponibile.FormatWith(getVersionString(mUpdater.Version))
                lbl.ForeColor = Color.Red
            Else
                lbl.Text = Risorse.TestiCommon.ApplicazioneAggiornata.FormatWith(getVersionString(mCurrentVersion))
            End If

        End If
    End Sub
    Private Sub btnOkChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        mUpdater.Cancel()
        Me.Close()
    End Sub

    Private Sub btnScarica_Click(sender As Object, e As EventArgs) Handles btnScarica.Click

        Process.Start(mUpdater.Link)
        Me.Close()

    End Sub

    Private Function getVersionString(v As Version) As String
        ' The minor number is padded to two digits, so version 3.5 shows as 3.05.
        Return v.Major & "." & v.Minor.ToString("00")
    End Function
    Private Async Sub frm_Load(sender As Object, e As EventArgs) Handles Me.Load
        rendering()
        mCultureInfo = Thread.CurrentThread.CurrentUICulture

        lbl.Text = Risorse.TestiCommon.ControlloAggiornamentiInCorso
        ' The button reads as cancel while the check runs; endCheck relabels it as close.
        btnChiudi.Text = Risorse.TestiComuni.Annulla

        Await mUpdater.Check()
        endCheck()

    End Sub

End Class
End Namespace
