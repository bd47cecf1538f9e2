''' <summary>
''' Freischaltung durch den Hersteller: Kennwort eingeben, OK prüft es. DialogResult.OK gäbe es nur
''' für das Freischaltkennwort des Herstellers. Dieses Kennwort kennt das Projekt nicht und erfindet
''' es nicht (kein Schlüssel, keine Einstellung, keine Konstante, kein Hash und keine Umgehung), daher
''' wird hier jede Eingabe abgewiesen; es wird auch kein Kennwort gespeichert.
''' </summary>
Public Class FrmPasswordInputBox

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        MessageBox.Show("Das Kennwort ist nicht korrekt.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        TxtKennwort.Text = ""
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
