' Holds message codes, color sentinels, background modes, blend operations and shell folder
' identifiers as named numbers for native calls. Some members are derived from a base member
' rather than written out.
Namespace Win32
Public Enum ComboBoxMessages
    CB_GETDROPPEDSTATE = &H157
End Enum

Public Enum CLR
    ''' <summary>
    ''' As an Integer enum, &amp;HFFFFFFFF is stored as -1. &amp;HFF000000 is also negative, since
    ''' VB reads these hex literals as signed 32-bit values.
    ''' </summary>
    CLR_NONE = &HFFFFFFFF              'long
    CLR_DEFAULT = &HFF000000
End Enum

Public Enum HDM
    HDM_FIRST = &H1200
    HDM_GETITEMRECT = &H1207
    HDM_HITTEST = &H1206
    ''' <summary>
    ''' Derived codes sit above HDM_FIRST: +8 gives &amp;H1208, +11 gives &amp;H120B and +15 gives
    ''' &amp;H120F. The literals &amp;H1206 and &amp;H1207 above fall in the same range.
    ''' </summary>
    HDM_SETIMAGELIST = HDM_FIRST + 8
    HDM_GETITEMW = HDM_FIRST + 11
    HDM_ORDERTOINDEX = HDM_FIRST + 15
End Enum

Public Enum BackgroundMode
    TRANSPARENT = 1
    OPAQUE = 2
End Enum

Public Enum BlendFlags As Byte
    AC_SRC_OVER = 0
    AC_SRC_ALPHA = 1
End Enum

Public Enum CSIDL
    DESKTOP = 0
    INTERNET = 1
    PROGRAMS = 2
    CONTROLS = 3
    PRINTERS = 4
    PERSONAL = 5
    FAVORITES = 6
    STARTUP = 7
    RECENT = 8
    SENDTO = 9
    BITBUCKET = 10
    STARTMENU = 11
    MYDOCUMENTS = 12
    MYMUSIC = 13
    MYVIDEO = 14
    DESKTOPDIRECTORY = 16
    DRIVES = 17
    NETWORK = 18
    NETHOOD = 19
    FONTS = 20
    TEMPLATES = 21
    COMMON_STARTMENU = 22
    COMMON_PROGRAMS = 23
    COMMON_STARTUP = 24
    COMMON_DESKTOPDIRECTORY = 25
    APPDATA = 26
    PRINTHOOD = 27
    ALTSTARTUP = 29
    COMMON_ALTSTARTUP = 30
    COMMON_FAVORITES = 31
    INTERNET_CACHE = 32
    COOKIES = 33
    HISTORY = 34
    COMMON_APPDATA = 35
    WINDOWS = 36
    SYSTEM = 37
    PROGRAM_FILES = 38
    MYPICTURES = 39
    PROFILE = 40
    SYSTEMX86 = 41
    PROGRAM_FILESX86 = 42
    PROGRAM_FILES_COMMON = 43
    PROGRAM_FILES_COMMONX86 = 44
    COMMON_TEMPLATES = 45
    COMMON_DOCUMENTS = 46
    COMMON_ADMINTOOLS = 47
    ADMINTOOLS = 48
    CONNECTIONS = 49
    COMMON_MUSIC = 53
    COMMON_PICTURES = 54
    COMMON_VIDEO = 55
    RESOURCES = 56
    RESOURCES_LOCALIZED = 57
    COMMON_OEM_LINKS = 58
    CDBURN_AREA = 59
    COMPUTERSNEARME = 61
    ''' <summary>
    ''' Folder ids stay below &amp;H100, the highest being 61, while each flag lies inside
    ''' FLAG_MASK. So PERSONAL Or FLAG_CREATE gives &amp;H8005, and masking that with FLAG_MASK
    ''' recovers &amp;H8000.
    ''' </summary>
    FLAG_PER_USER_INIT = &H800
    FLAG_NO_ALIAS = &H1000
    FLAG_DONT_VERIFY = &H4000
    FLAG_CREATE = &H8000
    FLAG_MASK = &HFF00
End Enum
End Namespace
