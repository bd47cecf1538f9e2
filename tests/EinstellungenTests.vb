''' <summary>
''' Das Einstellungsfenster mit der Seite Yeastar API gegen den Stand-in der
''' Telefonanlage (Felder, Kennwort, Test der Verbindung, CDR Statistik, Adresse im Browser,
''' Statusleiste) und sein Menü "?".
''' </summary>
<TestFixture>
Public Class EinstellungenTests
    ' Was die Seite beim Schliessen speichert; nach den Tests kommen die alten Werte zurück.
    Private ReadOnly Namen As String() = {"Yeastaradresse", "YeastarPort", "APIUsername", "APIPassword", "YeastarResponsePort", "YeastarAnzahlKontakte", "CDRStatistikZieldateiname", "AUTOLOGON"}
    ''' <summary>
    ''' Holds each parameter's value from before the tests, keyed by name, so Aufraeumen can write
    ''' it back.
    ''' </summary>
    Private ReadOnly Vorher As New Dictionary(Of String, String)
    ''' <summary>
    ''' The port of the test telephone system. Anlage_eintragen and the address check use it.
    ''' </summary>
    Private Port As Integer

    <OneTimeSetUp>
    Public Sub Vorbereiten()
        Programm_starten()
        For Each Name In Namen
            ' Every parameter is read as STRING and later written back as STRING, so all names can
            ' share one loop in each direction.
            Vorher(Name) = CStr(FBGetProgrammParameter(Name, FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Next
        Port = Telefonanlage_starten()
    End Sub

    <OneTimeTearDown>
    Public Sub Aufraeumen()
        For Each Name In Namen
            FBSetProgrammParameter(Name, FBProgramParameterType.STRING, Vorher(Name), "APPPARAMETER", Nothing)
        Next
        ' The parameter hash, token and device info are reset so that later fixtures do not reuse
        ' state left by these tests. Statusbar_Eintragen then redraws the status bar from the
        ' restored values.
        FBHashProgrammParameter.Clear()
        YeastarToken = ""
        YeastarPBXInfo = Nothing
        Formulare.FrmHauptForm.Statusbar_Eintragen()
    End Sub

    ''' <summary>Konfiguration -> Einstellungen; liefert die eingebettete Seite, nachdem sie ihre Felder geladen hat.</summary>
    Private Function Seite_oeffnen() As FrmEinstYeastarAPI
        Formulare.FrmHauptForm.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        Assert.IsInstanceOf(Of FrmEinstYeastarAPI)(Einstform)
        ' A condition that is always False just waits out the timeout of 1, giving the page time
        ' to load its fields. The result is ignored.
        Warten(Function() False, 1)
        Return CType(Einstform, FrmEinstYeastarAPI)
    End Function

    Private Sub Schliessen()
        ' Closing through the menu is what saves the page's fields, and it also brings the main
        ' window back.
        CType(AnzeigeFormular, FrmEinstAllgemein).ToolStripMenuItemSchliessen.PerformClick()
    End Sub

    ''' <summary>Trägt wieder die Zugangsdaten des Stand-ins ein (gespeichert wird beim Schliessen).</summary>
    Private Sub Anlage_eintragen(Seite As FrmEinstYeastarAPI)
        ' Any test that changes the connection fields calls this before Schliessen, so the saved
        ' settings point at the test system again.
        Seite.TxtYeastaradresse.Text = "https://127.0.0.1"
        Seite.TxtYeastarPort.Text = Port.ToString
        Seite.TxtAPIUsername.Text = "api"
        Seite.TxtAPIPassword.Text = "api123"
    End Sub

    <Test>
    Public Sub Einstellungen_oeffnen_ueber_dem_Hauptfenster_und_Schliessen_zeigt_die_Anlage_in_der_Statusleiste()
        Dim Haupt = Formulare.FrmHauptForm
        YeastarPBXInfo = Nothing ' die Statusleiste fragt die Anlage dann selbst ab
        Seite_oeffnen()
        Assert.IsTrue(AnzeigeFormular.Visible AndAlso TypeOf AnzeigeFormular Is FrmEinstAllgemein)
        Assert.AreSame(AnzeigeFormular, Einstform.MdiParent)
        ' The settings window takes over the bounds of the main window, and the main window stays
        ' hidden until Schliessen.
        Assert.AreEqual(Haupt.Bounds, AnzeigeFormular.Bounds)
        Assert.IsFalse(Haupt.Visible)
        Schliessen()
        Assert.IsTrue(Haupt.Visible)
        Assert.IsFalse(FormIsLoaded("FrmEinstAllgemein"))
        ' The device name and both version numbers in this text are the ones the connection test
        ' lists line by line.
        Assert.AreEqual("  Yeastar Version: S20-Ersatz:36, 40.2.1.2", Haupt.Statusleiste_yeastarversion.Text)
    End Sub

    <Test>
    Public Sub Felder_bleiben_gespeichert_und_Kennwort_wird_verdeckt_und_gezeigt()
        Dim Seite = Seite_oeffnen()
        Seite.TxtYeastaradresse.Text = "https://127.0.0.2"
        Seite.TxtYeastarPort.Text = "4711"
        Seite.TxtAPIUsername.Text = "neu"
        Seite.TxtAPIPassword.Text = "geheim-neu"
        ' PasswordChar ChrW(0) means the text is shown in plain.
        Seite.CmdAPIPasswordView.PerformClick()
        Assert.AreEqual(ChrW(0), Seite.TxtAPIPassword.PasswordChar)
        Schliessen()
        Seite = Seite_oeffnen()
        CollectionAssert.AreEqual({"https://127.0.0.2", "4711", "neu", "geheim-neu"},
                                  {Seite.TxtYeastaradresse.Text, Seite.TxtYeastarPort.Text, Seite.TxtAPIUsername.Text, Seite.TxtAPIPassword.Text})
        ' After reopening, the password is masked again, whatever state it was in when the window
        ' was closed.
        Assert.AreEqual("*"c, Seite.TxtAPIPassword.PasswordChar)
        ' Das Kennwort steht auch dann geschützt in APPPARAMETER, wenn es beim Schliessen sichtbar war.
        Assert.AreNotEqual("geheim-neu", FBGetProgrammParameter("APIPassword", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Seite.CmdAPIPasswordView.PerformClick()
        Assert.AreEqual(ChrW(0), Seite.TxtAPIPassword.PasswordChar)
        Seite.CmdAPIPasswordView.PerformClick()
        Assert.AreEqual("*"c, Seite.TxtAPIPassword.PasswordChar)
        Anlage_eintragen(Seite)
        Schliessen()
    End Sub

    <Test>
    Public Sub Test_der_Verbindung_zeigt_Token_und_Geraet_gruen()
        Dim Seite = Seite_oeffnen()
        Seite.CmdYeastarAPITest.PerformClick()
        Dim Zeilen = Seite.TxtAPITestProtokoll.Lines
        CollectionAssert.AreEqual({"Gerätename: S20-Ersatz", "Firmwareversion: 36", "Hardwareversion: 40.2.1.2", "Seriennummer: 3631ERSATZ01"}, Zeilen.Take(4))
        CollectionAssert.Contains(Zeilen, "Der API Token konnte abgefragt werden: ")
        ' The token itself is written as a separate line after the success line.
        CollectionAssert.Contains(Zeilen, YeastarToken)
        Assert.AreEqual(Color.LightGreen, Seite.TxtAPITestProtokoll.BackColor)
        Schliessen()
    End Sub

    <Test>
    Public Sub Test_der_Verbindung_meldet_falsches_Kennwort_und_Adresse_ohne_https()
        Dim Seite = Seite_oeffnen()
        ' The first test logs in with the correct data, so the next one proves that a wrong
        ' password fails even while a token is held.
        Seite.CmdYeastarAPITest.PerformClick()
        ' Jeder Test meldet sich mit den eingegebenen Werten an, auch wenn noch ein Token gilt.
        Seite.TxtAPIPassword.Text = "falsch"
        Seite.CmdYeastarAPITest.PerformClick()
        StringAssert.Contains("Die Fehlernummer: 20003 bedeutet, dass der Benutzername oder das Kennwort falsch sind.", Seite.TxtAPITestProtokoll.Text)
        Assert.AreEqual(Color.LightPink, Seite.TxtAPITestProtokoll.BackColor)
        Seite.TxtAPIPassword.Text = "api123"
        Seite.CmdYeastarAPITest.PerformClick()
        Assert.AreEqual(Color.LightGreen, Seite.TxtAPITestProtokoll.BackColor)

        Seite.TxtYeastaradresse.Text = "127.0.0.1"
        Dim Hinweis = "Die Web-Adresse der Telefonanlage fängt nicht mit https:// an..."
        CollectionAssert.AreEqual({Hinweis}, Meldungen(Sub() Seite.CmdYeastarAPITest.PerformClick()))
        Assert.AreEqual(Hinweis, Seite.TxtAPITestProtokoll.Text)
        Assert.AreEqual(Color.LightPink, Seite.TxtAPITestProtokoll.BackColor)
        Anlage_eintragen(Seite)
        Schliessen()
    End Sub

    <Test>
    Public Sub CDR_Statistik_schreibt_CSV_und_oeffnet_den_Ordner_ohne_Anlage_wird_das_Feld_rosa()
        ' The process id in the folder name keeps concurrent test runs apart.
        Dim Ordner = Path.Combine(Path.GetTempPath(), "YeastarBP-Tests-CDR-" & Process.GetCurrentProcess.Id)
        Directory.CreateDirectory(Ordner)
        Dim Seite = Seite_oeffnen()
        Seite.TxtCDRStatistikZieldateiname.Text = Path.Combine(Ordner, "statistik.csv")
        Seite.CmdStatistik.PerformClick()
        ' Alle Gesprächsdaten des Stand-ins liegen bis heute.
        CollectionAssert.AreEqual(File.ReadAllLines(Path.Combine(Wurzel, "stubs", "YeastarStandIn", "cdr.csv")), File.ReadAllLines(Seite.TxtCDRStatistikZieldateiname.Text))
        Assert.AreEqual(Color.LightGreen, Seite.TxtCDRStatistikZieldateiname.BackColor)
        ' Geoeffnet() collects what was opened, each entry ending in vbLf, so EndsWith checks that
        ' the latest entry is the folder.
        Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith(Ordner & vbLf)), "Der Ordner wird nicht geöffnet: " & Geoeffnet())

        ' Ohne Telefonanlage: auf Port 1 antwortet nichts.
        FBSetProgrammParameter("YeastarPort", FBProgramParameterType.STRING, "1", "APPPARAMETER", Nothing)
        YeastarToken = ""
        Seite.CmdStatistik.PerformClick()
        Assert.AreEqual(Color.LightPink, Seite.TxtCDRStatistikZieldateiname.BackColor)
        Schliessen() ' speichert wieder den Port des Stand-ins aus dem Feld
        Directory.Delete(Ordner, True)
    End Sub

    <Test>
    Public Sub Weltkugel_oeffnet_Adresse_mit_Port_ohne_Port_kommt_ein_Hinweis()
        Dim Seite = Seite_oeffnen()
        Seite.CmdYeastarAdresse.PerformClick()
        ' The browser address is the address field, a colon and the port.
        Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith("https://127.0.0.1:" & Port & vbLf)), "Die Adresse wird nicht geöffnet: " & Geoeffnet())
        Seite.TxtYeastarPort.Text = ""
        CollectionAssert.AreEqual({"Kein Port eingegeben - bei klassischer HTTPS Verbindung geben Sie 443 ein - ansonsten ist der Standardwert: 8088"},
                                  Meldungen(Sub() Seite.CmdYeastarAdresse.PerformClick()))
        ' The port is typed back in before closing, because closing saves the field.
        Seite.TxtYeastarPort.Text = Port.ToString
        Schliessen()
    End Sub

    <Test>
    Public Sub Menue_Fragezeichen_oeffnet_Anleitung_und_Protokollordner_und_schaltet_maximale_Protokollierung()
        Seite_oeffnen()
        Dim Fenster = CType(AnzeigeFormular, FrmEinstAllgemein)
        ' Mit_Anleitung wraps the click of the help menu item.
        Mit_Anleitung(Sub() Fenster.ToolStripMenuItemHilfedateiAufrufen.PerformClick())
        Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith(Anleitung & vbLf)), "Geöffnet wurde: " & Geoeffnet())
        Fenster.ToolStripMenuItemProtokollordnerÖffnen.PerformClick()
        Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith(Path.Combine(CommonAppDataFolder, "Protokoll") & vbLf)), "Geöffnet wurde: " & Geoeffnet())
        Fenster.ToolStripMenuItemMaximaleProtokollierung.PerformClick()
        ' The menu item toggles the logging level between 10 and 0.
        Assert.AreEqual(10, Protokoll_Protokollierstufe)
        Fenster.ToolStripMenuItemMaximaleProtokollierung.PerformClick()
        Assert.AreEqual(0, Protokoll_Protokollierstufe)
        Schliessen()
    End Sub

End Class
