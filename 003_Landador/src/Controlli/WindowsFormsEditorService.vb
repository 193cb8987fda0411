' Editor service that shows a control as a drop-down next to an owner control. DropDownControl
' hosts the control in a borderless form, places it below or above the owner, shows it and pumps
' messages until the form hides, then records whether it was cancelled and disposes the form. The
' form hides on Escape, on CloseDropDown, or when it loses activation; deactivation without a
' prior CloseDropDown marks it cancelled. ShowDialog is not supported, and GetService answers only
' for the editor service type.
Namespace Controlli

''' <summary>
''' Classe di supporto per mostrare una control come drop-down.
''' </summary>
Class WindowsFormsEditorService
	Implements System.Windows.Forms.Design.IWindowsFormsEditorService, IServiceProvider

	Private mOwner As Control
	Private Class DropDownForm
		Inherits System.Windows.Forms.Form

		Public Sub New()
			MyBase.New()

			' Manual start position lets positionDropDownHolder's location stand; KeyPreview lets
			' the form see Escape before the hosted control.
			FormBorderStyle = Windows.Forms.FormBorderStyle.None
			ShowInTaskbar = False
			KeyPreview = True
			StartPosition = Windows.Forms.FormStartPosition.Manual

			Dim borderPanel As New System.Windows.Forms.Panel()

			borderPanel.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
			borderPanel.Dock = DockStyle.Fill

			Controls.Add(borderPanel)
		End Sub

		Public Sub SetControl(ByVal ctl As Control)
			' The border panel added in the constructor is always the first child, so the control
			' goes inside it.
			DirectCast(Me.Controls(0), System.Windows.Forms.Panel).Controls.Add(ctl)
		End Sub

		Private mCanceled As Boolean
		Public ReadOnly Property Canceled() As Boolean
			Get
				Return mCanceled
			End Get
		End Property

		' We set this to true to check it in OnDeactivate to determine
		' if it is being closed via CloseDropDown or by the user clicking
		' elsewhere
		Private mCloseDropDownCalled As Boolean
		Public Sub CloseDropDown()
			mCloseDropDownCalled = True
			Hide()
		End Sub

		Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
			MyBase.OnKeyDown(e)
			If e.Modifiers = 0 AndAlso e.KeyCode = Keys.Escape Then Me.Hide()
		End Sub

		Protected Overrides Sub OnDeactivate(ByVal e As System.EventArgs)
			Me.Owner = Nothing
			MyBase.OnDeactivate(e)
			' Losing activation without CloseDropDown, such as a click elsewhere, counts as a
			' cancel.
			If Not mCloseDropDownCalled Then mCanceled = True
			Me.Hide()
		End Sub
	End Class
	Private mDropDownHolder As DropDownForm

	Public Sub New(ByVal owner As Control)
		Me.mOwner = owner
	End Sub

	Private mCanceled As Boolean
	Public ReadOnly Property Canceled() As Boolean
		Get
			Return mCanceled
		End Get
	End Property

	Public Sub CloseDropDown() Implements System.Windows.Forms.Design.IWindowsFormsEditorService.CloseDropDown
		If mDropDownHolder IsNot Nothing Then mDropDownHolder.CloseDropDown()
	End Sub

	Public Sub DropDownControl(ByVal control As System.Windows.Forms.Control) Implements System.Windows.Forms.Design.IWindowsFormsEditorService.DropDownControl
		mCanceled = False
		mDropDownHolder = New DropDownForm

		' The form takes the control's size; its location is replaced by positionDropDownHolder.
		mDropDownHolder.Bounds = control.Bounds
		mDropDownHolder.SetControl(control)

		'cerco il container 
		Dim parent As Control = getParentForm(mOwner)

		' The holder is owned by the topmost ancestor only when that is a Form.
		If parent IsNot Nothing AndAlso TypeOf parent Is Form Then
			mDropDownHolder.Owner = CType(parent, Form)
		End If

		positionDropDownHolder()
		mDropDownHolder.Show()

		' Blocks until the form hides, while DoEvents keeps the application handling input.
		Me.doModalLoop()

		' Read before the form is disposed.
		mCanceled = mDropDownHolder.Canceled

		mDropDownHolder.Dispose()
		mDropDownHolder = Nothing
	End Sub

	Public Function ShowDialog(ByVal dialog As System.Windows.Forms.Form) As System.Windows.Forms.DialogResult Implements System.Windows.Forms.Design.IWindowsFormsEditorService.ShowDialog
		Throw New NotSupportedException
	End Function

	Public Function GetService(ByVal serviceType As System.Type) As Object Implements System.IServiceProvider.GetService
		If serviceType.Equals(GetType(System.Windows.Forms.Design.IWindowsFormsEditorService)) Then
			Return Me
		Else
			' Any other type throws rather than returning Nothing.
			Throw New Exception("Bad Service Type")
		End If
	End Function

	Private Sub doModalLoop()
		While mDropDownHolder.Visible
			Application.DoEvents()
			' The short sleep keeps the waiting loop from spinning the CPU.
			Threading.Thread.Sleep(5)
		End While
	End Sub

	Private Sub positionDropDownHolder()
		' The owner's location is in its parent's coordinates, so the parent converts it to screen
		' coordinates; the owner must have a parent.
		Dim p As Point = mOwner.Parent.PointToScreen(mOwner.Location)

		' Make sure that we are on the screen and 
		' set X accordingly
		Dim workingArea As Rectangle = Screen.PrimaryScreen.WorkingArea
		If p.X < workingArea.X Then
			p.X = workingArea.X
		ElseIf p.X + mDropDownHolder.Width > workingArea.Right Then
			p.X = workingArea.Right - mDropDownHolder.Width
		End If

		' if the drop down would drow off the bottom of the screen then
		' display it above the control
		If p.Y + mOwner.Height + mDropDownHolder.Height > workingArea.Bottom Then
			p.Offset(0, -mDropDownHolder.Height)
		Else
			p.Offset(0, mOwner.Height)
		End If

		mDropDownHolder.Location = p
	End Sub

	Private Function getParentForm(ByVal ctl As Control) As Control
		' Climbs parents until one has none and returns that control.
		While True
			If ctl.Parent Is Nothing Then
				Return ctl
			End If
			ctl = ctl.Parent
		End While
	End Function

End Class

End Namespace
