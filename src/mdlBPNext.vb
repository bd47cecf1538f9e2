''' <summary>
''' Logs in through the shared BPapp object, then opens a fixed list of table datasets and caches a
''' few field references in module variables that the rest of the program reads. BP_Anmelden is the
''' entry point: after a successful login it clears the merker list, opens the nine datasets in
''' order through BPDataset_Initialisieren, and counts the numbered article fields.
''' BPTabelleInitialisiert records each opened table and, with the suffix _INIT, each completed
''' field-reference setup, so repeated calls to an opener do not reopen the table. Failures are
''' described in Meldung and written to Protokoll; a table that fails to open also shows a message
''' box.
''' </summary>
Module mdlBPNext
    '=====================================================================================
    ' Anmeldung am büro+ und die Tabellen (Datasets), die das Programm liest
    '=====================================================================================

    '=== Definitionen ===
    Public BPapp As New BpNT.BpApplication
    ''' <summary>Programmversion von büro+ nach der Anmeldung, z.B. für Meldungstitel und Statusleiste.</summary>
    Public BPProgrammversion As String = "büro+"
    ''' <summary>Merker der geöffneten Tabellen (und ihrer Feldreferenzen, Endung _INIT).</summary>
    Public BPTabelleInitialisiert As New List(Of String)
    ''' <summary>Anzahl der Felder BEZ1..n bzw. VgbAusPVar1..n im Artikel, nach der Anmeldung gezählt.</summary>
    Public BPAnzahl_freigeschalteter_Artikelbezeichnungen As Integer = 0
    ''' <summary>
    ''' Both counts stay 0 until BP_Anmelden succeeds.
    ''' </summary>
    Public BPAnzahl_freigeschalteter_Artikelvarianten As Integer = 0

    Public BPAnsprechpartner As BpNT.AutoDataSet
    Public BPAdressen As BpNT.AutoDataSet
    Public BPAnschriften As BpNT.AutoDataSet
    Public BPVorgang As BpNT.AutoDataSet
    Public BPVorgangArchiv As BpNT.AutoDataSet
    Public BPKontakte As BpNT.AutoDataSet
    Public BPKontakteArchiv As BpNT.AutoDataSet
    Public BPArtikel As BpNT.AutoDataSet
    ''' <summary>Zweiter Satzzeiger auf ARTIKEL (Varianten suchen, während BPArtikel weiterläuft).</summary>
    Public BPArtikel2 As BpNT.AutoDataSet

    ''' <summary>
    ''' These stay Nothing until the matching BPKonst*_init has run successfully.
    ''' </summary>
    Public BPAdressen_AdrNr As BpNT.AutoField = Nothing
    Public BPAnschriften_AdrNr As BpNT.AutoField = Nothing
    Public BPAnschriften_AnsNr As BpNT.AutoField = Nothing
    Public BPArtikel2_ArtNr As BpNT.AutoField = Nothing


    '=====================================================================================
    ' Anmeldung am Mandanten; danach werden alle Tabellen geöffnet. Bei einem Fehler steht
    ' der Grund in Meldung.
    '=====================================================================================
    Public Function BP_Anmelden(ByVal Benutzer As String, ByVal Passwort As String, ByVal Mandant As String) As Boolean
        Try
            ' If login fails, the flags and datasets are not touched, and Meldung carries the
            ' exception text for the caller.
            BPapp.Login(Mandant, Benutzer, Passwort)
        Catch ex As Exception
            Meldung = "Die Anmeldung am büro+ ist fehlgeschlagen." & vbCrLf & ex.Message
            Protokoll.WriteEntry("BP_Anmelden: " & Meldung, 999)
            Return False
        End Try
        BPProgrammversion = "büro+ " & BPapp.Version
        Protokoll.WriteEntry("Angemeldet an " & BPProgrammversion & ", Mandant: " & BPapp.Mandant & ", Benutzer: " & Benutzer, 999)

        ' Clearing the merkers makes every opener create its dataset again after a new login
        ' instead of keeping those from an earlier session.
        BPTabelleInitialisiert.Clear()
        ' AndAlso stops at the first failure, so the later tables stay unopened and the field
        ' counts are not updated. Meldung then describes the table that failed.
        If Not (BPAnsprechpartner_Initialisieren() AndAlso BPAdressen_Initialisieren() AndAlso BPAnschriften_Initialisieren() AndAlso
                BPVorgang_Initialisieren() AndAlso BPVorgangArchiv_Initialisieren() AndAlso BPKontakte_Initialisieren() AndAlso
                BPKontakteArchiv_Initialisieren() AndAlso BPArtikel_Initialisieren() AndAlso BPArtikel2_Initialisieren()) Then
            Return False
        End If

        ' Example: with fields Bez1 to Bez4 and no Bez5, the result is 4.
        BPAnzahl_freigeschalteter_Artikelbezeichnungen = BPArtikel_AnzahlFelder("Bez")
        BPAnzahl_freigeschalteter_Artikelvarianten = BPArtikel_AnzahlFelder("VgbAusPVar")
        Return True
    End Function

    ''' <summary>Zählt die Felder Präfix1, Präfix2, ... bis zum ersten fehlenden.</summary>
    Private Function BPArtikel_AnzahlFelder(ByVal Präfix As String) As Integer
        ' The loop ends only when an exception is thrown, normally because Fields cannot find the
        ' next name. Any exception ends it. If BPArtikel is Nothing, the first access throws and
        ' the count is 0.
        Dim i As Integer = 0
        Try
            Do
                Dim Feld As BpNT.AutoField = BPArtikel.Fields(Präfix & (i + 1).ToString)
                i += 1
            Loop
        Catch ex As Exception
        End Try
        Return i
    End Function

    ''' <summary>Setzt BPArtikel in den Bearbeitungsmodus; liefert "" oder die Fehlermeldung.</summary>
    Public Function BPArtikel_Edit() As String
        Try
            ' The error comes back as text instead of an exception, so callers test the result for
            ' "".
            BPArtikel.Edit()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPArtikel_Edit: " & ex.Message)
            Return ex.Message
        End Try
        Return ""
    End Function


    '=====================================================================================
    ' Die Prozeduren setzen für einige "wiederkehrende" Feldobjekte die Referenzen.
    '=====================================================================================
    Public Sub BPKonstAdressen_init()
        ' With On Error Resume Next, a missing field skips the assignment, and the variable keeps
        ' its previous value (Nothing at first).
        On Error Resume Next
        BPAdressen_AdrNr = BPAdressen.Fields("AdrNr")
    End Sub

    Public Sub BPKonstAnschriften_init()
        On Error Resume Next
        BPAnschriften_AdrNr = BPAnschriften.Fields("AdrNr")
        ' Each line runs on its own, so a missing AdrNr does not stop AnsNr from being set.
        BPAnschriften_AnsNr = BPAnschriften.Fields("AnsNr")
    End Sub

    Public Sub BPKonstArtikel2_init()
        On Error Resume Next
        BPArtikel2_ArtNr = BPArtikel2.Fields("ArtNr")
    End Sub


    '=====================================================================================
    ' Je Dataset eine Funktion zum Öffnen (wie BPBestelleingang_Initialisieren)
    '=====================================================================================
    Public Function BPAnsprechpartner_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Passing Nothing as Init means no field references are set and no _INIT merker is added.
        Return BPDataset_Initialisieren(BPAnsprechpartner, "Ansprechpartner", "ANSPRECHPARTNER", MitInit, Nothing)
    End Function

    Public Function BPAdressen_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPAdressen, "Adressen", "ADRESSEN", MitInit, AddressOf BPKonstAdressen_init)
    End Function

    Public Function BPAnschriften_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPAnschriften, "Anschriften", "ANSCHRIFTEN", MitInit, AddressOf BPKonstAnschriften_init)
    End Function

    Public Function BPVorgang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPVorgang, "Vorgang", "VORGANG", MitInit, Nothing)
    End Function

    Public Function BPVorgangArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPVorgangArchiv, "VorgangArchiv", "VORGANGARCHIV", MitInit, Nothing)
    End Function

    Public Function BPKontakte_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPKontakte, "Kontakte", "KONTAKTE", MitInit, Nothing)
    End Function

    Public Function BPKontakteArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPKontakteArchiv, "KontakteArchiv", "KONTAKTEARCHIV", MitInit, Nothing)
    End Function

    Public Function BPArtikel_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        Return BPDataset_Initialisieren(BPArtikel, "Artikel", "ARTIKEL", MitInit, Nothing)
    End Function

    Public Function BPArtikel2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The same table is opened under its own merker, ARTIKEL2, which gives a second dataset
        ' with an independent record position.
        Return BPDataset_Initialisieren(BPArtikel2, "Artikel", "ARTIKEL2", MitInit, AddressOf BPKonstArtikel2_init)
    End Function

    ''' <summary>
    ''' Öffnet die Tabelle einmal (Merker wird erst nach dem Erfolg gesetzt, ein Fehlschlag wird
    ''' beim nächsten Aufruf wiederholt) und stellt nur beim ersten Öffnen auf den ersten Satz. Die
    ''' Feldreferenzen haben einen eigenen Merker.
    ''' </summary>
    Private Function BPDataset_Initialisieren(ByRef Dataset As BpNT.AutoDataSet, ByVal Tabelle As String, ByVal Merker As String, ByVal MitInit As Boolean, ByVal Init As Action) As Boolean
        ' Dataset is ByRef, so the module variable passed in receives the new dataset.
        If Not BPTabelleInitialisiert.Contains(Merker) Then
            Try
                Dataset = BPapp.DataSetInfos.Item(Tabelle).CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle " & Tabelle & " zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BP" & Tabelle & "_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The merker is added only after success, so a failed open is retried on the next
            ' call. First runs only on the first open, so later calls leave the record position
            ' alone.
            BPTabelleInitialisiert.Add(Merker)
            Dataset.First()
        End If

        ' Init runs even when the table was already open. A call with MitInit False does not set
        ' _INIT, so a later call with True still runs Init.
        If MitInit And Init IsNot Nothing And Not BPTabelleInitialisiert.Contains(Merker & "_INIT") Then
            Init()
            BPTabelleInitialisiert.Add(Merker & "_INIT")
        End If

        ' True is also returned when the table was already open and nothing was done.
        Return True
    End Function

End Module
