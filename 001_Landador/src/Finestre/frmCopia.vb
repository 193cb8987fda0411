' Shows a modal dialog that asks what to do with an imported variable whose name already exists or
' is incompatible. ShowFormCopia builds the form, calls Init to store the variable and fill the
' label and name box, then shows it modally. Each button closes the form with its own
' DialogResult: Yes to overwrite, Retry to rename, Ignore to skip, Abort to cancel. Every edit of
' the name revalidates it and recomputes which buttons are enabled.
Imports Landador.Extensions.StringExtensions

Namespace Finestre
''' <summary>
''' Form utilizzata per la copia delle variabili durante l'import
''' </summary>
Public Class frmCopia
#Region " Costructors "

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub
#End Region

#Region "Private Members"


    Private mIsOK As Boolean
    Private mIsModificato As Boolean
    Private mVariabile As Driver.Variabile
    Private mCompatible As Boolean
#End Region


#Region "Public Methods"
    Friend Sub Init(ByVal var As Driver.Variabile)
        ' Passing no flag treats the variable as compatible.
        Init(var, True)
    End Sub

    Friend Sub Init(ByVal var As Driver.Variabile, ByVal compatible As Boolean)
        mVariabile = var
        mCompatible = compatible
        If compatible Then
            lblNomeVariabile.Text = Risorse.TestiCommon.VariabileEsistente.FormatWith(mVariabile.Name)
        Else
            lblNomeVariabile.Text = Risorse.TestiCommon.VariabileNonCompatibile.FormatWith(mVariabile.Name)
        End If
        txtNome.Text = mVariabile.Name
    End Sub


    Public Shared Function ShowFormCopia(ByVal var As Driver.Variabile) As DialogResult
        Return ShowFormCopia(var, True)
    End Function

    Public Shared Function ShowFormCopia(ByVal [var] As Driver.Variabile, ByVal compatible As Boolean) As DialogResult
        Using f As frmCopia = New frmCopia()
            ' Disposes the ErrorProvider together with the form when the dialog returns.
            Using f.EP
                f.Init([var], compatible)
                Return f.ShowDialog()
            End Using
        End Using
    End Function

#End Region

#Region "Private Methods"
    Private EP As ErrorProvider = New ErrorProvider

    Private Sub btnRinomina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRinomina.Click
        ' Writes the new name straight into the caller's variable, so the caller reads it after
        ' getting Retry.
        mVariabile.Name = txtNome.Text
        DialogResult = DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub btnSovrascrivi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSovrascrivi.Click
        DialogResult = DialogResult.Yes
        Me.Close()
    End Sub


    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = AssemblyVersion.Icon
        txtNome.SelectAll()
        txtNome.Focus()
        ' Runs after Init, because Init comes before ShowDialog, so the initial button state
        ' reflects the loaded name.
        modificato(False)
    End Sub

    Private Sub btnSalta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalta.Click
        DialogResult = DialogResult.Ignore
        Close()
    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        DialogResult = DialogResult.Abort
        Close()
    End Sub


    ''' <summary>
    ''' Rename also needs the text to differ from the current name. For example, with "Pump" loaded,
    ''' rename stays disabled until the text changes. When the variable is incompatible, both
    ''' buttons stay disabled, leaving only skip and abort.
    ''' </summary>
    Private Sub modificato(ByVal val As Boolean)
        mIsModificato = val
        mIsOK = txtNome.IsValid
        btnSovrascrivi.Enabled = mIsOK AndAlso mCompatible
        btnRinomina.Enabled = mIsOK AndAlso (mVariabile.Name <> txtNome.Text) AndAlso mCompatible
    End Sub

    Private Sub txtNome_TextChanged(sender As Object, e As System.EventArgs) Handles txtNome.TextChanged
        Dim ctrl As Controlli.RegExTextBox2 = CType(sender, Controlli.RegExTextBox2)
        If ctrl.IsValid Then
            ' An empty message clears the error icon.
            EP.SetError(ctrl, "")
        Else
            EP.SetError(ctrl, ctrl.GetErrorMessage)
        End If
        modificato(True)
    End Sub



#End Region


End Class
End Namespace
