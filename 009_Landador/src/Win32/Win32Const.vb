' Names header control item mask bits, notification codes and hit-test results.
Namespace Win32
Public Enum HeaderItemFlags
    HDI_WIDTH = &H1
    ''' <summary>
    ''' HDI_HEIGHT reuses the &amp;H1 bit of HDI_WIDTH.
    ''' </summary>
    HDI_HEIGHT = HDI_WIDTH
    HDI_TEXT = &H2
    HDI_FORMAT = &H4
    HDI_LPARAM = &H8
    HDI_BITMAP = &H10
    HDI_IMAGE = &H20
    HDI_DI_SETITEM = &H40
    HDI_ORDER = &H80
End Enum

Public Enum HeaderControlNotifications
    HDN_FIRST = -300
    ''' <summary>
    ''' With HDN_FIRST at -300, these come to -322, -327 and -326.
    ''' </summary>
    HDN_ITEMCLICKW = HDN_FIRST - 22
    HDN_ENDTRACKW = HDN_FIRST - 27
    HDN_BEGINTRACKW = HDN_FIRST - 26
End Enum

' New hit test flags
Public Enum HeaderControlHitTestFlags
    HHT_NOWHERE = &H1
    HHT_ONHEADER = &H2
    HHT_ONDIVIDER = &H4
    HHT_ONDIVOPEN = &H8
    ' vista
    HHT_ABOVE = &H100
    HHT_BELOW = &H200
    HHT_TORIGHT = &H400
    HHT_TOLEFT = &H800
End Enum
End Namespace
