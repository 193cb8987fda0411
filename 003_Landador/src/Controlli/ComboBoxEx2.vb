' Combo box that lets the native control paint, then after each WM_PAINT draws a one-colour border
' and a separator line beside the drop-down button. The constructor selects flat style, and
' BorderColor falls back to ActiveBorder when empty. The Simple style is left untouched.
Namespace Controlli

Public Class ComboBoxEx2
	Inherits ComboBox

	Private Const WM_PAINT As Integer = &HF

	''' <summary>
	''' Button width comes from the system scroll-bar arrow width, read once when the control is
	''' created.
	''' </summary>
	Private mButtonWidth As Integer = SystemInformation.HorizontalScrollBarArrowWidth
	Private mBorderColor As Color = DefaultBorderColor

	Public Sub New()
		FlatStyle = Windows.Forms.FlatStyle.Flat
	End Sub

	Public Shared ReadOnly Property DefaultBorderColor() As Color
		Get
			Return SystemColors.ActiveBorder
		End Get
	End Property

	<System.ComponentModel.Category("Appearance"), _
		System.ComponentModel.DefaultValue(GetType(Color), "ActiveBorder"), _
		System.ComponentModel.Description("Indica il colore del bordo del controllo.")> _
	Public Property BorderColor() As Color
		Get
			' An empty colour is replaced by the default, so assigning Color.Empty restores
			' ActiveBorder.
			If mBorderColor.Equals(Color.Empty) Then
				mBorderColor = DefaultBorderColor
			End If
			Return mBorderColor
		End Get
		Set(ByVal value As Color)
			mBorderColor = value
			Invalidate()
		End Set
	End Property

	<System.ComponentModel.DefaultValue(GetType(FlatStyle), "Flat")> _
	Public Property FlatStyle() As FlatStyle
		Get
			Return MyBase.FlatStyle
		End Get
		Set(ByVal value As FlatStyle)
			MyBase.FlatStyle = value
		End Set
	End Property

	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
		' Base handling runs first so the border is drawn over the native painting instead of
		' under it.
		MyBase.WndProc(m)
		If m.Msg = WM_PAINT AndAlso DropDownStyle <> ComboBoxStyle.Simple Then
			Using g As Graphics = Graphics.FromHwnd(Handle), pen As New Pen(BorderColor)
				g.DrawRectangle(pen, 0, 0, Width - 1, Height - 1)
				Dim ofs As Integer = 0
				' With a width of 120 and a 17-pixel button the separator sits at x 103, or 102
				' for Popup.
				If FlatStyle = FlatStyle.Popup Then
					ofs = 1
				End If
				g.DrawLine(pen, Width - mButtonWidth - ofs, 0, Width - mButtonWidth - ofs, Height)
			End Using
		End If
	End Sub

End Class

End Namespace
