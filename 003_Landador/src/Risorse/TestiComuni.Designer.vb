Option Strict On
Option Explicit On

Imports System

Namespace Risorse
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class TestiComuni
        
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
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiComuni", GetType(TestiComuni).Assembly)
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
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Abilitato.
        '''</summary>
        Public Shared ReadOnly Property Abilitato() As String
            Get
                Return ResourceManager.GetString("Abilitato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Active.
        '''</summary>
        Public Shared ReadOnly Property Active() As String
            Get
                Return ResourceManager.GetString("Active", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Annulla.
        '''</summary>
        Public Shared ReadOnly Property Annulla() As String
            Get
                Return ResourceManager.GetString("Annulla", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attendere prego....
        '''</summary>
        Public Shared ReadOnly Property AttenderePrego() As String
            Get
                Return ResourceManager.GetString("AttenderePrego", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Canale.
        '''</summary>
        Public Shared ReadOnly Property Canale() As String
            Get
                Return ResourceManager.GetString("Canale", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Chiudi.
        '''</summary>
        Public Shared ReadOnly Property Chiudi() As String
            Get
                Return ResourceManager.GetString("Chiudi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connesso.
        '''</summary>
        Public Shared ReadOnly Property Connessione() As String
            Get
                Return ResourceManager.GetString("Connessione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a connesso.
        '''</summary>
        Public Shared ReadOnly Property connesso() As String
            Get
                Return ResourceManager.GetString("connesso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Data.
        '''</summary>
        Public Shared ReadOnly Property Data() As String
            Get
                Return ResourceManager.GetString("Data", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Decimali.
        '''</summary>
        Public Shared ReadOnly Property Decimali() As String
            Get
                Return ResourceManager.GetString("Decimali", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Descrizione.
        '''</summary>
        Public Shared ReadOnly Property Descrizione() As String
            Get
                Return ResourceManager.GetString("Descrizione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Dimensione.
        '''</summary>
        Public Shared ReadOnly Property Dimensione() As String
            Get
                Return ResourceManager.GetString("Dimensione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Disabilitato.
        '''</summary>
        Public Shared ReadOnly Property Disabilitato() As String
            Get
                Return ResourceManager.GetString("Disabilitato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a disconnesso.
        '''</summary>
        Public Shared ReadOnly Property disconnesso() As String
            Get
                Return ResourceManager.GetString("disconnesso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Enabled.
        '''</summary>
        Public Shared ReadOnly Property Enabled() As String
            Get
                Return ResourceManager.GetString("Enabled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Errore.
        '''</summary>
        Public Shared ReadOnly Property Errore() As String
            Get
                Return ResourceManager.GetString("Errore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a About.
        '''</summary>
        Public Shared ReadOnly Property FormAbout() As String
            Get
                Return ResourceManager.GetString("FormAbout", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Gradi.
        '''</summary>
        Public Shared ReadOnly Property Gradi() As String
            Get
                Return ResourceManager.GetString("Gradi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Gruppo.
        '''</summary>
        Public Shared ReadOnly Property Gruppo() As String
            Get
                Return ResourceManager.GetString("Gruppo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo.
        '''</summary>
        Public Shared ReadOnly Property Indirizzo() As String
            Get
                Return ResourceManager.GetString("Indirizzo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo Ip.
        '''</summary>
        Public Shared ReadOnly Property IndirizzoIP() As String
            Get
                Return ResourceManager.GetString("IndirizzoIP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Moduli.
        '''</summary>
        Public Shared ReadOnly Property Moduli() As String
            Get
                Return ResourceManager.GetString("Moduli", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Modulo.
        '''</summary>
        Public Shared ReadOnly Property Modulo() As String
            Get
                Return ResourceManager.GetString("Modulo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a No.
        '''</summary>
        Public Shared ReadOnly Property No() As String
            Get
                Return ResourceManager.GetString("No", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Nome.
        '''</summary>
        Public Shared ReadOnly Property Nome() As String
            Get
                Return ResourceManager.GetString("Nome", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ora.
        '''</summary>
        Public Shared ReadOnly Property Ora() As String
            Get
                Return ResourceManager.GetString("Ora", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Parità.
        '''</summary>
        Public Shared ReadOnly Property Parità() As String
            Get
                Return ResourceManager.GetString("Parità", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Progetto.
        '''</summary>
        Public Shared ReadOnly Property Progetto() As String
            Get
                Return ResourceManager.GetString("Progetto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Il progetto è stato modificato.
        '''Si vuole scrivere la configurazione prima di uscire?.
        '''</summary>
        Public Shared ReadOnly Property ProgettoModificato() As String
            Get
                Return ResourceManager.GetString("ProgettoModificato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Proprietà.
        '''</summary>
        Public Shared ReadOnly Property Prop() As String
            Get
                Return ResourceManager.GetString("Prop", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Senza Nome.
        '''</summary>
        Public Shared ReadOnly Property SenzaNome() As String
            Get
                Return ResourceManager.GetString("SenzaNome", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Si.
        '''</summary>
        Public Shared ReadOnly Property Si() As String
            Get
                Return ResourceManager.GetString("Si", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tabella.
        '''</summary>
        Public Shared ReadOnly Property Tabella() As String
            Get
                Return ResourceManager.GetString("Tabella", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo.
        '''</summary>
        Public Shared ReadOnly Property Tipo() As String
            Get
                Return ResourceManager.GetString("Tipo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo Dato.
        '''</summary>
        Public Shared ReadOnly Property TipoDato() As String
            Get
                Return ResourceManager.GetString("TipoDato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utente.
        '''</summary>
        Public Shared ReadOnly Property Utente() As String
            Get
                Return ResourceManager.GetString("Utente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valore.
        '''</summary>
        Public Shared ReadOnly Property Valore() As String
            Get
                Return ResourceManager.GetString("Valore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Variabile.
        '''</summary>
        Public Shared ReadOnly Property Variabile() As String
            Get
                Return ResourceManager.GetString("Variabile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Variabili.
        '''</summary>
        Public Shared ReadOnly Property Variabili() As String
            Get
                Return ResourceManager.GetString("Variabili", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Versione.
        '''</summary>
        Public Shared ReadOnly Property Versione() As String
            Get
                Return ResourceManager.GetString("Versione", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
