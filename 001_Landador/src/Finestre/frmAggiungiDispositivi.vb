Namespace Finestre
    ''' <summary>
    ''' Add > Devices: adds a number of devices to one connection, at consecutive bus addresses from
    ''' the first one (up to the last bus address, as in frmDispositivi) and in one group. Each is
    ''' named after the name given and its address, made unique on the connection; the rest keeps
    ''' the defaults of a new device.
    ''' </summary>
    Friend Class frmAggiungiDispositivi

        Private ReadOnly mLandadorApplication As LandadorApplication
        Private ReadOnly mConnessione As Driver.Connessione

        Public Sub New(ma As LandadorApplication, conn As Driver.Connessione)
            InitializeComponent()
            mLandadorApplication = ma
            mConnessione = conn
            Text = conn.Name
        End Sub

        Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Icon = AssemblyVersion.Icon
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
