Imports System

Namespace Mail
    Public Enum AuthenticationType
        ''' <summary>
        ''' -1 keeps default credentials apart from the 0-based encoding choices.
        ''' </summary>
        UseDefualtCridentials = -1
        ''' <summary>
        ''' user name and password is sent as base64-encoded ASCII string
        ''' </summary>
        Base64 = 0
        ''' <summary>
        ''' user name and password is sent in plaint text
        ''' </summary>
        PlainText = 1
    End Enum
End Namespace
