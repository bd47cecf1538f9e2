''' <summary>
''' Abgleichen (FrmAbgleich) mit dem Beispielmandanten (stubs/BpNT/Mandant.xml) und dem
''' Stand-in der Telefonanlage. Die Lizenzprüfung bleibt bestehen: die Tests öffnen das Formular
''' so, wie FrmHauptForm es nach der Prüfung tut.
''' </summary>
<TestFixture>
Public Class AbgleichTests

    Private Const Standard As String = "Jürgen,Max,Hans"

    ''' <summary>FrmAbgleich im Hauptfenster zeigen wie ToolStripMenuItemAbgleichen_Click nach der Lizenzprüfung.</summary>
    Private Function Abgleich_oeffnen() As FrmAbgleich
        ' Opening runs inside Meldungen, so any message box raised while the form loads fails the
        ' test. The form is embedded as a borderless, maximised child of the main window. TopLevel
        ' must be set to False before Parent is assigned, because WinForms throws when a top-level
        ' form is added to another control.
        CollectionAssert.IsEmpty(Meldungen(Sub()
                                               Formulare.FrmHauptForm.MenueDarstellung(False)
                                               AnzeigeFormular = New FrmAbgleich
                                               AnzeigeFormular.TopLevel = False
                                               AnzeigeFormular.Parent = Formulare.FrmHauptForm
                                               AnzeigeFormular.FormBorderStyle = FormBorderStyle.None
                                               AnzeigeFormular.WindowState = FormWindowState.Maximized
                                               AnzeigeFormular.Show()
                                               ' The form counts as loaded once
                                               ' LblSchritt2Statistik begins with "Die Daten", the
                                               ' text that the upload statistics assertions expect.
                                               Warten(Function() CType(AnzeigeFormular, FrmAbgleich).LblSchritt2Statistik.Text.StartsWith("Die Daten"), 5)
                                           End Sub))
        Return CType(AnzeigeFormular, FrmAbgleich)
    End Function

    ''' <summary>Ein Schritt über seinen Knopf (kehrt erst nach dem Schritt zurück); keine Meldung darf erscheinen.</summary>
    Private Sub Schritt(Knopf As Button)
        ' Knopf is clicked inside Meldungen, so a message shown at any point of the step makes the
        ' collection non-empty and fails the test.
        CollectionAssert.IsEmpty(Meldungen(Sub() Knopf.PerformClick()))
    End Sub

    ''' <summary>
    ''' Ein Schritt, in dem "Abbruch" sicher vor dem Ende ankommt: der Hintergrundprozess wartet
    ''' an seinem ersten FBFillDataset (SyncLock FBDataset), bis der Klick auf Abbruch getan ist.
    ''' </summary>
    Private Sub Schritt_mit_Abbruch(F As FrmAbgleich, Knopf As Button)
        ' A Windows.Forms timer ticks on the UI thread, the same thread that takes the lock below.
        ' That is required, because Monitor.Exit throws SynchronizationLockException on any other
        ' thread. The 200 ms delay lets the step start and reach its blocked FBFillDataset before
        ' Abbruch is clicked.
        Dim Uhr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Uhr.Tick, Sub()
                                 Uhr.Stop()
                                 F.CmdAbbruch.PerformClick()
                                 Threading.Monitor.Exit(FBDataset)
                             End Sub
        ' The lock is taken before the step starts. Monitor is reentrant, so only the background
        ' worker waits on it; the UI thread can still call FBFillDataset itself.
        Threading.Monitor.Enter(FBDataset)
        Uhr.Start()
        Schritt(Knopf)
    End Sub

    Private Function Abfrage(SQL As String) As DataTable
        ' The SQL text doubles as the assertion message, so a failing query names itself in the
        ' test output.
        Assert.IsTrue(FBFillDataset("AbgleichTest", 90, "", SQL, "", Nothing, Nothing), SQL)
        ' The table is read from the shared FBDataset under the name AbgleichTest, the same object
        ' that Schritt_mit_Abbruch locks.
        Return FBDataset.Tables("AbgleichTest")
    End Function

    ''' <summary>Die Vornamen der Firmenkontakte im Stand-in, über YeastarAPI_Contact_Query (füllt Y_KONTAKTE).</summary>
    Private Function Anlage() As List(Of String)
        ' An empty string from YeastarAPI_* calls means success; every API call in these tests is
        ' compared with "".
        Assert.AreEqual("", YeastarAPI_Contact_Query(""))
        ' Ordering by ID fixes the order that the Schritt2 tests compare against.
        Return Abfrage("SELECT FIRSTNAME FROM Y_KONTAKTE ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(Z) CStr(Z(0))).ToList
    End Function

    Private Function Datum(Name As String) As Date
        Return CDate(FBGetProgrammParameter(Name, FBProgramParameterType.DATE, "APPPARAMETER", Nothing))
    End Function

    <SetUp>
    Public Sub Starten()
        Programm_starten()
    End Sub

    <TearDown>
    Public Sub Schliessen()
        ' Closes the form through its own menu item if a test left it open. YeastarAnzahlKontakte
        ' is reset to "" so that the limit set in
        ' Schritt2_laedt_nur_die_ersten_Anzahl_minus_1_hoch does not reach later tests.
        If FormIsLoaded("FrmAbgleich") Then CType(AnzeigeFormular, FrmAbgleich).ToolStripMenuItemSchliessen.PerformClick()
        FBSetProgrammParameter("YeastarAnzahlKontakte", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
    End Sub

    <Test>
    Public Sub Anzeige_prueft_Felder_und_zeigt_Statistik()
        ' Both timestamps are fixed so the label texts can be compared character for character. VB
        ' date literals are month/day/year, and the labels show them as day.month.year
        ' (15.12.2026).
        FBSetProgrammParameter("BPLTZDATUM", FBProgramParameterType.DATE, #12/15/2026 10:00:00 AM#, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("YSLTZDATUM", FBProgramParameterType.DATE, #3/4/2025 5:06:07 PM#, "APPPARAMETER", Nothing)
        Dim F = Abgleich_oeffnen()
        ' Both buttons are enabled only when the check of the büro+ fields passed; And evaluates
        ' both sides.
        Assert.IsTrue(F.CmdSchritt1.Enabled And F.CmdSchritt2.Enabled, "Die Prüfung der büro+ Felder schlägt fehl.")
        ' While FrmAbgleich is open, the main window's Abgleichen entry stays disabled;
        ' Schliessen_kehrt_zum_Hauptfenster_zurueck checks that it comes back.
        Assert.IsFalse(Formulare.FrmHauptForm.ToolStripMenuItemAbgleichen.Enabled)
        Assert.AreEqual("In der aktuellen Zwischentabelle sind " & FBGetRecordcount("N_KONTAKTE", "", Nothing) & " Ansprechpartnerdatensätze - die Tabelle wurde zuletzt am 15.12.2026 10:00:00 eingelesen", F.LblSchritt1Statistik.Text)
        Assert.AreEqual("Die Daten wurden zuletzt am 04.03.2025 17:06:07 in die Yeastar Anlage hochgeladen.", F.LblSchritt2Statistik.Text)
    End Sub

    <Test>
    Public Sub Schritt1_fuellt_N_KONTAKTE_aus_buero_plus()
        Dim F = Abgleich_oeffnen()
        Schritt(F.CmdSchritt1)
        ' ID 7 hat keine Rufnummer, ID 8 eine Adresse, die es nicht gibt.
        Dim T = Abfrage("SELECT * FROM N_KONTAKTE ORDER BY ASPID")
        ' Eight contacts are read (see the log line below) and IDs 7 and 8 are dropped, leaving
        ' ASPID 1 to 6 in N_KONTAKTE.
        CollectionAssert.AreEqual({1, 2, 3, 4, 5, 6}, T.Rows.Cast(Of DataRow).Select(Function(Z) CInt(Z("ASPID"))))
        Dim Max = T.Rows(0)
        ' Phone numbers are stored unchanged here. Their normalised form (for example 00493012340)
        ' appears only in Y_KONTAKTE after step 2.
        Assert.AreEqual({"Max", "Mustermann", "Muster Bau GmbH", "max.mustermann@musterbau.example", "+49 (30) 123-40", "+49 (30) 123-45", "+49 (170) 111-22", "10115", "Hauptstraße 1", "Berlin", "D", "10000", "0", "1"},
                        {"FIRSTNAME", "LASTNAME", "COMPANY", "EMAIL", "BUSINESSNUM", "BUSINESSNUM2", "MOBILE", "ZIPCODE", "STREET", "CITY", "COUNTRY", "BPADRNR", "BPANSNR", "STDKZ"}.Select(Function(S) Max(S).ToString))
        ' LTZGESAMT is the latest of the six activity dates. For Max that is the later of 7/1/2024
        ' 3:00 PM (LTZKONTAKT) and the earlier ones, i.e. 7/1/2024 3:00 PM.
        Assert.AreEqual({#4/2/2024 10:00:00 AM#, #3/1/2024 9:15:00 AM#, #6/2/2024 8:30:00 AM#, #7/1/2022 11:00:00 AM#, #7/1/2024 3:00:00 PM#, #1/1/1800#, #7/1/2024 3:00:00 PM#},
                        {"LTZASP", "LTZADR", "LTZVORGANG", "LTZVORGANGARCHIV", "LTZKONTAKT", "LTZKONTAKTARCHIV", "LTZGESAMT"}.Select(Function(S) Max(S)))
        Assert.AreEqual("Industrieweg 7", T.Rows(2)("STREET"))
        ' Row index 5 is ASPID 6. Its only recent activity is in the contact archive, so that date
        ' also becomes LTZGESAMT.
        Assert.AreEqual(#10/22/2024 4:00:00 PM#, T.Rows(5)("LTZKONTAKTARCHIV"))
        Assert.AreEqual(#10/22/2024 4:00:00 PM#, T.Rows(5)("LTZGESAMT"))
        Assert.AreEqual(#5/20/2024 2:30:00 PM#, T.Rows(4)("LTZGESAMT"))
        For Each Zeile In {"Es wurden 8 Ansprechpartner eingelesen.", "Alle Ansprechpartner, die keinerlei Telefonnummer hinterlegt haben wurden wieder entfernt.",
                          "Es werden: 6 Kontakte bearbeitet. Vorgänge zu den Kontakten werden gesucht.", "Es werden: 6 Kontakte bearbeitet. Kontaktearchivtabelle wird geprüft.",
                          "Das jeweils jüngste Datum, wann der Ansprechpartner Aktivitäten hatte wurde vorgemerkt", "Einlesen der büro+ Daten beendet!"}
            StringAssert.Contains(Zeile, F.TxtProtokoll.Text)
        Next
        ' Step 1 stamps BPLTZDATUM with the current time; the label then shows that stamp in the
        ' current culture's Date.ToString form.
        Assert.That(Datum("BPLTZDATUM"), Iz.EqualTo(Now).Within(1).Minutes)
        Assert.AreEqual("In der aktuellen Zwischentabelle sind 6 Ansprechpartnerdatensätze - die Tabelle wurde zuletzt am " & Datum("BPLTZDATUM").ToString & " eingelesen", F.LblSchritt1Statistik.Text)
    End Sub

    <Test>
    Public Sub Schritt2_ersetzt_die_Firmenkontakte_der_Anlage()
        Telefonanlage_starten()
        ' A contact already in the PBX before the upload. It must not be among the names
        ' afterwards, because step 2 replaces the PBX contacts rather than adding to them.
        Dim Alt As New YeastarAPIContacts_Struktur With {.firstname = "Alt", .lastname = "Kontakt", .businessnum = "123"}
        Assert.AreEqual("", YeastarAPI_Contact_Add(Alt))
        Dim F = Abgleich_oeffnen()
        Schritt(F.CmdSchritt1)
        ' Eine Rufnummer ohne eine einzige Ziffer: der Kontakt wird übersprungen.
        FBExecuteSQLNonQuery("UPDATE N_KONTAKTE SET BUSINESSNUM = '(-)' WHERE ASPID = 5", Nothing, "")
        Schritt(F.CmdSchritt2)
        Dim Namen = Anlage()
        ' Erst die Standardkontakte, dann die übrigen, je jüngste Aktivität zuerst (Erika und Herr Lagermann gleich alt).
        CollectionAssert.AreEqual(Standard.Split(","c), Namen.Take(3))
        ' The contact with an empty first name in N_KONTAKTE (shown as "=100000" in the ranking
        ' test) arrives in the PBX as VORNAMEDUMMY. AreEquivalent ignores the order of these two.
        CollectionAssert.AreEquivalent({"Erika", "VORNAMEDUMMY"}, Namen.Skip(3))
        Dim Max = Abfrage("SELECT * FROM Y_KONTAKTE WHERE FIRSTNAME = 'Max'").Rows(0)
        ' Normalisation turns a leading "+" into "00" and drops every non-digit, e.g. "+49 (30)
        ' 123-40" becomes "00493012340".
        Assert.AreEqual({"00493012340", "00493012345", "004917011122", "Muster Bau GmbH", "max.mustermann@musterbau.example"},
                        {"BUSINESSNUM", "BUSINESSNUM2", "MOBILE", "COMPANY", "EMAIL"}.Select(Function(S) Max(S).ToString))
        StringAssert.Contains("Alle Kontakte wurden in die Yeastar übertragen.", F.TxtProtokoll.Text)
        Assert.That(Datum("YSLTZDATUM"), Iz.EqualTo(Now).Within(1).Minutes)
        Assert.AreEqual("Die Daten wurden zuletzt am " & Datum("YSLTZDATUM").ToString & " in die Yeastar Anlage hochgeladen.", F.LblSchritt2Statistik.Text)
    End Sub

    <Test>
    Public Sub Schritt2_haelt_an_der_Kontaktgrenze_der_Anlage()
        Telefonanlage_starten(3)
        FBSetProgrammParameter("YSLTZDATUM", FBProgramParameterType.DATE, #3/4/2025 5:06:07 PM#, "APPPARAMETER", Nothing)
        Dim F = Abgleich_oeffnen()
        Schritt(F.CmdSchritt1)
        Schritt(F.CmdSchritt2)
        CollectionAssert.AreEqual(Standard.Split(","c), Anlage())
        StringAssert.Contains("Die maximale Anzahl an Datensätzen in der Anlage wurde erreicht.", F.TxtProtokoll.Text)
        ' YSLTZDATUM keeps its preset value because the upload did not complete; the same holds
        ' after an abort.
        Assert.AreEqual(#3/4/2025 5:06:07 PM#, Datum("YSLTZDATUM"))
    End Sub

    ''' <summary>YeastarAnzahlKontakte N: nur die ersten N - 1 nach SORT; die übrigen Kontakte bekommen keinen Rang mehr, wenn die Standardkontakte N erreichen.</summary>
    <Test>
    Public Sub Schritt2_laedt_nur_die_ersten_Anzahl_minus_1_hoch()
        Telefonanlage_starten()
        ' With N = 3, only 3 - 1 = 2 contacts are uploaded (Jürgen, Max). Hans still gets rank 3,
        ' and all others get 100000.
        FBSetProgrammParameter("YeastarAnzahlKontakte", FBProgramParameterType.STRING, "3", "APPPARAMETER", Nothing)
        Dim F = Abgleich_oeffnen()
        Schritt(F.CmdSchritt1)
        Schritt(F.CmdSchritt2)
        CollectionAssert.AreEqual({"Jürgen", "Max"}, Anlage())
        ' Ordering by SORT and then ASPID makes the three contacts with equal rank 100000 come out
        ' in ID order.
        Dim Rang = Abfrage("SELECT FIRSTNAME, SORT FROM N_KONTAKTE ORDER BY SORT, ASPID").Rows.Cast(Of DataRow).Select(Function(Z) Z(0).ToString & "=" & Z(1).ToString)
        CollectionAssert.AreEqual({"Jürgen=1", "Max=2", "Hans=3", "Erika=100000", "=100000", "Anna=100000"}, Rang)
    End Sub

    ''' <summary>
    ''' Das Hochladen läuft im Hintergrund, während das Hauptfenster die Anlage abfragt (Statusleiste,
    ''' "Test der Verbindung"): jeder Aufruf sendet seine eigene Anfrage und liest seine eigene Antwort.
    ''' </summary>
    <Test>
    Public Sub Hochladen_und_Abfrage_der_Anlage_zugleich_vermischen_nichts()
        Telefonanlage_starten()
        ' Both threads enqueue, hence the concurrent queue. Exceptions are caught inside the
        ' thread, because an unhandled exception on a raw thread ends the whole process instead of
        ' failing the test.
        Dim Fehler As New Concurrent.ConcurrentQueue(Of String)
        Dim Namen = Enumerable.Range(1, 20).Select(Function(i) "Kontakt" & i).ToList
        Dim Hochladen As New Threading.Thread(
            Sub()
                Try
                    For Each Name In Namen
                        Fehler.Enqueue(YeastarAPI_Contact_Add(New YeastarAPIContacts_Struktur With {.firstname = Name, .lastname = "Test", .businessnum = "123"}))
                    Next
                Catch ex As Exception
                    Fehler.Enqueue(ex.ToString)
                End Try
            End Sub)
        ' The PBX must start empty so that Anlage() afterwards equals exactly the 20 names.
        Assert.AreEqual("", YeastarAPI_Contact_Delete(""))
        Hochladen.Start()
        While Hochladen.IsAlive
            Fehler.Enqueue(YeastarAPI_PBXInformation_Query())
            ' An empty device name would mean that a device-info call read an answer meant for a
            ' contact add.
            Fehler.Enqueue(If(YeastarPBXInfo.devicname = "", "Kein Gerätename", ""))
        End While
        CollectionAssert.IsEmpty(Fehler.Where(Function(F) F <> ""))
        CollectionAssert.AreEquivalent(Namen, Anlage())
    End Sub

    <Test>
    Public Sub Abbruch_haelt_Schritt1_an()
        ' The preset date lets the last checks show that the aborted step did not overwrite
        ' BPLTZDATUM.
        FBSetProgrammParameter("BPLTZDATUM", FBProgramParameterType.DATE, #12/15/2026 10:00:00 AM#, "APPPARAMETER", Nothing)
        Dim F = Abgleich_oeffnen()
        Schritt_mit_Abbruch(F, F.CmdSchritt1)
        StringAssert.Contains("Abbruch beim Einlesen der büro+ Daten", F.TxtProtokoll.Text)
        ' Nach dem ersten Ansprechpartner angehalten: weder Aktivitätsdaten noch Sortierung.
        Assert.AreEqual(1, FBGetRecordcount("N_KONTAKTE", "", Nothing))
        Assert.AreEqual(0, FBGetRecordcount("N_KONTAKTE", "LTZVORGANG IS NOT NULL OR LTZGESAMT IS NOT NULL OR SORT IS NOT NULL", Nothing))
        Assert.AreEqual(#12/15/2026 10:00:00 AM#, Datum("BPLTZDATUM"))
        ' After the abort, Schritt1 is available again and Abbruch is disabled.
        Assert.IsTrue(F.CmdSchritt1.Enabled And Not F.CmdAbbruch.Enabled)
    End Sub

    <Test>
    Public Sub Abbruch_haelt_Schritt2_an()
        Telefonanlage_starten()
        FBSetProgrammParameter("YSLTZDATUM", FBProgramParameterType.DATE, #3/4/2025 5:06:07 PM#, "APPPARAMETER", Nothing)
        Dim F = Abgleich_oeffnen()
        Schritt(F.CmdSchritt1)
        Schritt_mit_Abbruch(F, F.CmdSchritt2)
        ' Only the first contact in upload order (Jürgen) was sent before the abort took effect,
        ' which matches the "1 / 6" log line.
        CollectionAssert.AreEqual({"Jürgen"}, Anlage())
        StringAssert.Contains("ABBRUCH !!!" & vbCrLf & "1 / 6 Datensätze übertragen.", F.TxtProtokoll.Text)
        Assert.AreEqual(#3/4/2025 5:06:07 PM#, Datum("YSLTZDATUM"))
    End Sub

    <Test>
    Public Sub Schliessen_kehrt_zum_Hauptfenster_zurueck()
        Dim F = Abgleich_oeffnen()
        F.ToolStripMenuItemSchliessen.PerformClick()
        Assert.IsFalse(FormIsLoaded("FrmAbgleich"))
        Dim Haupt = Formulare.FrmHauptForm
        ' Closing must re-enable the main window's menu entries and restart its clock timer.
        Assert.IsTrue(Haupt.ToolStripMenuItemAbgleichen.Enabled And Haupt.ToolStripMenuItemKonfiguration.Enabled And Haupt.ToolStripMenuItemBeenden.Enabled And Haupt.Timer_Uhrzeit.Enabled)
    End Sub

    <Test>
    Public Sub Maximale_Protokollierung_schaltet_Stufe_10()
        Dim Menue = Abgleich_oeffnen().ToolStripMenuItemMaximaleProtokollierung
        ' The menu entry toggles: the first click sets level 10 and checks it, and the second sets
        ' level 0.
        Menue.PerformClick()
        Assert.IsTrue(Menue.Checked)
        Assert.AreEqual(10, Protokoll_Protokollierstufe)
        Menue.PerformClick()
        Assert.AreEqual(0, Protokoll_Protokollierstufe)
    End Sub

    <Test>
    Public Sub Rufnummernkorrektur_und_Zeichenpruefung()
        Assert.AreEqual("00493012345", Yeastar_Rufnummernkorrektur("+49 (30) 123-45"))
        ' Surrounding spaces are dropped together with the other non-digits.
        Assert.AreEqual("004930", Yeastar_Rufnummernkorrektur(" +4930 "))
        Assert.AreEqual("", Yeastar_Rufnummernkorrektur("+"))
        ' A "+" that is not at the start is simply removed rather than turned into "00":
        ' "0221/9876-0 +" becomes "022198760".
        Assert.AreEqual("022198760", Yeastar_Rufnummernkorrektur("0221/9876-0 +"))
        ' Characters outside the allowed set ("&", "!") are removed without replacement, which
        ' leaves the two spaces around "&" side by side.
        Assert.AreEqual("Grün  Partner", CheckForInvalidChars("Grün & Partner!", "abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing))
    End Sub

End Class
