Option Strict On
Option Explicit On

Namespace Testi
	''' <summary>
	'''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
	''' </summary>
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
	Friend Class TestiMail
		
		Private Shared resourceMan As Global.System.Resources.ResourceManager
		
		Private Shared resourceCulture As Global.System.Globalization.CultureInfo
		
		<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
		Friend Sub New()
			MyBase.New
		End Sub
		
		''' <summary>
		'''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
		''' </summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
			Get
				If Object.ReferenceEquals(resourceMan, Nothing) Then
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiMail", GetType(TestiMail).Assembly)
					resourceMan = temp
				End If
				Return resourceMan
			End Get
		End Property
		
		''' <summary>
		'''  Esegue l'override della proprietà CurrentUICulture del thread 
		'''  corrente per tutte le ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
		''' </summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
			Get
				Return resourceCulture
			End Get
			Set
				resourceCulture = value
			End Set
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Nessuno.
		''' </summary>
		Friend Shared ReadOnly Property AddressEmpty() As String
			Get
				Return ResourceManager.GetString("AddressEmpty", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore di autenticazione..
		''' </summary>
		Friend Shared ReadOnly Property AuthenticationFailed() As String
			Get
				Return ResourceManager.GetString("AuthenticationFailed", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il sistema è occupato, nessun messaggio è&apos; stato inviato..
		''' </summary>
		Friend Shared ReadOnly Property BusyError() As String
			Get
				Return ResourceManager.GetString("BusyError", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Nessuno.
		''' </summary>
		Friend Shared ReadOnly Property HostEmpty() As String
			Get
				Return ResourceManager.GetString("HostEmpty", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Porta non valida. La porta ha un intervallo di valori tra {0} e {1}..
		''' </summary>
		Friend Shared ReadOnly Property InvalidPort() As String
			Get
				Return ResourceManager.GetString("InvalidPort", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Nessuna. Si consiglia di compilarla..
		''' </summary>
		Friend Shared ReadOnly Property PasswordEmpty() As String
			Get
				Return ResourceManager.GetString("PasswordEmpty", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Le credenziali non sono corrette..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeAuthenticationFailed() As String
			Get
				Return ResourceManager.GetString("ResponseCodeAuthenticationFailed", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Uno o più comandi passati sono stati inseriti in modo sbagliato..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeBadSequence() As String
			Get
				Return ResourceManager.GetString("ResponseCodeBadSequence", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore comando..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeCommandError() As String
			Get
				Return ResourceManager.GetString("ResponseCodeCommandError", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il comando non è implementata o la sintassi usata non è corretta..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeCommandParameterNotImplemented() As String
			Get
				Return ResourceManager.GetString("ResponseCodeCommandParameterNotImplemented", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore di sintassi {0}..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeCommandSyntaxError() As String
			Get
				Return ResourceManager.GetString("ResponseCodeCommandSyntaxError", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore {0}: {1}..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeError() As String
			Get
				Return ResourceManager.GetString("ResponseCodeError", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore {0}: {1}..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeError2() As String
			Get
				Return ResourceManager.GetString("ResponseCodeError2", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore {0}: {1}..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeError3() As String
			Get
				Return ResourceManager.GetString("ResponseCodeError3", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Uno dei destinatari ha eccesso lo spazio per la casella di posta.
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeExceededStorage() As String
			Get
				Return ResourceManager.GetString("ResponseCodeExceededStorage", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il sistema non ha abbastanza spazio per continuare..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeInsufficientStorage() As String
			Get
				Return ResourceManager.GetString("ResponseCodeInsufficientStorage", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il nome del destinatario non è valido..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeMailBoxNameNotValid() As String
			Get
				Return ResourceManager.GetString("ResponseCodeMailBoxNameNotValid", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Uno dei destinatari non è disponibile..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeMailBoxUnavailable() As String
			Get
				Return ResourceManager.GetString("ResponseCodeMailBoxUnavailable", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il comando non è implementato sul server SMTP. Controllare la sintassi corretta dell&apos;host e del comando. Controllare la rete e, se necessario, connettersi con lo staff di supporto tecnico..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeNotImplemented() As String
			Get
				Return ResourceManager.GetString("ResponseCodeNotImplemented", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a La richesta è stata interrotta a casua di un errore nel server..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeRequestAborted() As String
			Get
				Return ResourceManager.GetString("ResponseCodeRequestAborted", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Il comando non è disponibile..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeServiceNotAvailable() As String
			Get
				Return ResourceManager.GetString("ResponseCodeServiceNotAvailable", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore di sintassi {0}: {1}..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeSyntaxError() As String
			Get
				Return ResourceManager.GetString("ResponseCodeSyntaxError", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore di sintassi..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeSyntaxErrorPlain() As String
			Get
				Return ResourceManager.GetString("ResponseCodeSyntaxErrorPlain", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Errore transmissione..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeTransactionFailed() As String
			Get
				Return ResourceManager.GetString("ResponseCodeTransactionFailed", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a L&apos;utenza non è locale sul server Stmp..
		''' </summary>
		Friend Shared ReadOnly Property ResponseCodeUserNotLocalBad() As String
			Get
				Return ResourceManager.GetString("ResponseCodeUserNotLocalBad", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Nessuno.
		''' </summary>
		Friend Shared ReadOnly Property ToEmpty() As String
			Get
				Return ResourceManager.GetString("ToEmpty", resourceCulture)
			End Get
		End Property
		
		''' <summary>
		'''  Cerca una stringa localizzata simile a Nessuna.
		''' </summary>
		Friend Shared ReadOnly Property UserEmpty() As String
			Get
				Return ResourceManager.GetString("UserEmpty", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
