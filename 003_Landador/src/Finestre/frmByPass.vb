Namespace Finestre
Friend Partial Class frmByPass

End Class
End Namespace
