' Shows a row of small bordered squares as a busy indicator. On each timer tick, one square is
' painted in the activity color and the previous one goes back to the control's background color.
' Changing the number of squares disposes the old set, builds a new centred set and resets the
' step counter. Start and Stop switch the timer on and off.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms.Control

Namespace Controlli
<ToolboxItem(True)> _
Public Class ActivityBar

    Private ReadOnly mBoxes As New List(Of PictureBox)
    Private mCount As Integer
    Private mNum As Integer = 6
    Private mActivityColor As Color = Color.Red

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        init()
    End Sub
    Private Sub init()
        Dim index As Integer
        Dim imax As Integer = mBoxes.Count - 1

        For index = 0 To imax
            mBoxes(index).Dispose()
        Next
        mBoxes.Clear()

        imax = mNum - 1
        For index = 0 To imax
            mBoxes.Add(createBox(index))
        Next

        mCount = 0
    End Sub

    Private Function createBox(ByVal index As Integer) As PictureBox
        Dim box As New PictureBox
        With box
            setPosition(box, index)
            .BorderStyle = BorderStyle.Fixed3D
            .Parent = Me
            .Visible = True
        End With
        Return box
    End Function

    Private Sub grayDisplay()
        Dim index As Integer

        For index = 0 To mNum - 1
            mBoxes(index).BackColor = Me.BackColor
        Next

    End Sub

    Private Sub setPosition(ByVal pb As PictureBox, ByVal index As Integer)
        ' Squares are 10 px wide on a 14 px pitch, so the row is centred using mNum*14; with Width
        ' 200 and mNum 6, left is 100-42=58, giving squares at 58, 72 … 128.
        Dim myleft As Integer = CInt(Me.Width / 2 - (mNum * 14) / 2)
        Dim mytop As Integer = CInt(Me.Height / 2 - 5)
        With pb
            .Height = 10
            .Width = 10
            .Top = mytop
            .Left = myleft + index * 14
        End With
    End Sub

    Private Sub tmAnim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAnim.Tick
        ' Mod keeps both indexes inside the list while mCount runs from 0 to mNum; with mNum 6 and
        ' mCount 6, square 1 is lit and square 0 is cleared, then mCount wraps to 0.
        mBoxes((mCount + 1) Mod mNum).BackColor = mActivityColor
        mBoxes(mCount Mod mNum).BackColor = Me.BackColor
        mCount += 1
        If mCount > mNum Then mCount = 0

    End Sub

    ''' <summary>
    ''' Only moves the existing squares to stay centred; their number does not change.
    ''' </summary>
    Private Sub activityBar_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim imax As Integer = mBoxes.Count - 1
        Dim index As Integer

        With Me

            For index = 0 To imax
                setPosition(mBoxes(index), index)
            Next

        End With

    End Sub

    <Description("Numero di punti del controllo"), LocCategory("Appearance")> _
    Public Property NumeroPunti As Integer
        Get
            Return mNum
        End Get
        Set(ByVal value As Integer)
            ' The value is kept between 2 and 100, then the squares are rebuilt and the counter
            ' reset; a running timer keeps going.
            If value < 2 Then value = 2
            If value > 100 Then value = 100
            mNum = value
            init()
        End Set
    End Property

    Public Sub Start()
        ' A second Start while running is ignored, so the sequence is not restarted part-way.
        If tmAnim.Enabled = True Then Exit Sub
        mCount = 0
        mBoxes(0).BackColor = mActivityColor
        tmAnim.Enabled = True
    End Sub

    Public Sub [Stop]()
        tmAnim.Enabled = False
        ' Every square is repainted in the background color, so none stays lit.
        grayDisplay()
    End Sub

    <LocCategory("Appearance"),
    DefaultValue(GetType(Color), "Red"),
    Description("Il Colore che della barra in attività.")>
    Public Property ActivityColor() As Color
        Get
            Return mActivityColor
        End Get
        Set(value As Color)
            mActivityColor = value
        End Set
    End Property

    <LocCategory("Appearance"),
    DefaultValue(100),
    Description("Millesecondi tra uno scorrimento e l'altro.")>
    Public Property Interval() As Integer
        Get
            Return tmAnim.Interval
        End Get
        Set(value As Integer)
            ' Values below 20 ms are raised to 20.
            If value < 20 Then value = 20
            tmAnim.Interval = value
        End Set
    End Property
End Class
End Namespace
