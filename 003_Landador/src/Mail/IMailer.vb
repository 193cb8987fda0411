Imports System.Collections.Generic

Namespace Mail
    ''' <summary>
    ''' Classe generica di gestione invio della mail
    ''' </summary>
    Public Interface IMailer
        ''' <summary>
        ''' Genera il messaggio di mail
        ''' </summary>
        ''' <param name="sender">Indirizzo di invio impostato con nome e indirizzo e-mail</param>
        ''' <param name="toAddresses">lista dei campi TO in cui ciascun elemento contiene nome e indirizzo del destinatario</param>
        ''' <param name="ccAddresses">lista campi CC in cui ciascun elemento contiene nome e indirizzo del destinatario</param>
        ''' <param name="bccAddresses">lista campi BCC in cui ciascun elemento contiene nome e indirizzo del destinatario</param>
        ''' <param name="attachmentsList">lista degli attachemnt da allegare alla mail, in cui ogni elemento della lista rappresenta il percorso csv dei files da allegare (solo opzionale)</param>
        ''' <param name="subject">campo subject</param>
        ''' <param name="body">campo body</param>
        ''' <returns>restituisce il messaggio di mail pronto per essere inviato</returns>
        Function GenerateMail(ByVal sender As IMailAddress, ByVal toAddresses As List(Of IMailAddress), ByVal ccAddresses As List(Of IMailAddress), ByVal bccAddresses As List(Of IMailAddress), ByVal attachmentsList As List(Of String), ByVal subject As String, ByVal body As String) As AbstractMailMessage
        ''' <summary>
        ''' Invia il messaggio
        ''' </summary>
        ''' <param name="message">messaggio ottenuto dal metodo GenerateMail</param>
        Sub Send(ByVal message As AbstractMailMessage)
    End Interface
End Namespace
