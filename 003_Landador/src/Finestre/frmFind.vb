' Find dialog whose Find button is enabled only while the search text is non-empty; Cancel hides
' it.
Namespace Finestre
<Global.System.Reflection.Obfuscation(Exclude:=True)> _
Friend Class frmFind

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub

	Private Sub txtFindWhat_TextChanged(sender As Object, e As EventArgs) Handles txtFindWhat.TextChanged
		btnFind.Enabled = (txtFindWhat.Text <> "")
	End Sub

End Class
End Namespace
