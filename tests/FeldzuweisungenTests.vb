Imports System.Reflection
Imports FirebirdSql.Data.FirebirdClient

''' <summary>
''' Die Seite Feldzuweisungen (Einstellungen -> "Feldzuweisungen", FrmEinstSync) mit den
''' Mustern des büro+ Stand-ins; dazu die Regeln von LL19, auf die sich der Abgleich stützt.
''' Jeder Test stellt die Formeln und Parameter wieder her, die er ändert (der Abgleich braucht
''' die Vorgabeformeln).
''' </summary>
<TestFixture>
Public Class FeldzuweisungenTests

    ''' <summary>
    ''' Snapshot of the field-assignment table taken before each test. TearDown writes every saved
    ''' formula and identifier list back by ID, so edits made through the page do not carry over
    ''' into later tests.
    ''' </summary>
    Private Gesichert As DataTable
    ''' <summary>
    ''' The three application parameters the tests change: the preview contact number, the saved
    ''' column layout and the result of the full check. The empty initial values are replaced in
    ''' SetUp by the values currently stored, and TearDown writes those values back.
    ''' </summary>
    Private ReadOnly Parameter As New Dictionary(Of String, String) From {{"BPVORSCHAUDEMOASPNR", ""}, {"LAYOUT_KONTAKTE_UPLOAD", ""}, {"LUPENCHECK_HST_UP", ""}}

    ''' <summary>
    ''' Runs before every test. It starts the program, copies the field-assignment rows out of the
    ''' shared dataset, and reads the current value of each parameter key.
    ''' </summary>
    <SetUp>
    Public Sub Sichern()
        Programm_starten()
        FBFillDataset("TEST_FELDZUWEISUNGEN", 90, "", "Select ID, FELDZUWEISUNG, USEDIDENTIFIERS from FELDZUWEISUNGEN;", "", Nothing, Nothing)
        ' Copy detaches the snapshot from the shared FBDataset, so later fills into that dataset
        ' cannot change what TearDown restores.
        Gesichert = FBDataset.Tables("TEST_FELDZUWEISUNGEN").Copy
        ' ToList iterates over a copy of the keys, because assigning Parameter(Name) while
        ' enumerating Keys itself can invalidate the enumerator.
        For Each Name As String In Parameter.Keys.ToList
            Parameter(Name) = FBGetProgrammParameter(Name, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Runs after every test, including one that failed an assertion. It closes the settings window
    ''' if it is still open, then restores formulas and parameters, because the sync logic depends
    ''' on the default formulas.
    ''' </summary>
    <TearDown>
    Public Sub Zuruecksetzen()
        ' Schliessen casts AnzeigeFormular to FrmEinstAllgemein and asserts a return to the main
        ' window. The type and visibility check therefore skips it when the test already closed
        ' the window or ended elsewhere.
        If TypeOf AnzeigeFormular Is FrmEinstAllgemein AndAlso AnzeigeFormular.Visible Then Schliessen()
        For Each Zeile As DataRow In Gesichert.Rows
            ' A parameterised update keeps formulas that contain quotes, such as the name
            ' concatenation in the typing test, from breaking the SQL text.
            Dim Befehl As New FbCommand("Update FELDZUWEISUNGEN set FELDZUWEISUNG=@F, USEDIDENTIFIERS=@U where ID=@ID;")
            Befehl.Parameters.AddWithValue("@F", Zeile("FELDZUWEISUNG"))
            Befehl.Parameters.AddWithValue("@U", Zeile("USEDIDENTIFIERS"))
            Befehl.Parameters.AddWithValue("@ID", Zeile("ID"))
            FBExecuteQueryWithParameter(Befehl)
        Next
        ' Writes back every value read in SetUp, including values the test never touched.
        For Each Eintrag In Parameter
            FBSetProgrammParameter(Eintrag.Key, FBProgramParameterType.STRING, Eintrag.Value, "APPPARAMETER", Nothing)
        Next
    End Sub

    ''' <summary>Hauptfenster -> Konfiguration -> Einstellungen -> "Feldzuweisungen"; die eingebettete Seite.</summary>
    Private Function Seite_oeffnen() As FrmEinstSync
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        CType(AnzeigeFormular, FrmEinstAllgemein).CmdFeldzuweisungen.PerformClick()
        ' The page loads asynchronously. The wait polls until Einstform is the sync page and LblID
        ' no longer shows its initial text ID.
        Assert.IsTrue(Warten(Function() TypeOf Einstform Is FrmEinstSync AndAlso CType(Einstform, FrmEinstSync).LblID.Text <> "ID"), "Die Seite Feldzuweisungen lädt nicht.")
        Return CType(Einstform, FrmEinstSync)
    End Function

    ''' <summary>Menü "Schliessen" des Einstellungsfensters; es geht zurück ins Hauptfenster.</summary>
    Private Sub Schliessen()
        CType(AnzeigeFormular, FrmEinstAllgemein).ToolStripMenuItemSchliessen.PerformClick()
        ' Polls with Warten, so the check does not depend on the window switch being complete when
        ' PerformClick returns.
        Assert.IsTrue(Warten(Function() Formulare.FrmHauptForm.Visible AndAlso Not AnzeigeFormular.Visible), "Schliessen führt nicht ins Hauptfenster zurück.")
    End Sub

    ''' <summary>
    ''' Returns the index of the grid row whose first cell text equals Feld. First throws when no
    ''' row matches, which fails the test at that call.
    ''' </summary>
    Private Function Zeilennummer(Seite As FrmEinstSync, Feld As String) As Integer
        Return Enumerable.Range(0, Seite.DGVFelder.Rows.Count).First(Function(i) Seite.DGVFelder.Rows(i).Cells(0).Text = Feld)
    End Function

    ''' <summary>Wechsel in die Zeile des Felds (wie mit der Tastatur: RowSelected).</summary>
    Private Sub Zeile_waehlen(Seite As FrmEinstSync, Feld As String)
        Seite.DGVFelder.CurrentRow = Seite.DGVFelder.Rows(Zeilennummer(Seite, Feld))
    End Sub

    ''' <summary>Mausklick auf eine Zelle der Zeile (CellClick der Tabelle im LightGrid).</summary>
    Private Sub Zeile_anklicken(Seite As FrmEinstSync, Feld As String)
        ' DGVFelder is a composite control; the inner DataGridView is taken as its first child of
        ' that type.
        Dim Tabelle As DataGridView = Seite.DGVFelder.Controls.OfType(Of DataGridView).First
        ' OnCellClick is protected, so reflection raises the event the way a real click would. The
        ' column index is 1, and the row index comes from Zeilennummer and is used directly on the
        ' inner grid.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Tabelle, {New DataGridViewCellEventArgs(1, Zeilennummer(Seite, Feld))})
    End Sub

    ''' <summary>Wählt den Musterkontakt über den Text des Combos und wartet, bis er geladen ist.</summary>
    Private Sub Muster_eintippen(Seite As FrmEinstSync, Text As String, Farbe As Color)
        Seite.ComboVorschauDemoNr.Text = Text
        Seite.ComboVorschauDemoNr.BackColor = Color.White ' erst das Laden färbt ihn wieder
        ' The expected colour is passed by the caller: green for a contact that was found, pink
        ' for an unknown ID. Resetting to White first ensures that a colour left over from the
        ' previous contact cannot satisfy the wait.
        Assert.IsTrue(Warten(Function() Seite.ComboVorschauDemoNr.BackColor = Farbe), "Der Musterkontakt " & Text & " wird nicht geladen.")
    End Sub

    ''' <summary>
    ''' Reads the stored formula of a KONTAKTE field straight from the database. This proves the
    ''' page saved the value rather than only displaying it. Rows(0) throws if no row matches.
    ''' </summary>
    Private Function Formel_in_Datenbank(Feld As String) As String
        FBFillDataset("TEST_FORMEL", 91, "", "Select FELDZUWEISUNG from FELDZUWEISUNGEN where ZIELTABELLE='KONTAKTE' and FELDNAME=@FELD;", "", Nothing, New Hashtable From {{"@FELD", Feld}})
        Return FBDataset.Tables("TEST_FORMEL").Rows(0)(0).ToString
    End Function

    <Test>
    Public Sub Seite_zeigt_Zuweisungen_mit_erstem_Musterkontakt_und_Klick_zeigt_Formel_und_Vorschau()
        ' With the preview number cleared, the page falls back to the first sample contact, ID 1
        ' at address 10000, as the combo text asserted below shows.
        FBSetProgrammParameter("BPVORSCHAUDEMOASPNR", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        Dim Seite = Seite_oeffnen()
        Dim Felder = Enumerable.Range(0, Seite.DGVFelder.Rows.Count).Select(Function(i) Seite.DGVFelder.Rows(i).Cells(0).Text)
        ' AreEquivalent ignores order, so only the set of 18 fields is fixed here, not their sort
        ' order.
        CollectionAssert.AreEquivalent({"FIRSTNAME", "LASTNAME", "COMPANY", "EMAIL", "BUSINESSNUM", "BUSINESSNUM2", "BUSINESSFAX", "MOBILE", "MOBILE2",
                                        "HOMENUM", "HOMENUM2", "HOMEFAX", "OTHERNUM", "ZIPCODE", "STREET", "CITY", "STATE", "COUNTRY"}, Felder)
        Assert.AreEqual("1 - 10000:Max Mustermann", Seite.ComboVorschauDemoNr.Text)
        Assert.AreEqual(Color.LightGreen, Seite.ComboVorschauDemoNr.BackColor)
        ' A mouse click, not a keyboard row change, has to show the formula and preview here. The
        ' COMPANY formula is ADRESSEN.Na1, which resolves to the company name of contact 1.
        Zeile_anklicken(Seite, "COMPANY")
        Assert.AreEqual("ADRESSEN.Na1", Seite.TxtFeldzuweisung.Text)
        Assert.AreEqual("Muster Bau GmbH", Seite.LblVorschau.Text)
        Assert.AreEqual(Color.LightGreen, Seite.LblVorschau.BackColor)
        Schliessen()
    End Sub

    ''' <summary>Die gespeicherte Formel ist auch die, mit deren Variablen der Abgleich büro+ liest (USEDIDENTIFIERS).</summary>
    <Test>
    Public Sub Getippte_Formel_zeigt_Vorschau_und_wird_beim_Zeilenwechsel_gespeichert_Fehler_rosa()
        Dim Seite = Seite_oeffnen()
        ' The doubled quotes are VB escaping. The formula is ANSPRECHPARTNER.VNA + " " +
        ' ANSPRECHPARTNER.NNA, which joins first and last name with a space.
        Dim Formel As String = "ANSPRECHPARTNER.VNA + "" "" + ANSPRECHPARTNER.NNA"
        Zeile_waehlen(Seite, "FIRSTNAME")
        ' Setting Text re-evaluates at once against the loaded contact, so the preview shows the
        ' joined name without leaving the row.
        Seite.TxtFeldzuweisung.Text = Formel
        Assert.AreEqual("Max Mustermann", Seite.LblVorschau.Text)
        Assert.AreEqual(Color.LightGreen, Seite.LblVorschau.BackColor)
        ' Leaving the row is what saves the formula. The database check right after depends on
        ' this row change.
        Zeile_waehlen(Seite, "LASTNAME")
        Assert.AreEqual(Formel, Formel_in_Datenbank("FIRSTNAME"))
        ' After the save, the FIRSTNAME identifiers are exactly the two variables of the new
        ' formula, in this order.
        CollectionAssert.AreEqual({"ANSPRECHPARTNER.VNA", "ANSPRECHPARTNER.NNA"}, GetBenötigteZuweisungsVariablen(New List(Of String) From {"KONTAKTE"}, Nothing, "UP", "FIRSTNAME", False, Nothing))

        ' An unknown variable produces a preview starting with FEHLER: on a pink background; the
        ' exact error text is not fixed.
        Seite.TxtFeldzuweisung.Text = "ANSPRECHPARTNER.GIBTSNICHT"
        StringAssert.StartsWith("FEHLER:", Seite.LblVorschau.Text)
        Assert.AreEqual(Color.LightPink, Seite.LblVorschau.BackColor)
        ' An empty formula yields the required-field message, also in pink.
        Seite.TxtFeldzuweisung.Text = ""
        Assert.AreEqual("FEHLER: Pflichtfeld nicht gefüllt", Seite.LblVorschau.Text)
        Assert.AreEqual(Color.LightPink, Seite.LblVorschau.BackColor)
        ' This is queried while LASTNAME is still the current row; the expected identifier list is
        ' empty.
        CollectionAssert.IsEmpty(GetBenötigteZuweisungsVariablen(New List(Of String) From {"KONTAKTE"}, Nothing, "UP", "LASTNAME", False, Nothing))

        ' Going back shows the saved formula. Reopening the page below shows that the formula
        ' survives closing it.
        Zeile_waehlen(Seite, "FIRSTNAME")
        Assert.AreEqual(Formel, Seite.TxtFeldzuweisung.Text)
        Schliessen()
        Seite = Seite_oeffnen()
        Zeile_waehlen(Seite, "FIRSTNAME")
        Assert.AreEqual(Formel, Seite.TxtFeldzuweisung.Text)
        Schliessen()
    End Sub

    ''' <summary>Auch: die Prüfung aller Felder verweigert sich bei unbekannter Vorschaunummer.</summary>
    <Test>
    Public Sub Anderer_Musterkontakt_getippte_ID_unbekannte_ID_und_Suche_ueber_Adressnummer()
        Dim Seite = Seite_oeffnen()
        Zeile_waehlen(Seite, "COMPANY")
        ' Selecting by index loads the contact asynchronously, hence the wait on the preview text.
        Seite.ComboVorschauDemoNr.SelectedIndex = 3
        Assert.IsTrue(Warten(Function() Seite.LblVorschau.Text = "Elektro Schmidt KG"), "Der gewählte Musterkontakt ändert die Vorschau nicht.")
        ' Typed text 6 is taken as a contact ID and loaded like a selection.
        Muster_eintippen(Seite, "6", Color.LightGreen)
        Assert.AreEqual("Bäckerei Müller", Seite.LblVorschau.Text)

        ' ID 999 does not exist, so the combo turns pink and the preview reports that the contact
        ' cannot be found.
        Muster_eintippen(Seite, "999", Color.LightPink)
        StringAssert.Contains("KANN NICHT GEFUNDEN WERDEN", Seite.LblVorschau.Text)
        ' The stored status is read first, so the refused check below can be shown to leave it
        ' unchanged.
        Dim Status As String = FBGetProgrammParameter("LUPENCHECK_HST_UP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        CollectionAssert.AreEqual({"Keine gültige Vorschaunummer ausgewählt - die Prüfung kann nicht erfolgen."}, Meldungen(Sub() Seite.CmdCheckAllForErrors.PerformClick()))
        Assert.AreEqual(Status, FBGetProgrammParameter("LUPENCHECK_HST_UP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))

        ' Search by address number: the dialog receives 10001 and its result is empty. The combo
        ' is then refilled with that address's two contacts, and the second one is loaded, as the
        ' FIRSTNAME preview shows.
        Assert.AreEqual("", Dialog_ausfuellen(Sub() Seite.CmdSearchID.PerformClick(), "10001"))
        CollectionAssert.AreEqual({"4 - 10001:Hans Schmidt", "5 - 10001:Anna Weber"}, Seite.ComboVorschauDemoNr.Items)
        Assert.IsTrue(Warten(Function() Seite.ComboVorschauDemoNr.BackColor = Color.LightGreen), "Der gefundene Ansprechpartner wird nicht geladen.")
        Zeile_waehlen(Seite, "FIRSTNAME")
        Assert.AreEqual("Anna", Seite.LblVorschau.Text)

        ' Sabine Grün (ID 7), die einzige Ansprechpartnerin der Adresse 10003, zieht zu 10098 um.
        Umziehen(7, "10098")
        ' Finally moves the contact back even when the assertion fails, because later tests read
        ' the same sample data.
        Try
            ' With its only contact moved away, address 10003 has none. The search shows one
            ' message, and the check after the block shows the combo keeps its previous entries.
            CollectionAssert.AreEqual({"Diese Adresse: 10003 hat keine Ansprechpartner!"},
                                      Meldungen(Sub() Assert.AreEqual("", Dialog_ausfuellen(Sub() Seite.CmdSearchID.PerformClick(), "10003"))))
        Finally
            Umziehen(7, "10003")
        End Try
        CollectionAssert.AreEqual({"4 - 10001:Hans Schmidt", "5 - 10001:Anna Weber"}, Seite.ComboVorschauDemoNr.Items)
        Schliessen()
    End Sub

    ''' <summary>Trägt beim Ansprechpartner ID im büro+ Stand-in eine andere Adressnummer ein.</summary>
    Private Sub Umziehen(ID As Integer, AdrNr As String)
        ' Looks the contact up by ID. The new address number is written between Edit and Post.
        Dim DS = BP_Satz("ANSPRECHPARTNER", "ID", "ID", ID.ToString)
        DS.Edit()
        DS.Fields.Item("AdrNr").AsString = AdrNr
        DS.Post()
    End Sub

    ''' <summary>Ansprechpartner 3 hat keinen Vornamen: das Pflichtfeld FIRSTNAME bleibt leer.</summary>
    <Test>
    Public Sub Pruefung_aller_Felder_meldet_Fehler_oder_Erfolg_und_speichert_Status()
        Dim Seite = Seite_oeffnen()
        ' Contact 1 fills every field, so the check reports success and stores status 1003.
        Muster_eintippen(Seite, "1", Color.LightGreen)
        CollectionAssert.AreEqual({"Alle Felder konnten zugewiesen werden."}, Meldungen(Sub() Seite.CmdCheckAllForErrors.PerformClick()))
        Assert.AreEqual(1003, FBGetProgrammParameter("LUPENCHECK_HST_UP", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        ' Contact 3 lacks a first name, so the message lists FIRSTNAME, each name followed by a
        ' line break, and the status becomes 1000.
        Muster_eintippen(Seite, "3", Color.LightGreen)
        CollectionAssert.AreEqual({"Folgende Felder enthalten Fehler:" & vbCrLf & "FIRSTNAME" & vbCrLf}, Meldungen(Sub() Seite.CmdCheckAllForErrors.PerformClick()))
        Assert.AreEqual(1000, FBGetProgrammParameter("LUPENCHECK_HST_UP", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))
        Schliessen()
    End Sub

    <Test>
    Public Sub Vorgabe_zeigen_uebernehmen_Escape_schliesst_und_FX_Editor_uebernimmt_Formel()
        Dim Seite = Seite_oeffnen()
        Zeile_waehlen(Seite, "COMPANY")
        ' The typed formula differs from the default, so taking the default over visibly changes
        ' the text.
        Seite.TxtFeldzuweisung.Text = "ADRESSEN.NA2"
        ' Showing the default makes the default text box and its two buttons visible. Taking it
        ' over replaces the formula, refreshes the preview and hides the panel.
        Seite.CmdVorgabe.PerformClick()
        Assert.IsTrue(Seite.TxtVorgabe.Visible AndAlso Seite.CmdVorgabeUebernehmen.Visible AndAlso Seite.CmdVorgabeClose.Visible)
        Assert.AreEqual("ADRESSEN.Na1", Seite.TxtVorgabe.Text)
        Seite.CmdVorgabeUebernehmen.PerformClick()
        Assert.AreEqual("ADRESSEN.Na1", Seite.TxtFeldzuweisung.Text)
        Assert.AreEqual("Muster Bau GmbH", Seite.LblVorschau.Text)
        Assert.IsFalse(Seite.TxtVorgabe.Visible)

        ' Escape im Formelfeld: über KeyPreview sieht das Formular die Taste zuerst.
        Seite.CmdVorgabe.PerformClick()
        ' Builds a key-down window message for Escape, addressed to the formula box's handle.
        Dim Taste = Message.Create(Seite.TxtFeldzuweisung.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)
        ' ProcessKeyMessage is non-public. Invoking it on the text box runs the same path a real
        ' keystroke would, and that path closes all three default controls.
        GetType(Control).GetMethod("ProcessKeyMessage", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Seite.TxtFeldzuweisung, {Taste})
        Assert.IsFalse(Seite.TxtVorgabe.Visible OrElse Seite.CmdVorgabeUebernehmen.Visible OrElse Seite.CmdVorgabeClose.Visible)

        ' The formula is ADRESSEN.NA1 + " (" + ANSCHRIFTEN.ORT + ")". Its preview below shows that
        ' NA1 evaluates like Na1, so variable case does not matter.
        Dim Neu As String = "ADRESSEN.NA1 + "" ("" + ANSCHRIFTEN.ORT + "")"""
        ' The returned text is compared with ADRESSEN.Na1, the formula that was in the box when
        ' the editor opened. The new formula is entered in the editor and ends up in the box.
        Assert.AreEqual("ADRESSEN.Na1", Dialog_ausfuellen(Sub() Seite.CmdLL_FX.PerformClick(), Neu))
        Assert.AreEqual(Neu, Seite.TxtFeldzuweisung.Text)
        Assert.AreEqual("Muster Bau GmbH (Berlin)", Seite.LblVorschau.Text)
        Schliessen()
    End Sub

    <Test>
    Public Sub Spaltenlayout_und_Musternummer_werden_beim_Schliessen_gespeichert_und_wieder_benutzt()
        Dim Seite = Seite_oeffnen()
        ' Both the column width and the chosen contact are saved only when the page is closed, and
        ' both are restored on the next open.
        Seite.DGVFelder.Columns(2).Width = 222
        Zeile_waehlen(Seite, "FIRSTNAME")
        Seite.ComboVorschauDemoNr.SelectedIndex = 3
        Assert.IsTrue(Warten(Function() Seite.LblVorschau.Text = "Hans"), "Der gewählte Musterkontakt wird nicht geladen.")
        Schliessen()
        ' The layout parameter stores each column as fields joined by @@@, such as
        ' Text:Feldbeschreibung followed by Width:222.
        StringAssert.Contains("Text:Feldbeschreibung@@@Width:222@@@", FBGetProgrammParameter("LAYOUT_KONTAKTE_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Seite = Seite_oeffnen()
        Assert.AreEqual(222, Seite.DGVFelder.Columns(2).Width)
        Assert.AreEqual("4 - 10001:Hans Schmidt", Seite.ComboVorschauDemoNr.Text)
        Zeile_waehlen(Seite, "FIRSTNAME")
        Assert.AreEqual("Hans", Seite.LblVorschau.Text)
        Schliessen()
    End Sub

    ''' <summary>
    ''' Der Abgleich wertet jede Formel mit LL_GetFXValue aus: Wert im Typ des Zielfelds, sonst
    ''' Fehler_erhalten und "FEHLER:" mit der Meldung (auch bei unbekanntem Feldtyp).
    ''' </summary>
    <Test>
    Public Sub LL_GetFXValue_wandelt_in_den_Feldtyp_oder_meldet_Fehler()
        ' '7' + '1' concatenates the strings to 71, which is then converted to the integer target
        ' type. The lower-case type name integer is accepted.
        Dim Wert = LL_GetFXValue(New LL_FXWert_Struktur With {.FXFormel = "'7' + '1'", .FeldTyp = "integer"})
        Assert.IsFalse(Wert.Fehler_erhalten)
        Assert.AreEqual(71, Wert.FXWert)
        ' The number 3 becomes the string "3" for a STRING target.
        Wert = LL_GetFXValue(New LL_FXWert_Struktur With {.FXFormel = "1 + 2", .FeldTyp = "STRING"})
        Assert.AreEqual("3", Wert.FXWert)
        Wert = LL_GetFXValue(New LL_FXWert_Struktur With {.FXFormel = "ANSPRECHPARTNER.GIBTSNICHT", .FeldTyp = "STRING", .FXWert = ""})
        Assert.IsTrue(Wert.Fehler_erhalten)
        StringAssert.StartsWith("FEHLER:", Wert.Meldung)
        StringAssert.Contains("ANSPRECHPARTNER.GIBTSNICHT", Wert.Meldung)
        ' TEXT is not a known field type, so even a valid string formula reports an error.
        Assert.IsTrue(LL_GetFXValue(New LL_FXWert_Struktur With {.FXFormel = "'a'", .FeldTyp = "TEXT"}).Fehler_erhalten)
    End Sub

    ''' <summary>
    ''' Der Abgleich lädt aus büro+ nur die Variablen, die die USEDIDENTIFIERS der Zieltabelle nennen:
    ''' jede einmal (ohne Beachtung der Groß-/Kleinschreibung), an die übergebene Liste angehängt.
    ''' </summary>
    <Test>
    Public Sub GetBenoetigteZuweisungsVariablen_liest_USEDIDENTIFIERS_der_Zieltabelle_ohne_Doppelte()
        ' The lower-case table name still finds KONTAKTE. ansprechpartner.vna is already in the
        ' passed list, so its upper-case twin is not appended again, and the caller's spelling is
        ' kept.
        Dim Variablen = GetBenötigteZuweisungsVariablen(New List(Of String) From {"kontakte"}, New List(Of String) From {"ansprechpartner.vna"}, "", "", False, Nothing)
        CollectionAssert.AreEquivalent({"ansprechpartner.vna", "ANSPRECHPARTNER.NNa", "ADRESSEN.Na1", "ANSPRECHPARTNER.EMail", "ANSPRECHPARTNER.Tel", "ANSCHRIFTEN.Tel",
                                        "ANSPRECHPARTNER.Fax", "ANSPRECHPARTNER.Mobil", "ANSCHRIFTEN.PLZ", "ANSCHRIFTEN.Str", "ANSCHRIFTEN.Ort", "ANSCHRIFTEN.Land"}, Variablen)
        ' A table with no identifiers yields an empty list.
        CollectionAssert.IsEmpty(GetBenötigteZuweisungsVariablen(New List(Of String) From {"ARTIKEL"}, Nothing, "", "", False, Nothing))
    End Sub

End Class
