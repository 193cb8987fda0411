Namespace Mail
    ''' <summary>
    ''' A sender or recipient of IMailer.GenerateMail (name and e-mail address); IMailer's
    ''' implementations read it.
    ''' </summary>
    Public Interface IMailAddress
    End Interface
End Namespace
