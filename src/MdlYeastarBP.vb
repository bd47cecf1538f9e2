' Brings the database schema up to the current version and offers shared helpers, one of which
' shows an error notice before ending the program. The schema check reads the stored DBVERSION
' value, adds any missing N_KONTAKTE columns and then saves the new version.
Imports Daltedor.Plugin
Imports Chilkat

Module MdlYeastarBP

    Public Sub Datenbank_auf_Updates_Pruefen()

        Dim aktVersion As Integer = FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)

        '10.05.2022
        If aktVersion < 2 Then

            ' The field checks let the step run again if an earlier run added a field but stopped
            ' before the version was saved.
            If FBExistsField("N_KONTAKTE", "STDKZ", Nothing, True) = False Then
                FBCreateTableField("N_KONTAKTE", "STDKZ", FBFeldtypen.BOOLEAN, True, 0, False, Nothing)
            End If

            If FBExistsField("N_KONTAKTE", "SORT", Nothing, True) = False Then
                FBCreateTableField("N_KONTAKTE", "SORT", FBFeldtypen.INTEGER, True, 0, False, Nothing)
            End If

            aktVersion = 2 '10.05.2022
            ' The version is saved only after both fields are in place.
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, aktVersion, "APPPARAMETER", Nothing)

        End If

    End Sub

#Region "Initialisierung"

#End Region

#Region "Allgemeine Funktionen"

    Public Sub MediaQueueFormularupdate(Anzeigebild As Drawing.Image, Prozent As Integer)

        If IsNothing(Anzeigebild) Then
            Exit Sub
        End If

    End Sub

    Public Sub Programm_Abbruch()

        ' The modal box waits for OK, so Programm_beenden runs only after the user has
        ' acknowledged the message.
        MessageBox.Show("Das Programm wird nun beendet.", "FEHLER!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

        Programm_beenden()

    End Sub

#End Region

#Region "Chilkat"

    Public Function ChilkatFtp_Verbindung_Aufbauen(Komplett As Boolean) As String

        Dim strError As String

        strError = ""

        ' Komplett is never read, and the result is always an empty string.
        Return strError

    End Function

#End Region

End Module
