Imports System.Reflection

''' <summary>
''' Die Freischaltung des Herstellers (Doppelklick auf das Logo,
''' FrmPasswordInputBox: jedes Kennwort wird abgewiesen), die Seite "FB DBView" (FrmEinstReorgFBSql)
''' auf der echten Datenbank mit einer eigenen Übungstabelle und die Seite "büro+ Felder". FB DBView
''' öffnen die Tests so, wie FrmEinstAllgemein.CmdFBDBView_Click es nach der Freischaltung tut.
''' </summary>
<TestFixture>
Public Class FBDBViewTests
    ''' <summary>
    ''' The same name is used in the SQL statements, in the list lookup and in the expected header
    ''' and export texts.
    ''' </summary>
    Private Const Tabelle As String = "TEST_FBDBVIEW"
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "YeastarBP-Tests-FBDBView-" & Process.GetCurrentProcess.Id)
    ''' <summary>
    ''' The export folder setting from before the tests, written back in Aufraeumen.
    ''' </summary>
    Private Exportordner As String

    ''' <summary>Die Übungstabelle: ID 1 bis 25, NAME "Name1" ..., DATUM ab 02.03.2023 14:05 je einen Tag später.</summary>
    <OneTimeSetUp>
    Public Sub Vorbereiten()
        Programm_starten()
        Exportordner = FBGetProgrammParameter("SQL_FBCSVExportOrdner", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Directory.CreateDirectory(Ordner)
        ' Both statements must succeed; a table left over from an aborted run makes CREATE fail
        ' here.
        Assert.IsTrue(FBExecuteSQLNonQuery("CREATE TABLE " & Tabelle & " (ID INTEGER, NAME VARCHAR(40), DATUM TIMESTAMP)", Nothing, ""))
        Assert.IsTrue(FBExecuteSQLNonQuery("EXECUTE BLOCK AS DECLARE I INTEGER = 1; BEGIN WHILE (I <= 25) DO BEGIN " &
            "INSERT INTO " & Tabelle & " VALUES (:I, 'Name' || :I, DATEADD(:I DAY TO TIMESTAMP '2023-03-01 14:05:00')); I = I + 1; END END", Nothing, ""))
    End Sub

    <TearDown>
    Public Sub Einstellungen_schliessen()
        ' Some tests never open the settings window, or close it themselves, so closing is done
        ' only when it is open.
        If TypeOf AnzeigeFormular Is FrmEinstAllgemein AndAlso AnzeigeFormular.Visible Then
            Einstellungen.ToolStripMenuItemSchliessen.PerformClick()
        End If
        ' Removes the rows 100 and 101 from the SQL test, so the total of 25 holds for every other
        ' test.
        FBExecuteSQLNonQuery("DELETE FROM " & Tabelle & " WHERE ID >= 100", Nothing, "") ' Sätze des SQL-Tests
    End Sub

    <OneTimeTearDown>
    Public Sub Aufraeumen()
        FBSetProgrammParameter("SQL_FBCSVExportOrdner", FBProgramParameterType.STRING, Exportordner, "APPPARAMETER", Nothing)
        FBExecuteSQLNonQuery("DROP TABLE " & Tabelle, Nothing, "")
        Directory.Delete(Ordner, True)
    End Sub

    Private ReadOnly Property Einstellungen As FrmEinstAllgemein
        Get
            Return CType(AnzeigeFormular, FrmEinstAllgemein)
        End Get
    End Property

    ''' <summary>Konfiguration -> Einstellungen, dann FB DBView wie nach der Freischaltung; die Übungstabelle gewählt.</summary>
    Private Function Seite_oeffnen() As FrmEinstReorgFBSql
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        FBDataBaseConnection_for_Reorg = Nothing
        ' Opening the page by name skips the unlock check that the button performs.
        Einstellungen.Open_MDIForm_by_Name("FrmEinstReorgFBSql")
        Dim Seite = CType(Einstform, FrmEinstReorgFBSql)
        ' The page treats the green panel as unlocked, as the last SQL test shows by switching it
        ' to pink.
        Seite.PanelSQLFreischaltung.BackColor = Color.LightGreen
        ' The list entries carry trailing blanks, so they are compared trimmed. Selecting the
        ' table runs its first-10 query.
        Seite.LBox_FBsqltabellen.SelectedItem = Seite.LBox_FBsqltabellen.Items.Cast(Of String).First(Function(N) N.Trim = Tabelle)
        Return Seite
    End Function

    ''' <summary>Löst ein Ereignis aus, wie Maus oder Tastatur es tun (OnDoubleClick, OnMouseDown, OnKeyPress).</summary>
    Private Sub Ausloesen(Element As Control, Methode As String, Argumente As EventArgs)
        ' The On methods of Control are protected, so they are found and invoked through
        ' reflection. Methode must name a non-public instance method of Control that takes one
        ' argument.
        GetType(Control).GetMethod(Methode, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Element, {Argumente})
    End Sub

    ''' <summary>Einfacher (1) oder Doppelklick (2) der linken Maustaste.</summary>
    Private Sub Klick(Knopf As Button, Anzahl As Integer)
        ' The click count in MouseEventArgs is what tells the buttons a single click from a double
        ' click.
        Ausloesen(Knopf, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, Anzahl, 5, 5, 0))
    End Sub

    ''' <summary>Doppelklick auf Element; der Kennwortdialog bekommt ein Kennwort. Liefert die Meldungen.</summary>
    Private Function Freischalten(Element As Control) As List(Of String)
        ' Meldungen collects the message boxes raised while Dialog_ausfuellen answers the password
        ' dialog that the double click opens.
        Return Meldungen(Sub() Assert.AreEqual("", Dialog_ausfuellen(Sub() Ausloesen(Element, "OnDoubleClick", EventArgs.Empty), "Freischaltcode 123")))
    End Function

    Private Function Spalten(Seite As FrmEinstReorgFBSql) As IEnumerable(Of String)
        ' The column text contains the type after the name, for example ID(Int32).
        Return Enumerable.Range(0, Seite.DGVFBSQL.Columns.Count).Select(Function(i) Seite.DGVFBSQL.Columns(i).Text)
    End Function

    <Test>
    Public Sub Logo_Doppelklick_weist_jedes_Kennwort_ab_und_FB_DBView_bleibt_gesperrt()
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        ' After the rejected password, the FB DBView button still refuses, and Einstform does not
        ' become the SQL page.
        CollectionAssert.AreEqual({"Das Kennwort ist nicht korrekt."}, Freischalten(Einstellungen.PBoxCS))
        CollectionAssert.AreEqual({"Für diesen Zugriff ist eine Freischaltung notwendig - bitte Allerex kontaktieren!"},
                                  Meldungen(Sub() Einstellungen.cmdFBDBView.PerformClick()))
        Assert.IsNotInstanceOf(Of FrmEinstReorgFBSql)(Einstform)
    End Sub

    <Test>
    Public Sub Liste_zeigt_eigene_Tabellen_und_Auswahl_zeigt_die_ersten_10_Saetze()
        Dim Seite = Seite_oeffnen()
        Dim Namen = Seite.LBox_FBsqltabellen.Items.Cast(Of String).Select(Function(N) N.Trim).ToList
        CollectionAssert.IsSubsetOf({"APPPARAMETER", "FELDZUWEISUNGEN", "N_KONTAKTE", "Y_KONTAKTE", Tabelle}, Namen)
        ' System tables, whose names contain $, are left out of the list.
        Assert.IsFalse(Namen.Any(Function(N) N.Contains("$")))
        Assert.AreEqual("Select first 10 * from ""TEST_FBDBVIEW"";", Seite.txtSQLQuery.Text)
        ' The header reads table, shown rows / total rows: 10 of the 25 rows.
        Assert.AreEqual("TEST_FBDBVIEW: 10 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)
        CollectionAssert.AreEqual({"ID(Int32)", "NAME(String 40)", "DATUM(DateTime)"}, Spalten(Seite))
        Assert.AreEqual("10", Seite.DGVFBSQL.Rows(9).Cells(0).Text)
        StringAssert.StartsWith("02.03.2023 14:05:00", Seite.DGVFBSQL.Rows(0).Cells(2).Text)
    End Sub

    <Test>
    Public Sub Limit_und_Start_bei_schreiben_die_Abfrage_Doppelklick_fuehrt_aus_alle_und_ausfuehren()
        Dim Seite = Seite_oeffnen()
        ' Die Felder nehmen nur Ziffern und die Rücktaste an.
        For Each Feld In {Seite.TxtSQL_FBExportLimiter, Seite.txtSQL_FBSkipLimiter}
            ' Handled True means the key is rejected: "a" is rejected, while the digit 5 and
            ' backspace (ChrW(8)) are let through.
            CollectionAssert.AreEqual({True, False, False}, {"a"c, "5"c, ChrW(8)}.Select(
                Function(Zeichen)
                    Dim Taste As New KeyPressEventArgs(Zeichen)
                    Ausloesen(Feld, "OnKeyPress", Taste)
                    Return Taste.Handled
                End Function))
        Next
        Seite.TxtSQL_FBExportLimiter.Text = "5"
        Seite.txtSQL_FBSkipLimiter.Text = "20"
        ' A single click only rewrites the query, so the header still shows 10 rows. The double
        ' click runs it and shows 5 rows, starting at ID 21 after skipping 20.
        Klick(Seite.CmdLimiter, 1)
        Assert.AreEqual("Select first 5 SKIP 20 * from ""TEST_FBDBVIEW"";", Seite.txtSQLQuery.Text)
        Assert.AreEqual("TEST_FBDBVIEW: 10 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)
        Klick(Seite.CmdLimiter, 2)
        Assert.AreEqual("TEST_FBDBVIEW: 5 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)
        Assert.AreEqual("21", Seite.DGVFBSQL.Rows(0).Cells(0).Text)
        ' A skip of 0 leaves the SKIP clause out entirely.
        Seite.txtSQL_FBSkipLimiter.Text = "0"
        Klick(Seite.CmdLimiter, 1)
        Assert.AreEqual("Select first 5 * from ""TEST_FBDBVIEW"";", Seite.txtSQLQuery.Text)

        ' The no-limit button also sets the limit field to 0. Again, only the double click runs
        ' the query, here returning all 25 rows.
        Klick(Seite.CmdNoLimit, 1)
        Assert.AreEqual("Select * from ""TEST_FBDBVIEW"";", Seite.txtSQLQuery.Text)
        Assert.AreEqual("0", Seite.TxtSQL_FBExportLimiter.Text)
        Assert.AreEqual("TEST_FBDBVIEW: 5 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)
        Klick(Seite.CmdNoLimit, 2)
        Assert.AreEqual("TEST_FBDBVIEW: 25 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)

        Seite.txtSQLQuery.Text = "select ID" & vbCrLf & "from TEST_FBDBVIEW where ID < 4"
        Seite.Cmdausführen.PerformClick()
        ' The header keeps the selected table's name and its total of 25 while showing the 3 rows
        ' of the typed query.
        Assert.AreEqual("TEST_FBDBVIEW: 3 / 25 Datensätze", Seite.DGVFBSQL.HeaderText)
        CollectionAssert.AreEqual({"ID(Int32)"}, Spalten(Seite))
    End Sub

    <Test>
    Public Sub Export_schreibt_CSV_mit_Kopfzeile_und_fragt_vor_dem_Ueberschreiben()
        Dim Seite = Seite_oeffnen()
        Seite.txtSQLQuery.Text = "select ID, NAME from TEST_FBDBVIEW where ID < 4"
        Seite.Cmdausführen.PerformClick()
        Seite.txtSQL_FBCSVExportOrdner.Text = Ordner
        Dim Datei = Path.Combine(Ordner, Tabelle & ".csv")
        ' Deleting any earlier file first means the first export writes without asking.
        File.Delete(Datei)
        Dim Erfolg = "Tabelle: TEST_FBDBVIEW wurde korrekt exportiert." & vbCrLf & "3 Datensätze"
        CollectionAssert.AreEqual({Erfolg}, Meldungen(Sub() Seite.CmdExportieren.PerformClick()))
        ' The header line uses the grid's column texts including types, and the fields are
        ' separated by semicolons.
        Dim Inhalt = {"ID(Int32);NAME(String 40)", "1;Name1", "2;Name2", "3;Name3"}
        CollectionAssert.AreEqual(Inhalt, File.ReadAllLines(Datei))
        ' Nein (die Vorgabe) lässt die Datei stehen, Ja schreibt sie neu.
        File.WriteAllText(Datei, "alt")
        Dim Frage = "Die CSV Datei gibt es bereits - überschreiben?"
        CollectionAssert.AreEqual({Frage}, Meldungen(Sub() Seite.CmdExportieren.PerformClick(), DialogResult.No))
        Assert.AreEqual("alt", File.ReadAllText(Datei))
        CollectionAssert.AreEqual({Frage, Erfolg}, Meldungen(Sub() Seite.CmdExportieren.PerformClick(), DialogResult.Yes))
        CollectionAssert.AreEqual(Inhalt, File.ReadAllLines(Datei))
    End Sub

    <Test>
    Public Sub Fehlender_Exportordner_wird_abgewiesen_Ordnerknopf_oeffnet_ihn_und_Schliessen_speichert_ihn()
        Dim Seite = Seite_oeffnen()
        Dim Fehlt = Path.Combine(Ordner, "fehlt")
        Seite.txtSQL_FBCSVExportOrdner.Text = Fehlt
        ' The export and the open-folder button each reject a folder that does not exist, each
        ' with its own message.
        CollectionAssert.AreEqual({"Den Zielordner: " & Fehlt & " gibt es nicht."}, Meldungen(Sub() Seite.CmdExportieren.PerformClick()))
        CollectionAssert.AreEqual({"Das Verzeichnis existiert nicht."}, Meldungen(Sub() Seite.CmdcsvOrdnerÖffnen.PerformClick()))
        Seite.txtSQL_FBCSVExportOrdner.Text = Ordner
        Seite.CmdcsvOrdnerÖffnen.PerformClick()
        Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith(Ordner & vbLf)), "Der Ordner wird nicht geöffnet: " & Geoeffnet())
        ' Closing the window saves the folder to APPPARAMETER, and reopening the page reads it
        ' back into the field.
        Einstellungen.ToolStripMenuItemSchliessen.PerformClick()
        Assert.AreEqual(Ordner, FBGetProgrammParameter("SQL_FBCSVExportOrdner", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Assert.AreEqual(Ordner, Seite_oeffnen().txtSQL_FBCSVExportOrdner.Text)
    End Sub

    <Test>
    Public Sub SQL_Befehle_laufen_nach_Ja_zeilenweise_leer_oder_ohne_Freischaltung_nicht()
        Dim Seite = Seite_oeffnen()
        Seite.TC_FBSQL.SelectedTab = Seite.TP_FBSQLStatement
        CollectionAssert.AreEqual({"Kein SQLStatement hinterlegt."}, Meldungen(Sub() Seite.CmdSQLStatement.PerformClick()))
        Seite.RTFSQLStatement.Text = "INSERT INTO TEST_FBDBVIEW (ID, NAME) VALUES (100, 'Zeile1@@@@@Zeile ""2""')" & vbLf &
                                     "INSERT INTO TEST_FBDBVIEW (ID, NAME) VALUES (101, 'zwei')"
        Dim Frage = "Es wurden insgesamt: 3 SQL Abfragen gefunden." & vbCrLf & "Sollen diese wirklich ausgeführt werden?"
        CollectionAssert.AreEqual({Frage}, Meldungen(Sub() Seite.CmdSQLStatement.PerformClick(), DialogResult.No))
        ' Answering No runs nothing, so no rows with an ID of 100 or more exist.
        Assert.AreEqual(0, FBGetRecordcount(Tabelle, "ID >= 100", Nothing))
        CollectionAssert.AreEqual({Frage, "Alle SQL Statements wurden ausgeführt" & vbCrLf & "Prüfen Sie das Protokoll auf eventuelle Fehler."},
                                  Meldungen(Sub() Seite.CmdSQLStatement.PerformClick(), DialogResult.Yes))
        FBFillDataset("TEST_FBDBVIEW_NAMEN", 92, "", "SELECT NAME FROM TEST_FBDBVIEW WHERE ID >= 100 ORDER BY ID", "", Nothing, Nothing)
        ' The stored names show that @@@@@ inside the text becomes a line break and that doubled
        ' quotes come back as single ones.
        CollectionAssert.AreEqual({"Zeile1" & vbCrLf & "Zeile ""2""", "zwei"}, FBDataset.Tables("TEST_FBDBVIEW_NAMEN").Rows.Cast(Of DataRow).Select(Function(Zeile) Zeile(0)))

        ' Ohne grünes Feld ist die Seite gesperrt; der Doppelklick darauf weist jedes Kennwort ab.
        Seite.PanelSQLFreischaltung.BackColor = Color.LightPink
        CollectionAssert.AreEqual({"Das Kennwort ist nicht korrekt."}, Freischalten(Seite.PanelSQLFreischaltung))
        CollectionAssert.AreEqual({"Für diese Aktion ist ein Freischaltcode von Allerex notwendig!"}, Meldungen(Sub() Seite.CmdSQLStatement.PerformClick()))
        ' The locked click changes nothing: the two rows from the earlier run remain.
        Assert.AreEqual(2, FBGetRecordcount(Tabelle, "ID >= 100", Nothing))
    End Sub

    <Test>
    Public Sub BP_Felder_zeigt_die_Felder_des_Mustermandanten()
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        Einstellungen.CmdBPFelder.PerformClick()
        Dim Gitter = CType(Einstform, FrmEinstAllgBPFelder).DGVBPFelder
        ' The grid is filled some time after the button click, so the test waits for the first
        ' row.
        Assert.IsTrue(Warten(Function() Gitter.Rows.Count > 0), "Die Seite zeigt keine Felder.")
        ' stubs/BpNT/Mandant.xml: 14 Felder in ANSPRECHPARTNER, 8 in ADRESSEN, 12 in ANSCHRIFTEN
        Assert.AreEqual("büro+ Felder für die Feldzuweisungen: 34", Gitter.HeaderText)
        Dim Zeile = Function(i As Integer) String.Join("|", Enumerable.Range(0, 3).Select(Function(Spalte) Gitter.Rows(i).Cells(Spalte).Text))
        Assert.AreEqual("ANSPRECHPARTNER.VNA|Vorname|STRING", Zeile(5))
        ' Unlike the tables page, this grid also lists BYTES fields.
        Assert.AreEqual("ADRESSEN.BILD|Bild|BYTES", Zeile(20))
        Assert.AreEqual("ANSCHRIFTEN.PLZ|Postleitzahl|STRING", Zeile(27))
        Assert.AreEqual(34, Gitter.Rows.Count)
    End Sub

End Class
