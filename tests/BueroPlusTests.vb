''' <summary>
''' büro+ Anmeldung (FrmLogin, mdlBPNext), die Seite "büro+ Tabellen" mit Feldern,
''' Indizes und Satznavigation, die Prüfung der Artikel-Ausprägungen und "HTML in RTF".
''' </summary>
<TestFixture>
Public Class BueroPlusTests

    ''' <summary>Einstellungen -> "büro+ Tabellen", wie der Benutzer sie öffnet.</summary>
    Private Function Tabellenseite_oeffnen() As FrmEinstReorgBPTabellen
        ' Every step runs the way a user would go: program start, the settings menu item, then the
        ' tables button of the settings window. The returned page is the form held in Einstform,
        ' so this only works after the button has put that page there.
        Programm_starten()
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        ' Single throws when no settings window is open and also when several are, which is why
        ' the TearDown closes every settings window after each test.
        Application.OpenForms.OfType(Of FrmEinstAllgemein).Single.CmdBPTabellen.PerformClick()
        Dim Seite = CType(Einstform, FrmEinstReorgBPTabellen)
        ' The first table becomes selected only once the list has been filled, so tests read
        ' labels and grids only after this wait has succeeded.
        Assert.IsTrue(Warten(Function() Seite.ComboBPTabellen.SelectedIndex = 0), "Die Seite füllt die Tabellenliste nicht.")
        Return Seite
    End Function

    <TearDown>
    Public Sub Einstellungen_schliessen()
        ' ToList copies the windows first, because Close removes each form from
        ' Application.OpenForms and enumerating that live collection while it shrinks would throw.
        For Each F In Application.OpenForms.OfType(Of FrmEinstAllgemein).ToList
            F.Close()
        Next
    End Sub

    ''' <summary>Der Artikel mit der Nummer ArtNr.</summary>
    Private Function Artikel(ArtNr As String) As BpNT.AutoDataSet
        Return BP_Satz("ARTIKEL", "Nr", "ArtNr", ArtNr)
    End Function

    <Test>
    Public Sub Anmeldung_zeigt_Version_und_falsches_Kennwort_wird_abgelehnt()
        Programm_starten()
        ' Both status labels are filled during Programm_starten, so they are checked before the
        ' login window is touched.
        Assert.AreEqual("büro+ 5.2.147", Formulare.FrmHauptForm.lblToolStripStatusBPversion.Text)
        Assert.AreEqual("Angemeldet", Formulare.FrmHauptForm.lblToolStripStatusAnmeldestatus.Text)
        Using Login As New FrmLogin
            Login.Show()
            ' Die letzte erfolgreiche Anmeldung ist vorbelegt.
            Assert.AreEqual("Admin", Login.TxtBenutzer.Text)
            Assert.AreEqual("Musterfirma", Login.TxtMandant.Text)
            ' The entered password differs from the stored one, so the click must raise exactly
            ' one message and the window must stay visible.
            Login.TxtKennwort.Text = "Muster124"
            Dim Texte = Meldungen(Sub() Login.CmdAnmelden.PerformClick())
            Assert.AreEqual(1, Texte.Count)
            StringAssert.Contains("Benutzername oder Passwort ist falsch", Texte(0))
            Assert.IsTrue(Login.Visible, "Nach dem Fehlschlag bleibt das Anmeldefenster offen.")
            ' The hash is cleared before reading BPPASSWORD back, so the assert shows that the
            ' failed attempt left the stored password unchanged.
            FBHashProgrammParameter.Clear()
            Assert.AreEqual("Muster123", FBGetProgrammParameter("BPPASSWORD", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        End Using
    End Sub

    <Test>
    Public Sub AutoLogon_meldet_ohne_Klick_an()
        Programm_starten()
        Dim Status = Formulare.FrmHauptForm.lblToolStripStatusAnmeldestatus
        ' Emptying the label first means the wait below can only succeed through a new login done
        ' by the freshly shown window, not through the one from Programm_starten.
        Status.Text = ""
        FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' The Finally switches AUTOLOGON off again and restores the label text even when the wait
        ' fails, so later tests start with a manual login and the expected status.
        Try
            Using Login As New FrmLogin
                Login.Show()
                Assert.IsTrue(Warten(Function() Status.Text = "Angemeldet", 5), "AutoLogon meldet nicht an.")
            End Using
        Finally
            FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            Status.Text = "Angemeldet"
        End Try
    End Sub

    <Test>
    Public Sub Tabellenseite_zeigt_Tabellen_Felder_Indizes_und_Saetze()
        Dim Seite = Tabellenseite_oeffnen()
        Assert.AreEqual("9 Tabellen im büro+:", Seite.LblBPTabellen.Text)
        CollectionAssert.Contains(Seite.ComboBPTabellen.Items, "ANSPRECHPARTNER - Ansprechpartner")

        ' Felder ohne AUTOINC (ID) und BYTES, Indizes mit ihren Feldern, Satzanzahl
        Seite.ComboBPTabellen.SelectedItem = "ANSPRECHPARTNER - Ansprechpartner"
        ' The label counts 14 fields, yet the grid below lists only 13, because the grid leaves
        ' out the AUTOINC field ID. The names are expected in alphabetical order, ignoring case.
        Assert.AreEqual("14 Felder in der Tabelle: ANSPRECHPARTNER (8 Datensätze)", Seite.LblBPFelder.Text)
        Dim Felder = Seite.DGVBPFelder.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(0).Value)).ToList
        CollectionAssert.AreEqual({"Abt", "AdrNr", "Anr", "AnsNr", "AspNr", "EMail", "Fax", "LtzAend", "Mobil", "NNa", "StdKz", "Tel", "VNA"}, Felder)
        ' A row that carries an index name in column 1 starts an index, and the rows after it list
        ' that index's fields in column 3. Here ID is followed by /ID, and AdrNrAnsNrAspNr is
        ' followed by its three fields.
        Dim Indizes = Seite.DGVBPIndizes.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(1).Value) & "/" & CStr(R.Cells(3).Value)).ToList
        CollectionAssert.AreEqual({"ID/", "/ID", "AdrNrAnsNrAspNr/", "/AdrNr", "/AnsNr", "/AspNr"}, Indizes)
        ' Nach dem Wechsel steht der Wert des ersten Felds im ersten Satz da, ohne Klick.
        Assert.AreEqual("Abt: Geschäftsleitung", Seite.LblWert.Text & ": " & Seite.TxtWert.Text)

        ' Der Wert des gewählten Felds folgt den Satzknöpfen |< < > >|.
        Seite.ComboBPTabellen.SelectedItem = "ADRESSEN - Adressen"
        ' Changing the table moves the value box back to the first field of the first record, with
        ' no click needed.
        Assert.AreEqual("AdrNr: 10000", Seite.LblWert.Text & ": " & Seite.TxtWert.Text)
        ' Bild is the BYTES field of ADRESSEN, so it does not appear in the grid.
        CollectionAssert.DoesNotContain(Seite.DGVBPFelder.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(0).Value)).ToList, "Bild")
        ' Making a Na1 cell the current cell switches the value box to that field.
        Seite.DGVBPFelder.CurrentCell = Seite.DGVBPFelder.Rows.Cast(Of DataGridViewRow).First(Function(R) CStr(R.Cells(0).Value) = "Na1").Cells(0)
        ' Each tuple holds the button to click, the expected record pointer and the expected Na1
        ' value. Next on record 4 of 4 stays at 4 / 4, so the navigation stops at the end.
        Dim Schritte = {(Seite.CmdDSNext, "2 / 4", "Elektro Schmidt KG"), (Seite.CmdDSLast, "4 / 4", "Grün & Partner"),
                        (Seite.CmdDSNext, "4 / 4", "Grün & Partner"), (Seite.CmdDSPrev, "3 / 4", "Bäckerei Müller"),
                        (Seite.CmdDSFirst, "1 / 4", "Muster Bau GmbH")}
        Assert.AreEqual("Na1: Muster Bau GmbH", Seite.LblWert.Text & ": " & Seite.TxtWert.Text)
        For Each S In Schritte
            S.Item1.PerformClick()
            ' The button text is passed as the assert message, so a failure names the step that
            ' went wrong.
            Assert.AreEqual(S.Item2 & " " & S.Item3, Seite.LblDSZeiger.Text & " " & Seite.TxtWert.Text, S.Item1.Text)
        Next

        ' Tabelle ohne Sätze
        Seite.ComboBPTabellen.SelectedItem = "BESTELLEINGANG - Bestelleingang"
        ' A table with no records shows the placeholder text and the unknown pointer, and it
        ' disables Next.
        Assert.AreEqual("<KEINE DATEN GEFUNDEN>", Seite.TxtWert.Text)
        Assert.AreEqual("? / ???", Seite.LblDSZeiger.Text)
        Assert.IsFalse(Seite.CmdDSNext.Enabled)
    End Sub

    <Test>
    Public Sub Auspraegungen_pruefen_gleicht_Varianten_an_und_loescht_falsche_ArtNrAMV()
        Dim Seite = Tabellenseite_oeffnen()
        ' The run button stays hidden until ARTIKEL is the selected table.
        Assert.IsFalse(Seite.CmdAusführen.Visible)
        Seite.ComboBPTabellen.SelectedItem = "ARTIKEL - Artikel"
        ' The log length is taken before the run, so that only the lines written by this run are
        ' read below.
        Dim Vorher As Long = New FileInfo(Protokoll.Dateiname).Length
        ' Two Yes answers are supplied; three messages are expected in all, and the third is the
        ' closing summary.
        Dim Texte = Meldungen(Sub() Seite.CmdAusführen.PerformClick(), DialogResult.Yes, DialogResult.Yes)
        Assert.AreEqual(3, Texte.Count)
        Assert.AreEqual("Alle Artikel wurden geprüft.", Texte(2))
        ' A100-M fehlte die zweite Ausprägung des Hauptartikels A100 (1, 2, 0); A100-S stimmte.
        Assert.AreEqual(2, Artikel("A100-M").Fields.Item("VgbAusPVar2").AsInteger)
        ' The wrong value in the main article B200 is removed, while its variant B200-1 keeps B200
        ' in ArtNrAMV.
        Assert.AreEqual("", Artikel("B200").Fields.Item("ArtNrAMV").Text)
        Assert.AreEqual("B200", Artikel("B200-1").Fields.Item("ArtNrAMV").Text)
        Dim Log As String
        ' FileShare.ReadWrite allows the log to be read even while the program may still hold it
        ' open for writing. Seeking to Vorher skips the older content.
        Using Datei As New FileStream(Protokoll.Dateiname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Datei.Position = Vorher
            Log = New StreamReader(Datei).ReadToEnd
        End Using
        StringAssert.Contains("--- Variante angepasst: A100-M", Log)
        ' A100-S was already correct, so it must not appear in the log.
        StringAssert.DoesNotContain("A100-S", Log)
        StringAssert.Contains("Beim Artikel: B200 wurde im Feld ArtNrAMV der vorhandene (falsche) Wert entfernt.", Log)

        ' Ein Fehler mitten in der Prüfung (hier: eine freigeschaltete Variante ohne Feld) wird gemeldet.
        mdlBPNext.BPAnzahl_freigeschalteter_Artikelvarianten += 1
        Try
            Texte = Meldungen(Sub() Seite.CmdAusführen.PerformClick(), DialogResult.Yes, DialogResult.Yes)
        Finally
            mdlBPNext.BPAnzahl_freigeschalteter_Artikelvarianten -= 1
        End Try
        Assert.AreEqual("Die Prüfung wurde beim Artikel A100 abgebrochen: 'VgbAusPVar4' ist nicht vorhanden.", Texte(2))
    End Sub

    <Test>
    Public Sub HTML_in_RTF_wandelt_Artikeltext_mit_pandoc()
        ' pandoc wird als C:\temp\pandoc.exe gesucht: unter Mono braucht File.Exists eine Datei genau
        ' dieses Namens im Arbeitsordner und Process.Start zusätzlich C:/temp/pandoc.exe.
        Dim Einrichten = Sub(Befehl As String) Process.Start(New ProcessStartInfo("sh", "-c """ & Befehl & """") With {.UseShellExecute = False}).WaitForExit()
        Dim Seite = Tabellenseite_oeffnen()
        Seite.TabControl.SelectedTab = Seite.TPHTML2RTF
        ' The first entry means that no field is chosen.
        CollectionAssert.AreEqual({"-----", "BEZ1", "BEZ2", "INFO", "BESCHR", "MEMO"}, Seite.ComboHtml2RtfQuellfeld.Items)
        Seite.ComboHtml2RtfQuellfeld.SelectedItem = "BESCHR"
        Seite.ComboHtml2RtfZielfeld.SelectedItem = "MEMO"
        ' Creates both the directory path C:/temp holding a link and a file literally named
        ' C:\temp\pandoc.exe in the working folder, both pointing to the installed pandoc.
        Einrichten("mkdir -p C:/temp && ln -sf /usr/bin/pandoc C:/temp/pandoc.exe && ln -sf /usr/bin/pandoc 'C:\temp\pandoc.exe'")
        Try
            Dim Texte = Meldungen(Sub() Seite.CmdStartHTML2RTF.PerformClick())
            CollectionAssert.AreEqual({"6 Artikel wurden geprüft."}, Texte)
        Finally
            ' Removing both in the Finally also sets up the "not found" check further down, which
            ' expects pandoc to be missing.
            Einrichten("rm -rf C: 'C:\temp\pandoc.exe'")
        End Try
        ' All 6 articles are checked, but only A100 and C300 are listed as converted. A100-M keeps
        ' an empty Memo.
        Assert.AreEqual("A100" & vbCrLf & "C300" & vbCrLf, Seite.TxtRTFArtNr.Text)
        Assert.AreEqual("6/6 Artikel", Seite.LblFortschritt.Text)
        Dim Rtf As String = Artikel("A100").Fields.Item("Memo").Text
        StringAssert.StartsWith("{\rtf1", Rtf)
        StringAssert.Contains("{\b Klassiker}", Rtf)
        StringAssert.Contains("Kaffeebecher", Artikel("C300").Fields.Item("Memo").Text)
        Assert.AreEqual("", Artikel("A100-M").Fields.Item("Memo").Text)

        ' Ohne pandoc oder ohne zwei verschiedene Felder wird nichts geändert, nur gemeldet.
        CollectionAssert.AreEqual({"Die Datei 'c:\temp\pandoc.exe' wurde nicht gefunden."}, Meldungen(Sub() Seite.CmdStartHTML2RTF.PerformClick()))
        ' Choosing the same field as source and target is rejected before anything else happens.
        Seite.ComboHtml2RtfZielfeld.SelectedItem = "BESCHR"
        CollectionAssert.AreEqual({"Bitte ein Quellfeld und ein anderes Zielfeld auswählen."}, Meldungen(Sub() Seite.CmdStartHTML2RTF.PerformClick()))
    End Sub

    ''' <summary>
    ''' Die Suchen, auf die sich Abgleich und Feldzuweisungen über mdlBPNext verlassen: Indexnamen
    ''' ohne Rücksicht auf Groß-/Kleinschreibung, Schlüssel aus allen gesetzten Feldern, mit
    ''' KeyFieldCount = 1 nur aus dem ersten, und ein Fehlgriff findet nichts.
    ''' </summary>
    <Test>
    Public Sub Schluesselsuche_der_Datasets()
        Programm_starten()
        ' The order is: select the index, call SetKey, assign the key fields, then call GotoKey,
        ' which returns whether a record was found.
        BPAdressen.Indices.Item("NR").Select()
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = "10002"
        Assert.IsTrue(BPAdressen.GotoKey)
        Assert.AreEqual("Bäckerei Müller", BPAdressen.Fields.Item("Na1").Text)
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = "10099"
        ' No address 10099 exists, so GotoKey returns False.
        Assert.IsFalse(BPAdressen.GotoKey, "Die Adresse des verwaisten Ansprechpartners gibt es nicht.")

        BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
        BPAnschriften.SetKey()
        BPAnschriften_AdrNr.AsString = "10000"
        BPAnschriften_AnsNr.AsInteger = 1
        Assert.IsTrue(BPAnschriften.GotoKey)
        Assert.AreEqual("Industrieweg 7", BPAnschriften.Fields.Item("Str").Text)
        BPAnschriften.SetKey()
        BPAnschriften_AdrNr.AsString = "10001"
        ' AnsNr 1 exists for address 10000, but the pair 10001/1 does not, so the lookup fails
        ' even though one key field matches.
        BPAnschriften_AnsNr.AsInteger = 1
        Assert.IsFalse(BPAnschriften.GotoKey, "Beide Schlüsselfelder zählen.")

        ' KeyFieldCount = 1: der erste Vorgang der Adresse, dann alle weiteren in Indexfolge
        BPVorgang.Indices.Item("ADRNR").Select()
        BPVorgang.SetKey()
        BPVorgang.Fields.Item("AdrNR").AsString = "10000"
        ' KeyFieldCount is set after the key field, so GotoKey matches on AdrNr alone. The loop
        ' then walks forward until the address changes or the end is reached.
        BPVorgang.KeyFieldCount = 1
        Assert.IsTrue(BPVorgang.GotoKey)
        Dim Belege As New List(Of String)
        While Not BPVorgang.Eof And BPVorgang.Fields.Item("AdrNr").AsString = "10000"
            Belege.Add(BPVorgang.Fields.Item("BelNr").Text)
            BPVorgang.Next()
        End While
        ' Both documents of address 10000 must come back, in index order.
        CollectionAssert.AreEqual({"AN-1001", "RE-2001"}, Belege)
    End Sub

End Class
