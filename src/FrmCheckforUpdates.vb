Imports System.IO

''' <summary>
''' Fragt beim Updateserver die neueste Versionsnummer ab (mdlCheckForUpdates.Updatecheck),
''' vergleicht sie mit der installierten und zeigt die Änderungsliste. Bei Silent erscheint das
''' Fenster nicht; ShowDialog liefert dann Yes, wenn es eine neuere Version gibt, sonst No.
''' </summary>
Public Class FrmCheckforUpdates
    Private NeueVersion As Boolean

    Public Shadows Function ShowDialog() As DialogResult
        NeueVersion = False
        lblVersion.Text = ""
        With Updatecheck
            If .CheckforFull AndAlso .URL_PHP_FULL <> "" Then Version_Prüfen("Version", .URL_PHP_FULL, .CurrentFullVersion)
            If .CheckforBeta AndAlso .URL_PHP_BETA <> "" Then Version_Prüfen("Betaversion", .URL_PHP_BETA, .CurrentBETAVersion)
            If .Silent Then Return If(NeueVersion, DialogResult.Yes, DialogResult.No)
            txtChangeLog.Text = If(Text_Laden(.ChangeURLPath), Meldung).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End With
        WindowState = FormWindowState.Normal
        Return MyBase.ShowDialog()
    End Function

    Private Sub Version_Prüfen(ByVal Art As String, ByVal Adresse As String, ByVal Installiert As Integer)
        Dim Antwort As String = Text_Laden(Adresse)
        Dim Neueste As Integer
        If Antwort Is Nothing Then
            lblVersion.Text &= Meldung & vbCrLf
        ElseIf Not Integer.TryParse(Antwort.Trim, Neueste) Then
            lblVersion.Text &= "Unbekannte Antwort des Updateservers: " & Antwort.Trim & vbCrLf
        ElseIf Neueste > Installiert Then
            NeueVersion = True
            lblVersion.Text &= "Eine neue " & Art & " ist verfügbar: " & Neueste & " (installiert: " & Installiert & ")" & vbCrLf
        Else
            lblVersion.Text &= "Sie verwenden die aktuelle " & Art & " (" & Installiert & ")." & vbCrLf
        End If
        Protokoll.WriteEntry("Updateprüfung: " & lblVersion.Text.Trim, 999)
    End Sub

    ''' <summary>Antworttext der Adresse; Nothing und Meldung gesetzt, wenn der Server nicht antwortet.</summary>
    Private Function Text_Laden(ByVal Adresse As String) As String
        Try
            Using Antwort = Webanfrage(Adresse), Leser As New StreamReader(Antwort.GetResponseStream)
                Return Leser.ReadToEnd
            End Using
        Catch ex As Exception
            Meldung = "Der Server " & ExtractDomainfromURL(Adresse) & " kann nicht erreicht werden (" & ex.Message & ")."
            Protokoll.WriteErrorEntry(Meldung)
            Return Nothing
        End Try
    End Function
End Class
