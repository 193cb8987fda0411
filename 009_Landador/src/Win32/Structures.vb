Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports System.Windows.Forms

Namespace Win32
''' <summary>
''' The DROPFILES structure describes a drop operation
''' (typically but not necessarily the creation of a shortcut). This
''' structure needs to be passed to SHCreateDataObject.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure DROPFILES
    ''' <summary>
    ''' The offset of the list of files from the beginning of this structure, in bytes.
    ''' </summary>
    Public pFiles As Integer
    ''' <summary>
    ''' The drop point. The coordinates depend on fNC.
    ''' </summary>
    Public pt As POINT32
    ''' <summary>
    ''' TRUE if the drop point coordinates are in screen coordinates.
    ''' FALSE if they are in client coordinates.
    ''' </summary>
    Public fNC As Boolean
    ''' <summary>
    ''' TRUE if the list of files contains Unicode characters
    ''' FALSE if the list of files contains only ANSI characters.
    ''' </summary>
    Public fWide As Boolean
End Structure

''' <summary>
''' Set cbSize to Marshal.SizeOf of this structure before passing it: five Int32 fields, 20 bytes.
''' The other fields are only filled in by the callee.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
    Public Structure DLLVERSIONINFO
    Public cbSize As Int32
    Public dwMajorVersion As Int32
    Public dwMinorVersion As Int32
    Public dwBuildNumber As Int32
    Public dwPlatformID As Int32
End Structure

''' <summary>
''' The callback delegate is marshaled as a function pointer. The caller must keep a reference to
''' that delegate for as long as native code can call it, or the garbage collector may reclaim it.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure BROWSEINFO
    Public hwndOwner As IntPtr
    Public pidlRoot As IntPtr
    <MarshalAs(UnmanagedType.LPTStr)> Public displayname As String
    <MarshalAs(UnmanagedType.LPTStr)> Public title As String
    Public flags As Integer
    <MarshalAs(UnmanagedType.FunctionPtr)> Public callback As Landador.Win32.CallBacks.BrowseCallbackProc
    Public lparam As IntPtr
    Public iImage As Integer
End Structure

''' <summary>
''' The 32-bit version of bitmap.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure BITMAP32
    Public bmType As Int32
    Public bmWidth As Int32
    Public bmHeight As Int32
    Public bmWidthBytes As Int32
    Public bmPlanes As Int16
    Public bmBitsPixel As Int16
    Public bmBits As IntPtr
End Structure

''' <summary>
''' Controls how the source and destination bitmaps are blended.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure BLENDFUNCTION
    ''' <summary>
    ''' The source blend operation.
    ''' This member currently supports only the AC_SRC_OVER
    ''' constant, which means that the source bitmap is always placed over the
    ''' destination bitmap.
    ''' </summary>
    Public BlendOp As Byte    ' Currently only AC_SRC_OVER is supported <- Constant BlendFlags
    ''' <summary>
    ''' This member must be zero.
    ''' </summary>
    Public BlendFlags As Byte      ' 0
    ''' <summary>
    ''' Specifies an alpha transparency value to be used on the entire source bitmap.
    ''' The SourceConstantAlpha value is combined with any per-pixel alpha values in
    ''' the source bitmap. If you set SourceConstantAlpha to 0, it is assumed that your
    ''' image is transparent. Set the SourceConstantAlpha value to 255 (opaque) when you
    ''' only want to use per-pixel alpha values.
    ''' </summary>
    Public SourceConstantAlpha As Byte
    ''' <summary>
    ''' This member controls the way the source and destination bitmaps are interpreted.
    '''AC_SRC_ALPHA        The source bitmap is assumed to have an alpha channel (that is,
    '''                    each pixel within the bitmap has its own alpha values). Use the
    '''                    AC_SRC_ALPHA flag to enable per-pixel alpha.
    ''' 
    ''' For the AC_SRC_ALPHA flag to function correctly, you must pre-multiply the PNG color channels
    ''' by the alpha channel. That is, the red, green, and blue channels must be pre-multiplied with the
    ''' alpha channel value. For example, if the alpha channel value is x, the red, green, and blue channels
    ''' must be multiplied by x and divided by 0xFF. Because of this requirement, this flag works only with
    ''' 32-bit source bitmaps.
    ''' </summary>
    Public AlphaFormat As Byte      ' AC_SRC_OVER Or AC_SRC_ALPHA <- Constant BlendFlags
End Structure

''' <summary>
''' With no StructLayout attribute, the layout is sequential by default. For HDM_HITTEST, pt is the
''' input, and flags and iItem receive the result.
''' </summary>
Public Structure HD_HITTESTINFO
    Public pt As POINT32
    Public flags As Win32.HeaderControlHitTestFlags
    Public iItem As Integer
End Structure
End Namespace  
