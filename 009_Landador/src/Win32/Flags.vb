' Declares bit values for state drawing, file access rights, share modes and file creation choices
' passed to native calls.
Imports System.Runtime.InteropServices.ComTypes

Namespace Win32
<Flags()>
Public Enum DrawStateFlags
    ''' <summary>
    ''' COMPLEX is zero, so testing for it with And is always false. ICON's value of 3 equals TEXT
    ''' Or PREFIX_TEXT.
    ''' </summary>
    COMPLEX = &H0   'Default value
    TEXT = &H1
    PREFIX_TEXT = &H2
    [ICON] = &H3
    BITMAP = &H4
    DISABLED = &H20
    HIDE_PREFIX = &H200
    RIGHT = &H8000    'RIGHT DFCS_TRANSPARENT DFCS_PUSHED 
    RTL_READING = &H20000
End Enum


<Flags>
Public Enum EFileAccess
    ' Not actual API flags, but here to complete the access $00000000 - $000F0000
    NO_ACCESS = 0
    DELETE = &H10000
    READ_CONTROL = &H20000
    WRITE_DAC = &H40000
    WRITE_OWNER = &H80000
    SYNCHRONIZE = &H100000
    ''' <summary>
    ''' &amp;HF0000 is DELETE, READ_CONTROL, WRITE_DAC and WRITE_OWNER combined. Adding SYNCHRONIZE
    ''' gives the &amp;H1F0000 of STANDARD_RIGHTS_ALL.
    ''' </summary>
    STANDARD_RIGHTS_REQUIRED = &HF0000
    STANDARD_RIGHTS_READ = READ_CONTROL
    STANDARD_RIGHTS_WRITE = READ_CONTROL
    STANDARD_RIGHTS_EXECUTE = READ_CONTROL
    STANDARD_RIGHTS_ALL = &H1F0000

    SPECIFIC_RIGHTS_ALL = &HFFFF
    ACCESS_SYSTEM_SECURITY = &H1000000
    MAXIMUM_ALLOWED = &H2000000
    GENERIC_ALL = &H10000000
    GENERIC_EXECUTE = &H20000000
    GENERIC_WRITE = &H40000000
    ''' <summary>
    ''' This literal is read as a negative Integer, -2147483648.
    ''' </summary>
    GENERIC_READ = &H80000000
End Enum

<Flags>
Public Enum EFileShare
    FILE_SHARE_NONE = &H0
    FILE_SHARE_READ = &H1
    FILE_SHARE_WRITE = &H2
    FILE_SHARE_DELETE = &H4
End Enum

Public Enum ECreationDisposition
    CREATE_NEW = &H1
    CREATE_ALWAYS = &H2
    OPEN_EXISTING = &H3
    OPEN_ALWAYS = &H4
    TRUNCATE_EXISTING = &H5
End Enum
End Namespace
