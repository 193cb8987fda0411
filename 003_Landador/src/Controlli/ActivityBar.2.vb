' Draws a row of small sunken squares centred in the control and shows activity by colouring one
' square at a time. init builds the squares, SetPosition places them on creation and on every
' resize, and the timer tick moves the coloured square along the shared list using mCount. Start
' lights the first square before enabling the timer, while Stop halts it and resets every square
' to the control's back colour. Changing NumeroPunti disposes and rebuilds the squares.
Imports System.ComponentModel

Namespace Controlli
	<ToolboxItem(True)> _
	Public Class ActivityBar

		Public Sub New()
			MyBase.New()

			'Chiamata richiesta da Progettazione Windows Form.
			InitializeComponent()

			'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
			init()
		End Sub

		Private mBoxes As New ArrayList
		Private mCount As Integer
		Private mNum As Integer = 6
		''' <summary>
		''' Disposes the old squares before clearing the list, so a rebuild does not leave earlier
		''' boxes parented to the control, then creates mNum new ones and restarts the count.
		''' </summary>
		Private Sub init()
			Dim i As Integer

			For i = 0 To mBoxes.Count - 1
				CType(mBoxes.Item(i), System.Windows.Forms.PictureBox).Dispose()
			Next
			mBoxes.Clear()
			For i = 0 To mNum - 1
				mBoxes.Add(CreateBox(i))
			Next
			mCount = 0
		End Sub

		Private Function CreateBox(ByVal index As Integer) As PictureBox
			Dim box As New PictureBox
			With box
				SetPosition(box, index)
				.BorderStyle = BorderStyle.Fixed3D
				.Parent = Me
				.Visible = True
			End With
			Return box
		End Function

		Private Sub GrayDisplay()
			Dim i As Integer
			With Me
				For i = 0 To mNum - 1
					CType(mBoxes.Item(i), System.Windows.Forms.PictureBox).BackColor = Me.BackColor
				Next
			End With
		End Sub
		Private Sub SetPosition(ByVal Box As PictureBox, ByVal Index As Integer)
			Dim l As Integer
			Dim t As Integer
			' Each square takes 14 pixels (10 wide plus a 4-pixel gap), so with mNum 6 and Width
			' 100 the row starts at 50 - 42 = 8 and the squares sit at 8, 22, and so on up to 78.
			l = CInt((Me.Width / 2) - (mNum * 14 / 2))
			t = CInt((Me.Height / 2) - 10 / 2)

			Box.Height = 10
			Box.Width = 10
			Box.Top = t
			Box.Left = l + Index * 14
		End Sub

		Private Sub tmAnim_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmAnim.Tick
			' Mod keeps both indices inside the list, and the next square is lit before the
			' current one is cleared.
			CType(mBoxes.Item((mCount + 1) Mod mNum), System.Windows.Forms.PictureBox).BackColor = mActivityColor
			CType(mBoxes.Item(mCount Mod mNum), System.Windows.Forms.PictureBox).BackColor = Me.BackColor
			mCount += 1
			If mCount > mNum Then
				mCount = 0
			End If
		End Sub

		Private Sub ActivityBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
			Dim i As Integer
			With Me
				For i = 0 To mBoxes.Count - 1
					SetPosition(CType(mBoxes.Item(i), PictureBox), i)
				Next
			End With
		End Sub

		<Category("Appearance"), Description("Numero di punti del controllo")> _
		Public Property NumeroPunti() As Integer
			Get
				Return mNum
			End Get
			Set(ByVal Value As Integer)
				' Values are clamped to the range 2 to 100, and the rebuild resets mCount.
				If Value < 2 Then Value = 2
				If Value > 100 Then Value = 100
				mNum = Value
				init()
			End Set
		End Property

		Public Sub Start()
			If Not tmAnim.Enabled Then
				mCount = 0
				' Lighting square 0 here lets the first tick clear it while lighting square 1.
				CType(mBoxes.Item(0), System.Windows.Forms.PictureBox).BackColor = mActivityColor
				tmAnim.Enabled = True
			End If
		End Sub
		Public Sub [Stop]()
			tmAnim.Enabled = False
			GrayDisplay()
		End Sub

		Private mActivityColor As System.Drawing.Color = System.Drawing.Color.Red
		<Category("Appearance"), Description("Il Colore che della barra in attività."), DefaultValue(GetType(System.Drawing.Color), "Red")> _
		Public Property ActivityColor() As System.Drawing.Color
			Get
				Return mActivityColor
			End Get
			Set(ByVal Value As System.Drawing.Color)
				mActivityColor = Value
			End Set
		End Property

		<Category("Appearance"), Description("Millesecondi tra uno scorrimento e l'altro."), DefaultValue(100)> _
		Public Property Interval() As Integer
			Get
				Return tmAnim.Interval
			End Get
			Set(ByVal Value As Integer)
				' Values below 20 milliseconds are raised to 20.
				If Value < 20 Then Value = 20
				tmAnim.Interval = Value
			End Set
		End Property
	End Class
End Namespace
