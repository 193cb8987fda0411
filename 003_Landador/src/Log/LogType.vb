Imports System

Namespace Log

    ''' <summary>
    ''' Specifica il tipo di log
    ''' </summary>
	Public Enum LogType
		''' <summary>
		''' messaggio di errore
		''' </summary>
		[Error] = 0
		''' <summary>
		''' messaggio di avviso
		''' </summary>
		Warning = 1
		''' <summary>
		''' messaggio che informa su dati inviati o ricevuti
		''' </summary>
		Data = 2
		''' <summary>
		''' messaggio che informa il programmatore per gli eventuali debugging
		''' </summary>
		Trace = 3
		''' <summary>
		''' messaggio di eccezione
		''' </summary>
		Exception = 4
		''' <summary>
		''' messaggio di informazione
		''' </summary>
		Info = 5
	End Enum
End Namespace
