Imports System.ComponentModel
Imports System.Windows.Forms.PictureBox
Imports System.Windows.Forms

Namespace Controlli
''' <summary>
''' Controllo che visualizza un ImageList in un PictureBox
''' </summary>
''' <remarks></remarks>
<DefaultProperty("ImageList")>
Public Class AnimatedPictureBox
    Inherits PictureBox

    Private mImageList As ImageList
    ''' <summary>
    ''' Frame index. Position 0 is the still image; the animation cycles through 1 to Count - 1.
    ''' </summary>
    Private mActualImage As Integer = 0
    Private mStatus As Boolean = False
    Private mSizeMode As PictureBoxSizeMode = PictureBoxSizeMode.StretchImage

    Public Sub New()
        MyBase.new()
        Me.InitializeComponent()
        ' The timer runs from construction even while Status is False; ticks then advance the
        ' index, but setImage still shows image 0.
        If Not Me.DesignMode Then
            Me.tmrAnimation.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stato.<br/>
    ''' True = Animazione in visualizzazione.<br/>
    ''' False = Solo immagine in posizione 0 (prima immagine in ImageList).<br/>
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), Category("Runtime")>
    Public Property Status As Boolean
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As Boolean)
            ' The image is set before the timer starts, so the current index is shown at once and
            ' the next frame follows one interval later.
            Me.mStatus = value
            Me.setImage()
            If Not mStatus Then
                Me.tmrAnimation.Stop()
            Else
                If Not Me.DesignMode Then
                    Me.tmrAnimation.Start()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Intervallo di visualizzazione delle immagini in millisecondi
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("The interval in milliseconds between two frames, when 'Status' is True."), Category("Runtime"), DefaultValue(500)>
    Public Property AnimationInterval As Integer
        Get
            Return Me.tmrAnimation.Interval
        End Get
        Set(ByVal value As Integer)
            ' The running state is kept across the change; System.Windows.Forms.Timer rejects
            ' intervals below 1.
            Dim enabled As Boolean = Me.tmrAnimation.Enabled
            Me.tmrAnimation.Stop()
            Me.tmrAnimation.Interval = value
            If enabled AndAlso Not Me.DesignMode Then
                Me.tmrAnimation.Start()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lista delle immagini visualizzate dall’AnimatedPictureBox.<br/>
    ''' Quando Status è False viene visualizzata l'immagine in posizione 0, quando Status è True vengono visualizzate le immagini a partire della posizione 1.<br/>
    ''' Quando l'ultima delle immagini viene visualizzzata la prossima è la prima disponibile dall’ImageList.<br/><br/>
    ''' <table>
    ''' <tr>
    ''' <th>Status</th>
    ''' <th>Immagine visualizzata</th>
    ''' </tr>
    ''' <tr>
    ''' <td>False</td>
    ''' <td>Immagine in posizione 0</td>
    ''' </tr>
    ''' <tr>
    ''' <td>True</td>
    ''' <td>A rotazione immagini a partire da quella in posizione 1 fino alla ultima</td>
    ''' </tr>
    ''' </table>
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("The set of images displayed." & vbCrLf & "When Status is set to False image at index 0 is used, otherwise images from 1 to the end are used"), Category("Runtime"), DefaultValue(GetType(ImageList), "")>
    Public Property ImageList As ImageList
        Get
            Return Me.mImageList
        End Get
        Set(ByVal value As ImageList)
            Me.mImageList = value
            Me.setImage()
        End Set
    End Property

    ''' <summary>
    ''' Modalità di scala per l'immagine
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Runtime")>
    Public Property SizeMode As PictureBoxSizeMode
        Get
            Return Me.mSizeMode
        End Get
        Set(value As PictureBoxSizeMode)
            ' Applied only while images exist; with no images setImage forces CenterImage.
            Me.mSizeMode = value
            Me.setImage()
        End Set
    End Property

    Private Sub setImage()
        ' Imposta immagine nel Picturebox
        If Me.mImageList Is Nothing OrElse Me.mImageList.Images.Count = 0 Then
            MyBase.SizeMode = PictureBoxSizeMode.CenterImage
            MyBase.Image = MyBase.ErrorImage
        Else
            MyBase.SizeMode = Me.mSizeMode
            ' In design mode image 0 is always shown, whatever Status is.
            If Me.mStatus AndAlso Not Me.DesignMode AndAlso Me.mActualImage < Me.mImageList.Images.Count Then
                MyBase.Image = Me.mImageList.Images(Me.mActualImage)
            Else
                MyBase.Image = Me.mImageList.Images(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped during the update and restarted afterwards, so each interval counts
    ''' from the end of the previous update. An empty or missing list returns before the restart,
    ''' which leaves the timer stopped until Status is set to True.
    ''' </summary>
    Private Sub tmrAnimation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAnimation.Tick

        ' Stoppa evento
        Me.tmrAnimation.Stop()

        ' Verifica che esista l'ImageList
        If Me.mImageList Is Nothing OrElse Me.mImageList.Images.Count = 0 Then Exit Sub

        ' Seleziona successiva immagine animazione
        If Me.mActualImage >= (Me.mImageList.Images.Count - 1) Then
            ' Wraps to 1 and skips the still image: with 4 images the frames run 1, 2, 3, 1, 2,
            ' and so on.
            Me.mActualImage = 1
        Else
            Me.mActualImage += 1
        End If

        ' Aggiorna immagine
        Me.setImage()

        ' Ricicla evento
        Me.tmrAnimation.Start()

    End Sub

    ''' <summary>
    ''' Reapplies the image when the control is placed in or moved to another container.
    ''' </summary>
    Private Sub AnimatedPictureBox_ParentChanged(sender As Object, e As EventArgs) Handles Me.ParentChanged
        setImage()
    End Sub
End Class
End Namespace
