Option Strict On
Option Explicit On


Namespace Risorse
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Public Class LandadorRes
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '<summary>
    '  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.LandadorRes", GetType(LandadorRes).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '<summary>
    '  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
    '  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '<summary>
    '  Cerca una risorsa localizzata di tipo System.Drawing.Icon.
    '</summary>
    Public Shared ReadOnly Property IconLandador() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("IconLandador", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    '<summary>
    '  Cerca una risorsa localizzata di tipo System.Drawing.Bitmap.
    '</summary>
    Public Shared ReadOnly Property LogoAboutLandador() As System.Drawing.Bitmap
        Get
            Dim obj As Object = ResourceManager.GetObject("LogoAboutLandador", resourceCulture)
            Return CType(obj,System.Drawing.Bitmap)
        End Get
    End Property
End Class
End Namespace
