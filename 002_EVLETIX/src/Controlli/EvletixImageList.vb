Namespace Controlli
    ''' <summary>
    ''' The icons of the trend viewer's menus, tool bars and buttons. No art came with the program,
    ''' so the list stays empty and the items show their texts.
    ''' </summary>
    Public Class EvletixImageList
        Inherits Landador.Controlli.ImageListBase

        Protected Overrides Sub Initialize()
        End Sub

        ''' <summary>The designers give buttons tool-strip-item keys too; a button takes its image from SetImageKey.</summary>
        Public Overloads Sub SetImageKeyTSI(ByVal target As Control, ByVal key As String)
        End Sub

        Public Overloads Sub SetImageIndexTSI(ByVal target As Control, ByVal index As Integer)
        End Sub
    End Class
End Namespace
