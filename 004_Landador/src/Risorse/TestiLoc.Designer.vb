Option Strict On
Option Explicit On

Imports System

Namespace Risorse
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class TestiLoc
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiLoc", GetType(TestiLoc).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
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
        '''  Cerca una stringa localizzata simile a Errore scrittura variabile.
        '''</summary>
        Friend Shared ReadOnly Property ErroreScritturaVariabile() As String
            Get
                Return ResourceManager.GetString("ErroreScritturaVariabile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Scrittura variabile.
        '''</summary>
        Friend Shared ReadOnly Property ScritturaVariabile() As String
            Get
                Return ResourceManager.GetString("ScritturaVariabile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi booleani.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_BOOLEAN() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_BOOLEAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi reali.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_DOUBLE() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_DOUBLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 2 byte.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_INT() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_INT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 4 byte.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_LONG() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_LONG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 8 byte.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_LONG64() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_LONG64", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi reali.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_REAL() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_REAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 2 byte positivi.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_UINT() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_UINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 4 byte positivi.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_ULONG() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_ULONG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Buffer di ingressi interi a 8 byte positivi.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ARRAY_ULONG64() As String
            Get
                Return ResourceManager.GetString("TYPE_ARRAY_ULONG64", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Booleano.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_BOOLEAN() As String
            Get
                Return ResourceManager.GetString("TYPE_BOOLEAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Reale.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_DOUBLE() As String
            Get
                Return ResourceManager.GetString("TYPE_DOUBLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_INT() As String
            Get
                Return ResourceManager.GetString("TYPE_INT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero 4 bytes.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_LONG() As String
            Get
                Return ResourceManager.GetString("TYPE_LONG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero 8 bytes.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_LONG64() As String
            Get
                Return ResourceManager.GetString("TYPE_LONG64", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Reale.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_REAL() As String
            Get
                Return ResourceManager.GetString("TYPE_REAL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Stringa.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_STRING() As String
            Get
                Return ResourceManager.GetString("TYPE_STRING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero 2 bytes positivo.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_UINT() As String
            Get
                Return ResourceManager.GetString("TYPE_UINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero 4 bytes positivo.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ULONG() As String
            Get
                Return ResourceManager.GetString("TYPE_ULONG", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Intero 8 bytes positivo.
        '''</summary>
        Friend Shared ReadOnly Property TYPE_ULONG64() As String
            Get
                Return ResourceManager.GetString("TYPE_ULONG64", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
