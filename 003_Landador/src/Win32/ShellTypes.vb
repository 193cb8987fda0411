Imports System.Runtime.InteropServices
Imports System.Text

Namespace Win32
''' <summary>A point in the Win32 layout (POINT).</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure POINT32
    Public x As Integer
    Public y As Integer
End Structure

''' <summary>Flags of IContextMenu.QueryContextMenu (CMF_*).</summary>
<Flags>
Public Enum QueryContextMenuFlags
    CMF_NORMAL = 0
End Enum

''' <summary>The command that IContextMenu.InvokeCommand runs.</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure CMINVOKECOMMANDINFO
    Public cbSize As Integer
    Public fMask As Integer
    Public hwnd As IntPtr
    Public lpVerb As IntPtr
    <MarshalAs(UnmanagedType.LPStr)> Public lpParameters As String
    <MarshalAs(UnmanagedType.LPStr)> Public lpDirectory As String
    Public nShow As Integer
    Public dwHotKey As Integer
    Public hIcon As IntPtr
End Structure

''' <summary>The URL of an URL reservation (HTTP server API).</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure HTTP_SERVICE_CONFIG_URLACL_KEY
    <MarshalAs(UnmanagedType.LPWStr)> Public pUrlPrefix As String
End Structure

''' <summary>The security descriptor (SDDL) of an URL reservation (HTTP server API).</summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure HTTP_SERVICE_CONFIG_URLACL_PARAM
    <MarshalAs(UnmanagedType.LPWStr)> Public pStringSecurityDescriptor As String
End Structure

Public Class CallBacks
    ''' <summary>The callback of the folder browser (BROWSEINFO.callback).</summary>
    Public Delegate Function BrowseCallbackProc(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal lParam As IntPtr, ByVal lpData As IntPtr) As Integer
End Class

Public Class Shell32
    <DllImport("shell32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SHGetPathFromIDList(ByVal pidl As IntPtr, ByVal path As StringBuilder) As Boolean
    End Function

    ''' <summary>Frees an item identifier list allocated by the shell (COM task allocator).</summary>
    Public Shared Sub SHFreeMalloc(ByVal pidl As IntPtr)
        Marshal.FreeCoTaskMem(pidl)
    End Sub
End Class
End Namespace
