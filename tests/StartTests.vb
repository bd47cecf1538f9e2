Imports System.Threading

''' <summary>
''' Start über Splash und Login ins Hauptfenster, Datenbank-Update, Statusleiste,
''' AutoLogon-Schalter, Lizenzsperre des Abgleichs. Läuft als erste Klasse: ihr Start ist der erste des
''' Testlaufs, noch ohne eingerichtete Telefonanlage.
''' </summary>
<TestFixture, Order(1)>
Public Class StartTests

    ''' <summary>
    ''' The fixture runs first and the test database file was deleted in Testumgebung.Vorbereiten,
    ''' so this first Programm_starten meets no database and the start creates it; later calls
    ''' return at once because the main window is already visible.
    ''' </summary>
    <Test>
    Public Sub Start_legt_Datenbank_an_und_zeigt_Hauptfenster_mit_Statusleiste()
        Programm_starten()
        Dim Haupt = Formulare.FrmHauptForm
        Assert.AreEqual("Yeastar büro+", Haupt.Text)
        Assert.AreEqual(GetProgrammversion(False), Haupt.LblStatusleiste_Programmversion.Text)
        Assert.AreEqual("Keine Lizenz gefunden", Haupt.lblToolStripStatusLizenzende.Text)
        ' No PBX is configured yet, so the status bar shows no real PBX version.
        StringAssert.Contains("???", Haupt.Statusleiste_yeastarversion.Text)
        ' Ohne gespeicherte Größe mindestens die MinimumSize des Designers, wie unter Windows.
        Assert.That(Haupt.Size.Width >= 1100 AndAlso Haupt.Size.Height >= 800, "Hauptfenster zu klein: " & Haupt.Size.ToString)
        ' Das Update beim Start hebt die neue Datenbank auf Version 2 und ergänzt N_KONTAKTE.
        Assert.AreEqual(2, CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
        Assert.IsTrue(FBExistsField("N_KONTAKTE", "STDKZ", Nothing, True))
        Assert.IsTrue(FBExistsField("N_KONTAKTE", "SORT", Nothing, True))
        ' Warten polls for up to 20 seconds so that a timer tick can write the time; if the minute
        ' changes between tick and compare, the next poll catches the match.
        Assert.IsTrue(Warten(Function() Haupt.ToolStripStatusLabelUhrzeit.Text = Format(Now, "HH:mm")), "Die Uhr läuft nicht.")
    End Sub

    ''' <summary>
    ''' Das echte Programm (eigener Prozess, dieselbe Testdatenbank): Fenster verschieben und in
    ''' der Größe ändern, "Beenden" wählen; der nächste Start stellt Größe und Ort wieder her.
    ''' </summary>
    <Test>
    Public Sub Beenden_speichert_Fenstergroesse_und_naechster_Start_stellt_sie_her()
        ' Im_eigenen_Prozess forces AUTOLOGON to True, so the separate process opens its main
        ' window without the login form.
        Im_eigenen_Prozess(
            Sub(Ordner)
                ' Value is the xdotool id of the first visible window whose title matches.
                Dim Fenster As String = Programm_im_eigenen_Prozess(Ordner, "").Value
                Xdotool("windowsize " & Fenster & " 1200 900")
                Xdotool("windowmove " & Fenster & " 60 50")
                ' xdotool returns before the window manager applies the move, so the position is
                ' polled for up to 10 seconds.
                Assert.IsTrue(Warten(Function() Xdotool("getwindowgeometry " & Fenster).Contains("Position: 60,50"), 10))
                ' The pause lets the program receive the resize and move before it is closed, so
                ' the geometry it saves on exit is 1200x900 at 60,50.
                Thread.Sleep(1000)
                Xdotool("mousemove --window " & Fenster & " 20 14 click 1") ' Menü "Beenden"
                ' Closing counts as done once the title search finds no visible window, which
                ' makes xdotool print nothing.
                Assert.IsTrue(Warten(Function() Xdotool("search --onlyvisible --name ""^Yeastar b.+ro\+$""") = "", 30), "Beenden schließt das Programm nicht.")
                ' The second start uses the same folder and database, so it must read back the
                ' geometry the first run saved.
                Fenster = Programm_im_eigenen_Prozess(Ordner, "").Value
                Dim Geometrie As String = ""
                ' The result of Warten is ignored; the asserts below fail with the last geometry
                ' text read.
                Warten(Function()
                           Geometrie = Xdotool("getwindowgeometry " & Fenster)
                           Return Geometrie.Contains("Position: 60,50") AndAlso Geometrie.Contains("Geometry: 1200x900")
                       End Function, 10)
                StringAssert.Contains("Position: 60,50", Geometrie)
                StringAssert.Contains("Geometry: 1200x900", Geometrie)
                ' The second instance is closed the same way, without waiting for it to end.
                Xdotool("mousemove --window " & Fenster & " 20 14 click 1")
            End Sub)
    End Sub

    ''' <summary>
    ''' Mit /auto startet das Hauptfenster den Abgleich, der ohne Lizenz an der Sperre endet: kein
    ''' Einlesen, kein Programmende.
    ''' </summary>
    <Test>
    Public Sub Start_mit_auto_ohne_Lizenz_gleicht_nicht_ab()
        Im_eigenen_Prozess(
            Sub(Ordner)
                ' An unchanged BPLTZDATUM after the run shows that nothing was read in.
                Dim Vorher As Object = FBGetProgrammParameter("BPLTZDATUM", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                Dim Lauf = Programm_im_eigenen_Prozess(Ordner, "/auto")
                Thread.Sleep(5000)
                ' After 5 seconds the process must still run, because the licence lock neither
                ' reads data nor ends the program.
                Assert.IsFalse(Lauf.Key.HasExited, "Das Programm hat sich beendet.")
                Assert.AreEqual(Vorher, FBGetProgrammParameter("BPLTZDATUM", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
                Lauf.Key.Kill()
            End Sub)
    End Sub

    ''' <summary>
    ''' Das echte Programm in einem eigenen Prozess auf derselben Testdatenbank, mit AutoLogon.
    ''' </summary>
    Private Sub Im_eigenen_Prozess(Ablauf As Action(Of String))
        ' The test process must be started first, because the shared database must exist and its
        ' main window is hidden below.
        Programm_starten()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "YeastarBP-Prozesstest")
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Wurzel, "src", "bin", "Debug", "net48"), Ordner, True)
        Dim Konfiguration As String = Path.Combine(Ordner, "YeastarBP.exe.config")
        ' The copied config gets the test database path, so both processes work on the same file.
        File.WriteAllText(Konfiguration, File.ReadAllText(Konfiguration).Replace("/var/lib/firebird/3.0/data/YeastarBP.fdb", Testumgebung.Testdatenbank))
        ' The stored AUTOLOGON value is kept and written back in Finally, so later tests see the
        ' original setting.
        Dim AutoLogon As Boolean = CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' Das eigene Hauptfenster des Testlaufs trägt denselben Titel; es wird solange versteckt.
        Formulare.FrmHauptForm.Visible = False
        Try
            Ablauf(Ordner)
        Finally
            Formulare.FrmHauptForm.Visible = True
            FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, AutoLogon, "APPPARAMETER", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the started process with the id of its main window; waits up to 60 seconds for the
    ''' window.
    ''' </summary>
    Private Function Programm_im_eigenen_Prozess(Ordner As String, Argumente As String) As KeyValuePair(Of Process, String)
        Dim P As Process = Process.Start(New ProcessStartInfo("mono", "YeastarBP.exe " & Argumente) With {.WorkingDirectory = Ordner, .UseShellExecute = False})
        Dim Fenster As String = ""
        Assert.IsTrue(Warten(Function()
                                 Fenster = Xdotool("search --onlyvisible --name ""^Yeastar b.+ro\+$""")
                                 Return Fenster <> ""
                             End Function, 60), "Das Hauptfenster des Programms erscheint nicht.")
        ' The extra pause gives the window time to be ready for xdotool input.
        Thread.Sleep(1500)
        ' xdotool prints one id per line; only the first is used.
        Return New KeyValuePair(Of Process, String)(P, Fenster.Split(ChrW(10))(0))
    End Function

    Private Function Xdotool(Argumente As String) As String
        Dim P As Process = Process.Start(New ProcessStartInfo("xdotool", Argumente) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' The output is read to the end before WaitForExit, so a full pipe cannot block the child.
        Dim Ausgabe As String = P.StandardOutput.ReadToEnd
        P.WaitForExit()
        Return Ausgabe.Trim
    End Function

    <Test>
    Public Sub AutoLogon_schaltet_und_bleibt_gespeichert()
        Programm_starten()
        Dim Menue = Formulare.FrmHauptForm.ToolStripMenuItemAutoLogonEinAusschalten
        Dim Vorher As Boolean = Menue.Checked
        Menue.PerformClick()
        Assert.AreEqual(Not Vorher, Menue.Checked)
        ' Clearing the cache forces the next read from the database, which proves the click stored
        ' the value.
        FBHashProgrammParameter.Clear()
        Assert.AreEqual(Not Vorher, CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
        ' The second click restores the original setting for later tests.
        Menue.PerformClick()
        Assert.AreEqual(Vorher, CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
    End Sub

    <Test>
    Public Sub Abgleichen_ohne_Lizenz_ist_gesperrt()
        Programm_starten()
        ' Meldungen answers the lock message with OK and returns its text.
        Dim Texte = Meldungen(Sub() Formulare.FrmHauptForm.ToolStripMenuItemAbgleichen.PerformClick())
        CollectionAssert.AreEqual({"Keine gültige Lizenzdatei gefunden - dieser Programmbereich ist gesperrt."}, Texte)
        ' The lock stops the sync before its form is loaded.
        Assert.IsFalse(FormIsLoaded("FrmAbgleich"))
    End Sub

End Class
