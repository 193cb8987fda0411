Imports Landador.Controlli

Namespace Background
Friend Class frmStatus
    Public Sub New()
        MyBase.New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' All three bars share lblActBar's top, since Stato.Options shows only one of them at a
        ' time.
        Me.InfinityBar.Top = Me.lblActBar.Top
        Me.ProgressBar.Top = Me.lblActBar.Top
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
    End Sub

#Region "EVENT ANNULLA"
    Public Event Cancella()

    Private Sub btnAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAnnulla.Click
        RaiseEvent Cancella()
    End Sub

    Private Sub frmStatus_ShownHidePending(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If mHidePending Then
            mHidePending = False
            HideForm()
        End If
    End Sub
#End Region

#Region "HIDE FROM RICHIAMABILE DA AZIONI IN METODI MULTI-THREADO"
    Private Delegate Sub HideFormDelegate()
    ' Set when HideForm is called before the window handle exists; honoured once the form is shown.
    Private mHidePending As Boolean
    Sub HideForm()
        ' Without a handle InvokeRequired is False on any thread: defer until the form is shown.
        If Not Me.IsHandleCreated Then
            mHidePending = True
            If Not Me.IsHandleCreated Then Return
        End If
        ' From another thread, BeginInvoke posts the call and returns without waiting.
        If Me.InvokeRequired Then
            Dim d As New HideFormDelegate(AddressOf HideForm)
            Me.BeginInvoke(d)
        Else
            Me.Hide()
            Me.ActBar.Stop()
            ' Setting DialogResult ends the ShowDialog call in Stato.Show.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
#End Region
End Class
End Namespace
