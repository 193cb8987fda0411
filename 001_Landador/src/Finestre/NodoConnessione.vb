' Wraps a Connessione as a tree node whose text and key follow the connection's name, and whose
' image follows its status through StatusChanged; the constructor also points the connection's
' Target at the main form.
Imports Landador.Utility
Imports Landador.OPC
Imports Landador.Utility.Util
Imports Landador.Driver

Namespace Finestre
Friend Class NodoConnessione
    Inherits TreeNode

    Dim WithEvents mConn As Connessione

    Public Sub New(ByVal conn As Connessione)
        mConn = conn
        Me.Text = conn.Name
        Me.Name = conn.Name
        mConn.Target = modMain.LandadorApplication.FormMain
    End Sub

    Public ReadOnly Property Connessione() As Connessione
        Get
            Return mConn
        End Get
    End Property

    Public Sub UpdateName()
        Me.Text = mConn.Name
        Me.Name = mConn.Name
    End Sub

    Private Sub mConn_StatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mConn.StatusChanged
        Dim stat As String = mConn.Status.ToString
        ' The image is picked by the status value's name, so the tree's image list needs a key
        ' named after each status.
        ImageKey = stat
        SelectedImageKey = stat
    End Sub
End Class
End Namespace
