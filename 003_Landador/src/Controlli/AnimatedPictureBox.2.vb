' Shows frames from an ImageList in a PictureBox. With Status False the first image stays on
' screen; with Status True a timer steps through the images from index 1 to the end and wraps back
' to 1. Every property setter, the timer tick and a parent change call setImage. setImage reads
' the shared frame index, the status flag and the requested size mode to decide what the base
' control displays.
Imports System.ComponentModel

Namespace Controlli
<DefaultProperty("ImageList")> _
Public Class AnimatedPictureBox
    Inherits PictureBox

    Private mImageList As ImageList
    ''' <summary>
    ''' Index of the frame to show while animating; the tick handler advances it and setImage checks
    ''' it against the current image count.
    ''' </summary>
    Private mActualImage As Integer = 0
    Private mStatus As Boolean = False
    ''' <summary>
    ''' Requested size mode, kept apart from the base property because setImage forces CenterImage
    ''' for the error image and restores this value once images exist.
    ''' </summary>
    Private mSizeMode As PictureBoxSizeMode = PictureBoxSizeMode.StretchImage

    Public Sub New()
        InitializeComponent()
        If DesignMode = False Then
            tmrAnimation.Start()
        End If
    End Sub

    <Browsable(False), Category("Runtime")> Public Property Status() As Boolean
        Get
            Return mStatus
        End Get
        Set(ByVal value As Boolean)
            mStatus = value
            setImage()

            If mStatus = False Then
                tmrAnimation.Stop()
            Else
                If DesignMode = False Then
                    tmrAnimation.Start()
                End If
            End If
        End Set
    End Property

    <Category("Runtime"), Description("The interval in milliseconds between two frames, when 'Status' is True."), DefaultValue(500)> _
    Public Property AnimationInterval() As Integer
        Get
            Return tmrAnimation.Interval
        End Get
        Set(ByVal value As Integer)
            ' Remember whether the timer was running, so that changing the interval never starts
            ' an animation that was stopped.
            Dim timState As Boolean = tmrAnimation.Enabled
            tmrAnimation.Stop()
            tmrAnimation.Interval = value
            If timState = True AndAlso DesignMode = False Then
                tmrAnimation.Start()
            End If
        End Set
    End Property

    <Category("Runtime"), Description("The set of images displayed." & vbCrLf & "When Status is set to False image at index 0 is used, otherwise images from 1 to the end are used"), DefaultValue(GetType(ImageList), "")> _
    Public Property ImageList() As ImageList
        Get
            Return mImageList
        End Get
        Set(ByVal value As ImageList)
            mImageList = value
            setImage()
        End Set
    End Property

    Public Property SizeMode() As PictureBoxSizeMode
        Get
            Return mSizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            mSizeMode = value
            setImage()
        End Set
    End Property

    Private Sub setImage()
        ' With no images, show the control's ErrorImage centred instead of indexing into an empty
        ' list.
        If mImageList Is Nothing OrElse mImageList.Images.Count = 0 Then
            MyBase.SizeMode = PictureBoxSizeMode.CenterImage
            Image = ErrorImage
        Else
            MyBase.SizeMode = mSizeMode
            ' The index check falls back to frame 0 when the list has shrunk below the stored
            ' index.
            If mStatus = True AndAlso DesignMode = False AndAlso mActualImage < mImageList.Images.Count Then
                Image = mImageList.Images.Item(mActualImage)
            Else
                Image = mImageList.Images.Item(0)
            End If
        End If
    End Sub

    Private Sub tmrAnimation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAnimation.Tick
        tmrAnimation.Stop()
        ' The timer is stopped first and restarted only when images exist, so with a null or empty
        ' list it stays stopped until Status is set to True again.
        If mImageList IsNot Nothing AndAlso mImageList.Images.Count <> 0 Then
            ' At the last frame, wrap to index 1 and skip the rest image at 0; with 4 images the
            ' sequence is 1, 2, 3, 1. With a single image Math.Min gives 0, so the index stays in
            ' range.
            If mActualImage >= mImageList.Images.Count - 1 Then
                mActualImage = Math.Min(1, mImageList.Images.Count - 1)
            Else
                mActualImage += 1
            End If
            setImage()
            tmrAnimation.Start()
        End If
    End Sub

    Private Sub AnimatedPictureBox_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ParentChanged
        setImage()
    End Sub
End Class
End Namespace
