' Carries the shell item ID list (PIDL) of a newly selected folder and exposes both the raw
' pointer and its file-system path. The pointer is stored as given, so Dispose frees the same
' memory that both properties read, and neither should be used afterwards.
Imports System.Text

Namespace Controlli
    '''<summary>
    ''' Event Arguments for a FolderSelChanged Event in a CommonFileDialog.
    ''' </summary>
    Public Class FolderSelChangedEventArgs
        Inherits EventArgs
        Implements IDisposable

        Private pidlNewSelect As IntPtr

        Friend Sub New(ByVal pidlNewSelect As IntPtr)
            Me.pidlNewSelect = pidlNewSelect
        End Sub
        Public ReadOnly Property CurSelFolderPidl() As IntPtr
            Get
                Return pidlNewSelect
            End Get
        End Property

        Public ReadOnly Property CurSelFolderPath() As String
            Get
                ' The path is resolved again on every read, into a 260-character buffer.
                Dim builder As StringBuilder = New StringBuilder(260)
                Win32.Shell32.SHGetPathFromIDList(pidlNewSelect, builder)
                Return builder.ToString()
            End Get
        End Property

#Region "IDisposable Members"

        Public Sub [Dispose]() Implements IDisposable.Dispose
            Win32.Shell32.SHFreeMalloc(pidlNewSelect)
        End Sub

#End Region
    End Class
End Namespace
