' Replace dialog; Cancel hides it instead of closing it.
Namespace Finestre
<Global.System.Reflection.Obfuscation(Exclude:=True)> _
Friend Class frmReplace

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub

	Private Sub txtFindWhat_TextChanged(sender As Object, e As EventArgs) Handles txtFindWhat.TextChanged
		btnFind.Enabled = (txtFindWhat.Text <> "")
		' Replace and Replace All mirror Find, so all three are enabled only for non-empty search
		' text.
		btnReplace.Enabled = btnFind.Enabled
		btnReplaceAll.Enabled = btnFind.Enabled
	End Sub

End Class
End Namespace
