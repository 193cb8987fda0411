Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class lang

        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.lang", GetType(lang).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property _is() As Byte()
            Get
                Return CType(ResourceManager.GetObject("_is", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ar() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ar", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property az() As Byte()
            Get
                Return CType(ResourceManager.GetObject("az", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property be() As Byte()
            Get
                Return CType(ResourceManager.GetObject("be", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property bg() As Byte()
            Get
                Return CType(ResourceManager.GetObject("bg", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property cs() As Byte()
            Get
                Return CType(ResourceManager.GetObject("cs", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property da() As Byte()
            Get
                Return CType(ResourceManager.GetObject("da", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property de() As Byte()
            Get
                Return CType(ResourceManager.GetObject("de", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property el() As Byte()
            Get
                Return CType(ResourceManager.GetObject("el", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property en() As Byte()
            Get
                Return CType(ResourceManager.GetObject("en", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property es() As Byte()
            Get
                Return CType(ResourceManager.GetObject("es", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property et() As Byte()
            Get
                Return CType(ResourceManager.GetObject("et", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property fa() As Byte()
            Get
                Return CType(ResourceManager.GetObject("fa", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property fi() As Byte()
            Get
                Return CType(ResourceManager.GetObject("fi", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property fr() As Byte()
            Get
                Return CType(ResourceManager.GetObject("fr", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property he() As Byte()
            Get
                Return CType(ResourceManager.GetObject("he", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property hr() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hr", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property hu() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hu", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property hy() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hy", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property it() As Byte()
            Get
                Return CType(ResourceManager.GetObject("it", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ja() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ja", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ka() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ka", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property kk() As Byte()
            Get
                Return CType(ResourceManager.GetObject("kk", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ko() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ko", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ky() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ky", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property lt() As Byte()
            Get
                Return CType(ResourceManager.GetObject("lt", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property lv() As Byte()
            Get
                Return CType(ResourceManager.GetObject("lv", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property mk() As Byte()
            Get
                Return CType(ResourceManager.GetObject("mk", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property mn() As Byte()
            Get
                Return CType(ResourceManager.GetObject("mn", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property mr() As Byte()
            Get
                Return CType(ResourceManager.GetObject("mr", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property nl() As Byte()
            Get
                Return CType(ResourceManager.GetObject("nl", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property [no]() As Byte()
            Get
                Return CType(ResourceManager.GetObject("no", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property pl() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pl", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property pt() As Byte()
            Get
                Return CType(ResourceManager.GetObject("pt", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ro() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ro", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ru() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ru", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property sk() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sk", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property sl() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sl", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property sq() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sq", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property sr() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sr", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property sv() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sv", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ta() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ta", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property th() As Byte()
            Get
                Return CType(ResourceManager.GetObject("th", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property tr() As Byte()
            Get
                Return CType(ResourceManager.GetObject("tr", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property tt() As Byte()
            Get
                Return CType(ResourceManager.GetObject("tt", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property uk() As Byte()
            Get
                Return CType(ResourceManager.GetObject("uk", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property ur() As Byte()
            Get
                Return CType(ResourceManager.GetObject("ur", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property uz() As Byte()
            Get
                Return CType(ResourceManager.GetObject("uz", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property vi() As Byte()
            Get
                Return CType(ResourceManager.GetObject("vi", resourceCulture),Byte())
            End Get
        End Property

        Friend Shared ReadOnly Property zh() As Byte()
            Get
                Return CType(ResourceManager.GetObject("zh", resourceCulture),Byte())
            End Get
        End Property
    End Class
End Namespace
