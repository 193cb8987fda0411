' Dialog that runs an update check when shown and reports whether a newer version exists. The
' owner form is passed to the Updater as its synchronizing object, so the UpdateAvailable handler
' runs on the UI thread. The handler shows either the error text or a version message and reveals
' the download button, which opens the returned link.
Imports System.Threading
Imports Landador.Extensions
Namespace Update
Friend Class frmUpdate

    Private WithEvents mUpdater As Updater
    ''' <summary>
    ''' Only major and minor are set, so build and revision stay undefined. A server version such as
    ''' 2.5.1 therefore compares greater than 2.5.
    ''' </summary>
    Private mCurrentVersion As New Version(Configurazione.App.VersioneMaggiore & "." & Configurazione.App.VersioneMinore)
    Private mCultureInfo As Globalization.CultureInfo

    Public Sub New(ByVal id As Integer, ByVal owner As Form)
        MyBase.new()
        InitializeComponent()
        mUpdater = New Updater(id, owner)
    End Sub

    Private Sub rendering()
        If Owner.BackColor <> SystemColors.Control Then Me.BackColor = Owner.BackColor
    End Sub

    Private Sub frm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        rendering()
        mCultureInfo = Thread.CurrentThread.CurrentUICulture
        lbl.Text = Risorse.TestiCommon.ControlloAggiornamentiInCorso
        btnChiudi.Text = Risorse.TestiComuni.Annulla
        mUpdater.BeginCheck()
    End Sub

    Private Sub mUpdater_UpdateAvailable(ByVal sender As Object, ByVal e As System.EventArgs) Handles mUpdater.UpdateAvailable
        ' Reapplies the UI culture captured in Load, so the resource strings below resolve in the
        ' same language.
        Thread.CurrentThread.CurrentUICulture = mCultureInfo
        btnChiudi.Text = Risorse.TestiComuni.Chiudi
        If mUpdater.IsError Then
            lbl.ImageKey = "Warning_01"
            lbl.Text = Risorse.TestiCommon.ConnectionError & ControlChars.NewLine & mUpdater.ErrorString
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

    Private Sub btnOkChiudi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChiudi.Click
        mUpdater.Cancel()
        Me.Close()
    End Sub

    Private Sub btnScarica_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScarica.Click
        Process.Start(mUpdater.Link)
        Me.Close()
    End Sub

    Private Function getVersionString(v As Version) As String
        ' Minor is padded to two digits, so version 2.5 displays as "2.05".
        Return v.Major & "." & v.Minor.ToString("00")
    End Function

End Class
End Namespace
