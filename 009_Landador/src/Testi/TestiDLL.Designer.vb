Option Strict On
Option Explicit On

Imports System

Namespace Testi
''' <summary>
'''   A strongly-typed resource class, for looking up localized strings, etc.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
Friend Class TestiDLL
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
    Friend Sub New()
        MyBase.New
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiDLL", GetType(TestiDLL).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Precede il codice di errore: {0}.
    '''</summary>
    Friend Shared ReadOnly Property ErrorCode() As String
        Get
            Return ResourceManager.GetString("ErrorCode", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Impossibile aprire la porta COM.
    '''</summary>
    Friend Shared ReadOnly Property Rs232UnableOpenCOM() As String
        Get
            Return ResourceManager.GetString("Rs232UnableOpenCOM", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Impossibile impostare lo stato della porta COM.
    '''</summary>
    Friend Shared ReadOnly Property RS232UnableToSetComState() As String
        Get
            Return ResourceManager.GetString("RS232UnableToSetComState", resourceCulture)
        End Get
    End Property
    
    '''<summary>
    '''  Looks up a localized string similar to Socket No Connection.
    '''</summary>
    Friend Shared ReadOnly Property SocketDisconnected() As String
        Get
            Return ResourceManager.GetString("SocketDisconnected", resourceCulture)
        End Get
    End Property
End Class
End Namespace
