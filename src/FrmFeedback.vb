Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Anregungen / Probleme melden: schickt den eingegebenen Text per SMTP (FeedbackReceiver) an
''' SMTPEmpfaenger und zeigt an, ob das geklappt hat.
''' </summary>
Public Class FrmFeedback
    Private Sub cmdSenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSenden.Click
        ' Without a server no connection is attempted, but the message below is still logged and
        ' shown.
        If Trim(SMTPServer) = "" Then
            Meldung = "Kein Mailserver eingetragen (APPPARAMETER SMTPServer) - die Nachricht kann nicht gesendet werden."
        Else
            Try
                ' If no sender is set, the recipient address is also used as the sender. Both the
                ' client and the message are disposed after sending.
                Using Client As New SmtpClient(SMTPServer, SMTPPort), Mail As New MailMessage(If(Trim(SMTPAbsender) = "", SMTPEmpfaenger, SMTPAbsender), SMTPEmpfaenger)
                    ' Credentials are set only for a non-blank user name; otherwise the server is
                    ' contacted without authentication.
                    If Trim(SMTPAuthUser) <> "" Then Client.Credentials = New NetworkCredential(SMTPAuthUser, SMTPAuthPassword)
                    Mail.Subject = "Anregungen / Probleme: " & My.Application.Info.ProductName & " " & GetProgrammversion(True)
                    Mail.SubjectEncoding = System.Text.Encoding.UTF8
                    Mail.Body = txtNachricht.Text
                    Mail.BodyEncoding = System.Text.Encoding.UTF8
                    ' Send is synchronous. Errors from the server, from the address format or from
                    ' authentication all go to the Catch.
                    Client.Send(Mail)
                End Using
                Meldung = "Die Nachricht wurde an " & SMTPEmpfaenger & " gesendet."
            Catch ex As Exception
                Meldung = "Die Nachricht konnte nicht gesendet werden: " & ex.Message
            End Try
        End If
        ' Success and failure are both logged at level 999, so they are written whatever the
        ' configured log level.
        Protokoll.WriteEntry(Meldung, 999)
        lblStatus.Text = Meldung
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Close()
    End Sub
End Class
