''' <summary>
''' Settings form for the Yeastar phone system API. Its fields are loaded from and saved to the
''' "APPPARAMETER" store through Pure_Formularfelder_Laden and Pure_Formularfelder_Schreiben. The
''' connection test saves the fields first, then clears FBHashProgrammParameter and YeastarToken so
''' that YeastarAPI_GetToken logs in again with what is entered. Only after the token succeeds does
''' it query YeastarPBXInfo through YeastarAPI_PBXInformation_Query. Every status message and error
''' is shown in TxtAPITestProtokoll or as a pink or green field colour. The CDR button writes a CSV
''' through YeastarAPI_CDR_Download and then opens the folder it went to.
''' </summary>
Public Class FrmEinstYeastarAPI

    ''' <summary>
    ''' vbNullChar as PasswordChar means no masking, so this button flips between plain text and
    ''' asterisks.
    ''' </summary>
    Private Sub CmdAPIPasswordView_Click(sender As Object, e As EventArgs) Handles CmdAPIPasswordView.Click
        ' Zeigen und verstecken des Passwortes
        If TxtAPIPassword.PasswordChar = vbNullChar Then
            TxtAPIPassword.PasswordChar = "*"
        Else
            TxtAPIPassword.PasswordChar = vbNullChar
        End If
        ' Argh, das geht offensichtlich erst, nachdem das Passwort-Character geändert wurde??
        TxtAPIPassword.Select()
        TxtAPIPassword.Refresh()
    End Sub

    ''' <summary>
    ''' The password is masked again before the fields are written back, so every close stores the
    ''' current field values.
    ''' </summary>
    Private Sub FrmYeastarAPI_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SetPassWordChar()
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub SetPassWordChar()
        TxtAPIPassword.PasswordChar = "*"
    End Sub

    Private Sub FrmYeastarAPI_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Das Modul wurde geöffnet
        Protokoll.WriteEntry("Modul Einstellungen Yeastar API wurde aufgerufen", 999)

        ' Sicherstellen, dass das Passwort-Feld verdeckt ist
        SetPassWordChar()

        ' Fields are loaded on Shown, after masking, so stored values replace the designer
        ' defaults.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ' A stored contact count of "" or only spaces falls back to 1000; any other text,
        ' including non-numbers, is kept unchanged.
        If TxtYeastarAnzahlKontakte.Text.Trim = "" Then
            TxtYeastarAnzahlKontakte.Text = "1000"
        End If

    End Sub

    Private Sub CmdYeastarAdresse_Click(sender As Object, e As EventArgs) Handles CmdYeastarAdresse.Click
        ' Überprüfen, ob die Adresse mit https:// beginnt
        TxtYeastaradresse.Text = Trim(TxtYeastaradresse.Text)

        If TxtYeastaradresse.Text.ToLower.StartsWith("https://") = False Then
            MessageBox.Show("Die Web-Adresse der Telefonanlage fängt nicht mit https:// an...")
            Exit Sub
        End If

        ' Ist ein Port angegeben?
        If TxtYeastarPort.Text.Trim = "" Then
            MessageBox.Show("Kein Port eingegeben - bei klassischer HTTPS Verbindung geben Sie 443 ein - ansonsten ist der Standardwert: 8088")
            Exit Sub
        End If

        Try
            'Read the Adress in the standard browser
            Standardprogramm_Starten(TxtYeastaradresse.Text & ":" & TxtYeastarPort.Text)

        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Yeastar Adresse im Standard-Browser zu öffnen."
            Protokoll.WriteErrorEntry("cmdInternetShopoeffnen_Click: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, 0, False)
        End Try

    End Sub

    Private Sub CmdYeastarAPITest_Click(sender As Object, e As EventArgs) Handles CmdYeastarAPITest.Click
        Dim msg As String

        SetPassWordChar()

        ' Saving comes before the cache is cleared below, so the reloaded parameters hold the
        ' values now typed into the form.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        ' Überprüfen, ob die Adresse mit https:// beginnt
        If TxtYeastaradresse.Text.ToLower.StartsWith("https://") = False Then
            msg = "Die Web-Adresse der Telefonanlage fängt nicht mit https:// an..."
            TxtAPITestProtokoll.Text = msg
            TxtAPITestProtokoll.BackColor = Color.LightPink
            MessageBox.Show(msg)
            Exit Sub
        End If

        ' Cursor auf Warte-Sanduhr setzten und versuche eine Verbindung herzustellen
        Cursor.Current = Cursors.WaitCursor

        ' Teste Verbindung
        FBHashProgrammParameter.Clear() ' um Parameter neu zu Laden..
        YeastarToken = "" ' ... und mit den eingegebenen Werten neu anzumelden

        ' An empty return means success, and YeastarToken then holds the token; any other text is
        ' the error message.
        msg = YeastarAPI_GetToken()

        Cursor.Current = Cursors.Default

        If msg <> "" Then
            ' Es gab ein Fehler beim Versuch den Message Token zu bekommen
            TxtAPITestProtokoll.Text = msg
            TxtAPITestProtokoll.BackColor = Color.LightPink
        Else
            ' Token erfolgreich ermittelt
            TxtAPITestProtokoll.Text = "Der API Token konnte abgefragt werden: " & vbNewLine &
                                       YeastarToken
            TxtAPITestProtokoll.BackColor = Color.LightGreen

            ' Versuche mal die Geräte Informationen zu ermitteln
            msg = YeastarAPI_PBXInformation_Query()
            ' Server-Version auswerten
            If msg = "" Then
                msg = "Gerätename: " & YeastarPBXInfo.devicname & vbNewLine

                msg &= "Firmwareversion: " & YeastarPBXInfo.firmwarever.ToString() & vbNewLine
                msg &= "Hardwareversion: " & YeastarPBXInfo.hardwarever & vbNewLine

                msg &= "Seriennummer: " & YeastarPBXInfo.sn & vbNewLine

                msg &= "Systemzeit: " & YeastarPBXInfo.systemtime & vbNewLine
                msg &= "Laufzeit: " & YeastarPBXInfo.uptime & vbNewLine

                TxtAPITestProtokoll.Text = msg & vbNewLine & TxtAPITestProtokoll.Text
            Else
                ' A failed info query turns the log pink again even though the token step
                ' succeeded.
                TxtAPITestProtokoll.Text = msg & vbNewLine & vbNewLine & TxtAPITestProtokoll.Text
                TxtAPITestProtokoll.BackColor = Color.LightPink
            End If

        End If
    End Sub

    Private Sub CmdStatistik_Click(sender As Object, e As EventArgs) Handles CmdStatistik.Click
        Dim Zieldateiname As String = TxtCDRStatistikZieldateiname.Text

        ' An old file is deleted first; if deletion fails, nothing is downloaded.
        If IO.File.Exists(Zieldateiname) Then
            'ggf. alte Datei löschen
            Try
                IO.File.Delete(Zieldateiname)
            Catch ex As Exception
                TxtCDRStatistikZieldateiname.BackColor = Color.LightPink
                MessageBox.Show("Es gab ein Fehler beim Versuch die Zieldatei: " & Zieldateiname & " zu löschen (-> Abbruch!) " & vbNewLine & ex.Message)
                Exit Sub
            End Try
        End If

        'erstellen der CSV Datei
        Dim Rückgabe As String = YeastarAPI_CDR_Download(Zieldateiname)
        ' A non-empty return means failure, and only the field colour shows it here.
        If Rückgabe <> "" Then
            TxtCDRStatistikZieldateiname.BackColor = Color.LightPink
            Exit Sub
        End If

        TxtCDRStatistikZieldateiname.BackColor = Color.LightGreen

        'Ordner öffnen
        Try
            ' The folder is opened from the path text; errors are swallowed because the file has
            ' already been written.
            Standardprogramm_Starten(IO.Path.GetDirectoryName(TxtCDRStatistikZieldateiname.Text))
        Catch ex As Exception

        End Try

    End Sub

End Class
