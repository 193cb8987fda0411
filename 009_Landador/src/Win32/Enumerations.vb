' Names numeric values for shutdown requests, common control classes, styles and messages,
' activation states, image extraction flags, data advise options, drawing aspects and DTR line
' control. Several members are bit flags meant to be combined with Or, and some are built from
' other members.
Imports System.Runtime.InteropServices.ComTypes

Namespace Win32
<Flags()>
Public Enum ExitWindows As UInteger
    ''' <summary>
    ''' LogOff is zero, so it is what remains when no bits are set; Reboot Or Force gives 6.
    ''' </summary>
    LogOff = 0
    Shutdown = 1
    Reboot = 2
    PowerOff = 8
    RestartApps = 64
    Force = 4
    ForceIfHung = 16
End Enum

Public Enum CommonControlInitFlags
    ICC_LISTVIEW_CLASSES = 1
    ICC_TREEVIEW_CLASSES = 2
    ICC_BAR_CLASSES = 4
    ICC_TAB_CLASSES = 8
    ICC_UPDOWN_CLASS = 16
    ICC_PROGRESS_CLASS = 32
    ICC_HOTKEY_CLASS = 64
    ICC_ANIMATE_CLASS = 128
    ''' <summary>
    ''' 255 is the Or of the eight class bits from 1 through 128 above it.
    ''' </summary>
    ICC_WIN95_CLASSES = 255
    ICC_DATE_CLASSES = 256
    ICC_USEREX_CLASSES = 512
    ICC_COOL_CLASSES = 1024
    ICC_INTERNET_CLASSES = 2048
    ICC_PAGESCROLLER_CLASS = 4096
    ICC_NATIVEFNTCTL_CLASS = 8192
End Enum

Public Enum CommonControlStyles
    CCS_TOP = 1
    CCS_NOMOVEY = 2
    CCS_BOTTOM = 3
    CCS_NORESIZE = 4
    CCS_NOPARENTALIGN = 8
    CCS_ADJUSTABLE = 32
    CCS_NODIVIDER = 64
    CCS_VERT = 128
    ''' <summary>
    ''' CCS_VERT Or CCS_TOP is 129, CCS_VERT Or CCS_BOTTOM is 131, and CCS_VERT Or CCS_NOMOVEY is
    ''' 130.
    ''' </summary>
    CCS_LEFT = (CCS_VERT Or CCS_TOP)
    CCS_RIGHT = (CCS_VERT Or CCS_BOTTOM)
    CCS_NOMOVEX = (CCS_VERT Or CCS_NOMOVEY)
End Enum

Public Enum CommonControlMessages
    CCM_FIRST = &H2000
    ''' <summary>
    ''' Offsets from &amp;H2000 give &amp;H2001 through &amp;H2007 for these messages.
    ''' </summary>
    CCM_SETBKCOLOR = (CCM_FIRST + 1)
    CCM_SETCOLORSCHEME = (CCM_FIRST + 2)
    CCM_GETCOLORSCHEME = (CCM_FIRST + 3)
    CCM_GETDROPTARGET = (CCM_FIRST + 4)
    CCM_SETUNICODEFORMAT = (CCM_FIRST + 5)
    CCM_GETUNICODEFORMAT = (CCM_FIRST + 6)
    CCM_SETVERSION = (CCM_FIRST + 7)
End Enum

Public Enum ActivateState
    ''' <summary>
    ''' No values are given, so these count up from 0: WA_INACTIVE is 0, WA_ACTIVE is 1 and
    ''' WA_CLICKACTIVE is 2.
    ''' </summary>
    WA_INACTIVE
    WA_ACTIVE
    WA_CLICKACTIVE
End Enum

Public Enum IEIFLAG
    ASYNC = &H1
    CACHE = &H2
    ASPECT = &H4
    OFFLINE = &H8
    GLEAM = &H10
    SCREEN = &H20
    ORIGSIZE = &H40
    NOSTAMP = &H80
    NOBORDER = &H100
    QUALITY = &H200
End Enum

<Flags()>
Public Enum ADVF
    NODATA = &H1
    PRIMEFIRST = &H2
    ONLYONCE = &H4
    CACHE_NOHANDLER = &H8
    CACHE_FORCEBUILTIN = &H10
    CACHE_ONSAVE = &H20
    DATAONSTOP = &H40
End Enum

<Flags()>
Public Enum DVASPECT
    CONTENT = 1
    THUMBNAIL = 2
    ICON = 4
    DOCPRINT = 8
End Enum

Public Enum DTR_CONTROL
    DISABLE = 0
    ENABLE = 1
    HANDSHAKE = 2
End Enum
End Namespace
