Namespace Background
Friend Class frmStatus

    Public Sub New()
        'Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        InfinityBar.Top = lblActBar.Top
        ' The bars share lblActBar's position; Stato's Options makes only one of them visible at a
        ' time.
        ProgressBar.Top = lblActBar.Top
    End Sub

#Region "Events & Delegate"
    Public Event Cancella()
    Private Delegate Sub HideFormDelegate()
    ' Set when HideForm is called before the window handle exists; honoured once the form is shown.
    Private mHidePending As Boolean
#End Region

#Region "Gestione Eventi Controlli"
    Private Sub btnAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        RaiseEvent Cancella()
    End Sub

    Private Sub frmStatus_ShownHidePending(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If mHidePending Then
            mHidePending = False
            HideForm()
        End If
    End Sub
#End Region

#Region "Classi Pubbliche"
    ''' <summary>Nasconde il form</summary>
    Public Sub HideForm()
        ' Without a handle InvokeRequired is False on any thread: defer until the form is shown.
        If Not Me.IsHandleCreated Then
            mHidePending = True
            If Not Me.IsHandleCreated Then Return
        End If
        'Check for Cross thread references
        If (Me.InvokeRequired) Then
            ' Need to call again through the thread-safe BeginInvoke thunk.
            ' Dichiaro una variabile che punta al metodo che mi interessa 
            ' e uso la BeginInvoke a cui passo il puntatore
            Dim deleg As New HideFormDelegate(AddressOf HideForm)
            ' BeginInvoke returns without waiting, so the form may still be visible when the
            ' caller continues.
            Me.BeginInvoke(deleg)
            Return
        End If

        Me.Hide()
        ActBar.Stop()
        ' Setting DialogResult ends the ShowDialog loop started by Stato.Show.
        Me.DialogResult = DialogResult.OK
    End Sub
#End Region

End Class
End Namespace
