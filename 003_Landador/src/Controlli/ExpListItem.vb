' Wraps a shell item in a list view row for the ExpList control, taking the icon index from the
' system image list and loading a thumbnail on demand. The cut state is pushed to the native
' control by message, and is recorded only when the message succeeds. Reassigning the shell item
' clears the cached thumbnail so it is extracted again.
Namespace Controlli
<System.ComponentModel.Browsable(False)>
<System.Runtime.InteropServices.Guid("F34715C9-0720-4794-BD6F-64D222F9A67E")>
Public Class ExpListItem
    Inherits ListViewItem

    '''<summary>Indica che non è disponibile un thumbnail</summary> 
    ''' <remarks>Protected (migliorare)</remarks>
    Protected mNoThumbnail As Boolean


    Private item As CShItem
    Private mState As ExpListItemState = ExpListItemState.Normal


    ''' <summary>
    ''' The icon index is resolved at once, so the row shows an icon before any thumbnail is
    ''' requested.
    ''' </summary>
    Sub New(ByVal item As CShItem)
        MyBase.New()
        Me.item = item
        ImageIndex = SystemImageListManager.GetIconIndex(Me.item, False, False)
    End Sub


    Sub New()
        MyBase.New()
    End Sub


    Public Property CShItem() As CShItem
        Get
            Return item
        End Get
        Set(ByVal value As CShItem)
            item = value
            ImageIndex = SystemImageListManager.GetIconIndex(Me.item, False, False)
            ' Clearing both fields lets the next Thumbnail read extract again for the new item.
            mNoThumbnail = False

            mThumbnail = Nothing ' 28 (forza reinizializzazione) 
        End Set
    End Property

    Private Function GetExpList() As ExpList
        Return CType(MyBase.ListView, ExpList)
    End Function

    Public ReadOnly Property ExpList() As ExpList  '' era Friend
        Get
            Return CType(MyBase.ListView, ExpList)
        End Get 
    End Property

    Public Overridable Property State() As ExpListItemState
        Get
            Return mState
        End Get
        Set(ByVal value As ExpListItemState)
            ' The state is applied only when the row belongs to an ExpList, because the message
            ' needs its handle and the row's index.
            If Me.ExpList IsNot Nothing Then
                Dim lvi As New Win32.LVITEM
                lvi.mask = Win32.LVIF.LVIF_STATE
                Select Case value
                    Case ExpListItemState.Normal
                        lvi.state = 0
                        ' For hidden items the mask stays 0, so the message changes no state bits.
                        If Not item.IsHidden Then lvi.stateMask = 4 'LVIS_CUT = 4 ' http://msdn.microsoft.com/en-us/library/windows/desktop/bb761095(v=VS.85).aspx
                    Case ExpListItemState.Cut
                        ' All state bits are set, but mask 4 limits the change to the cut bit.
                        lvi.state = -1 'LVIS_CUT = 4 ' http://msdn.microsoft.com/en-us/library/windows/desktop/bb761095(v=VS.85).aspx
                        lvi.stateMask = 4 'LVIS_CUT = 4 ' http://msdn.microsoft.com/en-us/library/windows/desktop/bb761095(v=VS.85).aspx

                End Select
                If Win32.User32.SendMessageLVM(Me.ExpList.Handle, Win32.LVM.LVM_SETITEMSTATE, Me.ExpList.Items.IndexOf(Me), lvi) Then 'PostMessage SendMessage
                    ' mState changes only when SendMessageLVM reports success, so a failed message
                    ' leaves the previous state.
                    mState = value
                End If
            End If
        End Set
    End Property


    Dim mThumbnail As Image
    <System.ComponentModel.Browsable(False)> _
    Public Property Thumbnail() As Image
        Get
            ' Once an extraction has failed, later reads return Nothing without trying again.
            If mNoThumbnail Then Return Nothing

            If mThumbnail Is Nothing Then
                GetThumbnail()
            End If
            Return mThumbnail
        End Get
        Set(ByVal value As Image)
            mThumbnail = value
        End Set
    End Property

    Public Function GetThumbnail() As Image
        mThumbnail = Controlli.Thumbnail.ExtractThumbNail(CShItem)
        If mThumbnail Is Nothing Then mNoThumbnail = True
        Return mThumbnail
    End Function

    Public Overrides Function Clone() As Object
        Dim copia As ExpListItem = CType(MyBase.Clone(), ExpListItem)
        copia.item = Me.item
        copia.mState = Me.mState
        ' Reading Thumbnail may trigger extraction on the source row before the image is shared
        ' with the copy.
        copia.Thumbnail = Me.Thumbnail
        Return copia
    End Function
End Class
End Namespace
