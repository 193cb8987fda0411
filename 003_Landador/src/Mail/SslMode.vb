' Mail transport security choice. None is -1, so an unset field's 0 means Ssl.
Imports System

Namespace Mail
    Public Enum SslMode
        None = -1
        Ssl = 0
        Tls = 1
        Auto = 2
    End Enum
End Namespace
