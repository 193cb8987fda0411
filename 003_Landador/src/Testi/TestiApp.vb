Namespace Testi
    ''' <summary>Tooltips of the dialogs' buttons, from TestiApp.resx.</summary>
    Public NotInheritable Class TestiApp
        ''' <summary>
        ''' Created once; because no culture is passed to GetString, each property returns the text
        ''' for the calling thread's CurrentUICulture at the moment it is read.
        ''' </summary>
        Private Shared ReadOnly Resources As New Global.System.Resources.ResourceManager("Landador.TestiApp", GetType(TestiApp).Assembly)

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property btnOK As String
            Get
                ' GetString returns Nothing when the key exists in neither the current culture nor
                ' its fallbacks.
                Return Resources.GetString("btnOK")
            End Get
        End Property

        Public Shared ReadOnly Property btnAnnulla As String
            Get
                Return Resources.GetString("btnAnnulla")
            End Get
        End Property

        Public Shared ReadOnly Property btnHelp As String
            Get
                Return Resources.GetString("btnHelp")
            End Get
        End Property

        Public Shared ReadOnly Property btnApplica As String
            Get
                Return Resources.GetString("btnApplica")
            End Get
        End Property
    End Class
End Namespace
