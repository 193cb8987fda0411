Imports System

Namespace WelroFen

    ''' <summary>
    ''' Specifica il tipo di log
    ''' </summary>
    Public Enum TipoLog
        ''' <summary>
        ''' messaggio di errore
        ''' </summary>
        Errore = 0
        ''' <summary>
        ''' messaggio di avviso
        ''' </summary>
        Avviso = 1
        ''' <summary>
        ''' messaggio che informa su dati inviati o ricevuti
        ''' </summary>
        Dati = 2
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
