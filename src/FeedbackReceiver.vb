''' <summary>
''' SMTP-Zugang für "Anregungen / Probleme melden": FrmHauptForm füllt die Werte aus APPPARAMETER,
''' FrmFeedback verschickt damit die Nachricht an SMTPEmpfaenger.
''' </summary>
Module FeedbackReceiver
    Public SMTPServer As String = ""
    Public SMTPPort As Integer = 25
    Public SMTPAuthUser As String = ""
    Public SMTPAuthPassword As String = ""
    Public SMTPAbsender As String = ""
    Public SMTPEmpfaenger As String = ""
End Module
