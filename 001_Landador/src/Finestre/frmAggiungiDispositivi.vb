Namespace Finestre
    ''' <summary>
    ''' Adds several devices to a connection at once: their number, the bus address of the first
    ''' (the others follow it, up to the last bus address) and their group address. Each is named
    ''' "Disp" and its address.
    ''' </summary>
    Friend Class frmAggiungiDispositivi
        Inherits Form

        Private ReadOnly mLandadorApplication As LandadorApplication
        Private ReadOnly mConnessione As Driver.Connessione
        Private ReadOnly nudNumero As New NumericUpDown With {.Minimum = 1, .Maximum = 32, .Value = 1}
        Private ReadOnly nudIndirizzo As New NumericUpDown With {.Minimum = 0, .Maximum = 31, .Value = 1}
        Private ReadOnly nudGruppo As New NumericUpDown With {.Minimum = 0, .Maximum = 255, .Value = 1}
        Private WithEvents btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}

        Public Sub New(ma As LandadorApplication, conn As Driver.Connessione)
            mLandadorApplication = ma
            mConnessione = conn
            Text = conn.Name
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(260, 130)
            Dim y = 10
            For Each r In {("Devices", nudNumero), (Risorse.TestiCommon.IndirizzoIniziale, nudIndirizzo), (Risorse.TestiComuni.Gruppo, nudGruppo)}
                Controls.Add(New Label With {.Text = r.Item1, .Location = New Point(10, y + 3), .AutoSize = True})
                r.Item2.Location = New Point(150, y)
                r.Item2.Width = 100
                Controls.Add(r.Item2)
                y += 28
            Next
            Dim btnAnnulla As New Button With {.Text = Risorse.TestiComuni.Annulla, .DialogResult = DialogResult.Cancel, .Location = New Point(175, y + 5)}
            btnOK.Location = New Point(90, y + 5)
            Controls.AddRange({btnOK, btnAnnulla})
            AcceptButton = btnOK
            CancelButton = btnAnnulla
        End Sub

        Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
            For i = 0 To CInt(nudNumero.Value) - 1
                Dim indirizzo = CInt(nudIndirizzo.Value) + i
                If indirizzo > nudIndirizzo.Maximum Then Exit For
                mConnessione.Dispositivi.Add(New Driver.Dispositivo With {.Name = "Disp" & indirizzo, .Indirizzo = indirizzo, .IndirizzoGruppo = CInt(nudGruppo.Value), .Attivo = True})
            Next
            mLandadorApplication.Modificato = True
        End Sub
    End Class
End Namespace
