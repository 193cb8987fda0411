Namespace Controlli
    ''' <summary>The trend viewer's icons for menus, tool bars and buttons: the Utility's common set.</summary>
    Public Class EvletixImageList
        Inherits Landador.Controlli.IconImageList
    End Class
End Namespace
