Namespace Finestre
    ''' <summary>
    ''' Add > Devices: adds a number of devices to one connection, at consecutive bus addresses from
    ''' the first one (up to the last bus address, as in frmDispositivi) and in one group. Each is
    ''' named after the name given and its address, made unique on the connection; the rest keeps
    ''' the defaults of a new device.
    ''' </summary>
    Friend Class frmAggiungiDispositivi
        Inherits Form

        Private ReadOnly mLandadorApplication As LandadorApplication
        Private ReadOnly mConnessione As Driver.Connessione
        Friend ReadOnly txtNome As New Controlli.RegExTextBox2 With {.RegExType = RegularExpressions.RegExp.Patterns.nome, .RegExMsgType = RegularExpressions.RegExp.Patterns.nome, .Text = "Disp"}
        Friend ReadOnly nudNumero As New NumericUpDown With {.Minimum = 0, .Maximum = 31, .Value = 1}
        Friend ReadOnly nudIndirizzo As New NumericUpDown With {.Minimum = 1, .Maximum = 31, .Value = 1}
        Friend ReadOnly nudGruppo As New NumericUpDown With {.Minimum = 1, .Maximum = 255, .Value = 1}
        Friend WithEvents btnOK As New Button With {.Text = "OK"}

        Public Sub New(ma As LandadorApplication, conn As Driver.Connessione)
            mLandadorApplication = ma
            mConnessione = conn
            Text = conn.Name
            Icon = AssemblyVersion.Icon
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(270, 155)
            Dim y = 10
            For Each r In {(Risorse.TestiComuni.Nome, CType(txtNome, Control)), ("Devices", nudNumero), (Risorse.TestiCommon.IndirizzoIniziale, nudIndirizzo), (Risorse.TestiComuni.Gruppo, nudGruppo)}
                Controls.Add(New Label With {.Text = r.Item1, .Location = New Point(10, y + 3), .AutoSize = True})
                r.Item2.SetBounds(150, y, 110, 20)
                Controls.Add(r.Item2)
                y += 28
            Next
            Dim btnAnnulla As New Button With {.Text = Risorse.TestiComuni.Annulla, .DialogResult = DialogResult.Cancel, .Location = New Point(185, y + 5)}
            btnOK.Location = New Point(100, y + 5)
            Controls.AddRange({btnOK, btnAnnulla})
            AcceptButton = btnOK
            CancelButton = btnAnnulla
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            If Not txtNome.IsValid Then
                MsgBox(txtNome.GetErrorMessage(), MsgBoxStyle.Exclamation)
            ElseIf nudNumero.Value = 0 Then
                MsgBox(Risorse.TestiCommon.AggiungiDispositivo1, MsgBoxStyle.Exclamation)
            Else
                For indirizzo = CInt(nudIndirizzo.Value) To CInt(Math.Min(nudIndirizzo.Value + nudNumero.Value - 1, nudIndirizzo.Maximum))
                    mConnessione.Dispositivi.Add(New Driver.Dispositivo With {.Name = mConnessione.GetUniqueDispName(txtNome.Text & indirizzo), .Indirizzo = indirizzo, .IndirizzoGruppo = CInt(nudGruppo.Value), .Attivo = True})
                Next
                mLandadorApplication.Modificato = True
                DialogResult = DialogResult.OK
            End If
        End Sub
    End Class
End Namespace
