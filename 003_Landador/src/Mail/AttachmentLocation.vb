' Where a mail attachment goes, as an attachment or inline. Attachmed is 0.
Imports System

Namespace Mail
    Public Enum AttachmentLocation
        Attachmed
        Inline
    End Enum
End Namespace
