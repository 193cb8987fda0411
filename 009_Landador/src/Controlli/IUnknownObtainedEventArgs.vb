' Holds a site object supplied by code within the assembly and returns it unchanged through
' SiteUnknown; nothing here alters it.
Namespace Controlli
    Public Class IUnknownObtainedEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal siteUnknown As Object)
            mSiteUnknown = siteUnknown
        End Sub

        Public ReadOnly Property SiteUnknown() As Object
            Get
                Return mSiteUnknown
            End Get
        End Property

        Private mSiteUnknown As Object
    End Class
End Namespace
