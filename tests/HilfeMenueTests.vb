Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Das Menü "?" – Info, Prüfung auf neue Version, ChangeLog, Anregungen per Mail,
''' Fernwartung, Hilfedatei, Protokoll- und Lizenzordner, Link der Statusleiste.
''' </summary>
<TestFixture>
Public Class HilfeMenueTests
    ' Kopie von stubs/Webserver (mit dem gebauten Fernwartungs-Stand-in), die der Web-Stand-in ausliefert
    Private ReadOnly Web As String = Path.Combine(Path.GetTempPath(), "YeastarBP-Tests-Web-" & Process.GetCurrentProcess.Id)
    ''' <summary>
    ''' Base URL of the web server started in OneTimeSetUp, built from the loopback address and the
    ''' port it was given.
    ''' </summary>
    Private WebAdresse As String

    ''' <summary>
    ''' Runs once per fixture. It copies the Dateien tree into a per-process temp folder, so tests
    ''' can overwrite the version file without touching the repository. It then adds the built
    ''' remote-maintenance executable and starts the web server on a free port.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub Vorbereiten()
        Programm_starten()
        Dim Quelle = Path.Combine(Wurzel, "stubs", "Webserver")
        For Each Datei In Directory.GetFiles(Path.Combine(Quelle, "Dateien"), "*", SearchOption.AllDirectories)
            ' Cutting Quelle.Length + 1 characters removes the source root and its separator. For
            ' example, Webserver/Dateien/V5/x.txt becomes Dateien/V5/x.txt under Web.
            Dim Ziel = Path.Combine(Web, Datei.Substring(Quelle.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(Ziel))
            File.Copy(Datei, Ziel, True)
        Next
        File.Copy(Path.Combine(Wurzel, "stubs", "Fernwartung", "bin", "Debug", "net48", "Fernwartung.exe"), Path.Combine(Web, "Dateien", "Fernwartung", "Fernwartung.exe"), True)
        WebAdresse = "https://127.0.0.1:" & Webserver_starten(Freier_Port())
    End Sub

    <OneTimeTearDown>
    Public Sub Aufraeumen()
        ' Deletes the whole temp tree, including version files changed by the tests.
        Directory.Delete(Web, True)
    End Sub

    ''' <summary>
    ''' Binding port 0 on loopback lets the operating system pick an unused port. The port is read
    ''' and then released so the caller can bind it.
    ''' </summary>
    Private Function Freier_Port() As Integer
        Dim Suche As New TcpListener(IPAddress.Loopback, 0)
        Suche.Start()
        ' Assigning to the function name sets the return value, so Stop still runs before the
        ' function returns.
        Freier_Port = CType(Suche.LocalEndpoint, IPEndPoint).Port
        Suche.Stop()
    End Function

    Private Function Verbindbar(Port As Integer) As Boolean
        Try
            ' The connection is closed as soon as it is made. A refused or failed connect raises
            ' SocketException and yields False.
            Using Client As New TcpClient("127.0.0.1", Port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ''' <summary>Der Web-Stand-in des Herstellers: stubs/YeastarStandIn mit dem Ordner Web.</summary>
    Private Function Webserver_starten(Port As Integer) As Integer
        Dim Programm = Path.Combine(Wurzel, "stubs", "YeastarStandIn", "bin", "Debug", "net48", "YeastarStandIn.exe")
        ' Starts the server executable under mono with the port, fixed positional arguments and
        ' the Web folder. Standard output is redirected so its first line can be read.
        Dim P = Process.Start(New ProcessStartInfo("mono", """" & Programm & """ " & Port & " - - 0 """" """ & Web & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        StandIns.Add(P)
        ' ReadLine blocks until the server prints its first line. Any line other than the ready
        ' message with this port fails setup.
        Assert.AreEqual("bereit https://127.0.0.1:" & Port, P.StandardOutput.ReadLine(), "Der Web-Stand-in startet nicht auf Port " & Port & ".")
        Return Port
    End Function

    ''' <summary>
    ''' Setzt Updatecheck wie die Menüpunkte, nur mit der Adresse des Web-Stand-ins (die Menüs nennen
    ''' fest updates.vendor.example), und zeigt FrmCheckforUpdates wie sie. Gezeigt: ob das Fenster erschien.
    ''' </summary>
    Private Function Updatefenster(Adresse As String, MitVersion As Boolean, Silent As Boolean, ByRef Ergebnis As DialogResult, ByRef Gezeigt As Boolean) As FrmCheckforUpdates
        With Updatecheck
            .CheckforBeta = False
            .CheckforFull = True
            .URL_PHP_BETA = ""
            ' Without a version, the PHP address is empty and CurrentFullVersion is 0. As the
            ' ChangeLog test shows, the window then leaves the version label empty and shows only
            ' the change list.
            .URL_PHP_FULL = If(MitVersion, Adresse & "/Dateien/V5/YeastarBP/YeastarBP.php", "")
            .ChangeURLPath = Adresse & "/Dateien/V5/YeastarBP/YeastarBPChange.txt"
            .CurrentFullVersion = If(MitVersion, InterneProgrammVersionNummerKurz, 0)
            .Silent = Silent
        End With
        Dim Checker As New FrmCheckforUpdates
        Dim Antwort As DialogResult
        ' ShowDialog blocks until the timer in Gezeigtes_Updatefenster closes the window. VB
        ' lambdas cannot use ByRef parameters, so the result goes through the local Antwort.
        Gezeigt = Gezeigtes_Updatefenster(Sub() Antwort = Checker.ShowDialog()) IsNot Nothing
        Ergebnis = Antwort
        Return Checker
    End Function

    ''' <summary>Führt Aktion aus; liefert das FrmCheckforUpdates, das dabei erschien (und geschlossen wurde), sonst Nothing.</summary>
    Private Function Gezeigtes_Updatefenster(Aktion As Action) As FrmCheckforUpdates
        Dim Sichtbar As FrmCheckforUpdates = Nothing
        ' A WinForms timer ticks through the message loop, and ShowDialog keeps that loop running.
        ' A tick every 100 ms can therefore find and close the window while Aktion is still
        ' blocked.
        Dim Uhr As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Uhr.Tick, Sub()
                                 ' Only a visible window counts. When no window becomes visible,
                                 ' as in silent mode, Sichtbar stays Nothing.
                                 Dim Fenster = Application.OpenForms.OfType(Of FrmCheckforUpdates).FirstOrDefault(Function(F) F.Visible)
                                 If Fenster Is Nothing Then Exit Sub
                                 Sichtbar = Fenster
                                 Fenster.cmdSchliessen.PerformClick()
                             End Sub
        Uhr.Start()
        Aktion()
        Uhr.Stop()
        Return Sichtbar
    End Function

    Private Sub Version_bereitstellen(Text As String)
        ' The file content is the answer the update check receives. For example, 1004 against
        ' installed 1003 is reported as a newer version.
        File.WriteAllText(Path.Combine(Web, "Dateien", "V5", "YeastarBP", "YeastarBP.php"), Text)
    End Sub

    Private ReadOnly Property Aenderungsliste As String
        Get
            ' First turns every CRLF into LF, then every LF into CRLF, so mixed endings compare
            ' equal to the text box. For example, "a\nb\r\n" becomes "a\nb\n" and then
            ' "a\r\nb\r\n".
            Return File.ReadAllText(Path.Combine(Web, "Dateien", "V5", "YeastarBP", "YeastarBPChange.txt")).Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        End Get
    End Property

    <Test>
    Public Sub Info_zeigt_Name_Version_Copyright_und_Lizenzstand()
        Formulare.FrmHauptForm.ToolStripMenuItemInfo.PerformClick()
        Dim Info = Formulare.FrmInfo
        Assert.IsTrue(Info.Visible)
        Assert.AreEqual("YeastarBP", Info.lblProgramm.Text)
        Assert.AreEqual(GetProgrammversion(True), Info.lblVersion.Text)
        StringAssert.StartsWith("Copyright", Info.lblCopyright.Text)
        ' Expected text when no license is present.
        Assert.AreEqual("Keine Lizenz gefunden", Info.lblLizenz.Text)
        Info.cmdSchliessen.PerformClick()
        Assert.IsFalse(FormIsLoaded("FrmInfo"))
    End Sub

    <Test>
    Public Sub Auf_neue_Version_pruefen_meldet_neuere_und_aktuelle_Version_mit_ChangeLog()
        Dim Ergebnis As DialogResult, Gezeigt As Boolean
        Version_bereitstellen("1004")
        Dim Fenster = Updatefenster(WebAdresse, True, False, Ergebnis, Gezeigt)
        Assert.IsTrue(Gezeigt)
        Assert.AreEqual("Eine neue Version ist verfügbar: 1004 (installiert: 1003)", Fenster.lblVersion.Text.Trim)
        Assert.AreEqual(Aenderungsliste, Fenster.txtChangeLog.Text)
        ' The trailing line feed is tolerated: 1003 followed by LF still counts as the current
        ' version.
        Version_bereitstellen("1003" & vbLf)
        Fenster = Updatefenster(WebAdresse, True, False, Ergebnis, Gezeigt)
        Assert.AreEqual("Sie verwenden die aktuelle Version (1003).", Fenster.lblVersion.Text.Trim)
    End Sub

    <Test>
    Public Sub Pruefung_beim_Start_bleibt_still_ausser_bei_neuer_Version()
        Dim Ergebnis As DialogResult, Gezeigt As Boolean
        Version_bereitstellen("1004")
        ' In silent mode no window appears; the result alone carries the outcome, Yes for a newer
        ' version and No for the current one.
        Updatefenster(WebAdresse, True, True, Ergebnis, Gezeigt)
        Assert.AreEqual(DialogResult.Yes, Ergebnis) ' FrmHauptForm zeigt das Fenster dann ohne Silent
        Assert.IsFalse(Gezeigt)
        Version_bereitstellen("1003")
        Updatefenster(WebAdresse, True, True, Ergebnis, Gezeigt)
        Assert.AreEqual(DialogResult.No, Ergebnis)
        Assert.IsFalse(Gezeigt)
    End Sub

    ''' <summary>
    ''' Nach der stillen Prüfung beim Start (aktuelle Version) zeigt der Menüpunkt sein Fenster
    ''' trotzdem. Der Menüpunkt fragt fest https://updates.vendor.example.
    ''' </summary>
    <Test>
    Public Sub Auf_neue_Version_pruefen_zeigt_nach_der_stillen_Startpruefung_das_Fenster()
        Herstellerserver()
        Dim Ergebnis As DialogResult, Gezeigt As Boolean
        Version_bereitstellen("1003")
        ' The silent start check runs first, then the menu item must still show its window.
        Updatefenster(WebAdresse, True, True, Ergebnis, Gezeigt)
        Dim Fenster = Gezeigtes_Updatefenster(Sub() Formulare.FrmHauptForm.ToolStripMenuItemAufNeueVersionPrüfen.PerformClick())
        Assert.IsNotNull(Fenster, "Das Fenster der Prüfung erscheint nicht.")
        StringAssert.Contains("1003", Fenster.lblVersion.Text) ' aktuelle oder neuere Version, je nach Server
    End Sub

    <Test>
    Public Sub ChangeLog_zeigt_nur_die_Aenderungsliste()
        Dim Ergebnis As DialogResult, Gezeigt As Boolean
        Dim Fenster = Updatefenster(WebAdresse, False, False, Ergebnis, Gezeigt)
        Assert.IsTrue(Gezeigt)
        Assert.AreEqual("", Fenster.lblVersion.Text)
        Assert.AreEqual(Aenderungsliste, Fenster.txtChangeLog.Text)
    End Sub

    <Test>
    Public Sub Updateserver_nicht_erreichbar_oder_falsche_Antwort_steht_im_Fenster()
        Dim Ergebnis As DialogResult, Gezeigt As Boolean
        ' Nothing listens on port 1 on loopback, so the connection fails. The message appears in
        ' both the label and the change-list box.
        Dim Fenster = Updatefenster("https://127.0.0.1:1", True, False, Ergebnis, Gezeigt)
        StringAssert.StartsWith("Der Server 127.0.0.1 kann nicht erreicht werden", Fenster.lblVersion.Text)
        StringAssert.StartsWith("Der Server 127.0.0.1 kann nicht erreicht werden", Fenster.txtChangeLog.Text)
        Fenster = Updatefenster("https://127.0.0.1:1", False, False, Ergebnis, Gezeigt)
        StringAssert.StartsWith("Der Server 127.0.0.1 kann nicht erreicht werden", Fenster.txtChangeLog.Text)
        ' Silently, an unreachable server gives No and shows no window.
        Updatefenster("https://127.0.0.1:1", True, True, Ergebnis, Gezeigt)
        Assert.AreEqual(DialogResult.No, Ergebnis)
        Assert.IsFalse(Gezeigt)
        ' A reply that is not a version number is quoted in the label.
        Version_bereitstellen("<html>Fehler</html>")
        Fenster = Updatefenster(WebAdresse, True, False, Ergebnis, Gezeigt)
        Assert.AreEqual("Unbekannte Antwort des Updateservers: <html>Fehler</html>", Fenster.lblVersion.Text.Trim)
        ' Leaves a plain newer version number in the file.
        Version_bereitstellen("1004")
    End Sub

    <Test>
    Public Sub Anregung_kommt_als_Mail_an_ohne_Mailserver_kommt_ein_Hinweis()
        Dim Haupt = Formulare.FrmHauptForm
        ' smtp-sink listens on a free port and writes each received mail as its own file in
        ' Ordner. chmod 777 lets the sink, running as nobody, write there.
        Dim Port = Freier_Port()
        Dim Ordner = Path.Combine(Path.GetTempPath(), "YeastarBP-Tests-Mail-" & Process.GetCurrentProcess.Id)
        Directory.CreateDirectory(Ordner)
        Process.Start("chmod", "777 """ & Ordner & """").WaitForExit()
        Dim Sink = Process.Start(New ProcessStartInfo("/usr/sbin/smtp-sink", "-u nobody -d """ & Ordner & "/%M"" 127.0.0.1:" & Port & " 10") With {.UseShellExecute = False})
        ' The old server and port are saved here and restored in Finally.
        Dim Vorher = {"SMTPServer", "SMTPPort"}.Select(Function(N) CStr(FBGetProgrammParameter(N, FBProgramParameterType.STRING, "APPPARAMETER", Nothing))).ToArray
        Try
            ' Waits until the sink accepts connections before the program tries to send.
            Assert.IsTrue(Warten(Function() Verbindbar(Port)), "smtp-sink startet nicht.")
            FBSetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, "127.0.0.1", "APPPARAMETER", Nothing)
            FBSetProgrammParameter("SMTPPort", FBProgramParameterType.STRING, Port.ToString, "APPPARAMETER", Nothing)
            Haupt.ToolStripMenuItemAnregungenProblemeMelden.PerformClick()
            Dim Fenster = Formulare.FrmFeedback
            Assert.IsTrue(Fenster.Visible)
            Fenster.txtNachricht.Text = "Bitte auch Faxnummern übertragen." & vbCrLf & "Grüße"
            Fenster.cmdSenden.PerformClick()
            Assert.AreEqual("Die Nachricht wurde an info@vendor.example gesendet.", Fenster.lblStatus.Text)
            Dim Mails = Directory.GetFiles(Ordner)
            Assert.AreEqual(1, Mails.Length)
            ' Splits the raw mail at blank lines: Teile(0) holds the headers and Teile(1) the
            ' body. The body is line-wrapped base64 of UTF-8 text, hence the whitespace removal.
            ' Umlauts and the line break survive the round trip.
            Dim Teile = Regex.Split(File.ReadAllText(Mails(0)), "\r?\n\r?\n")
            StringAssert.Contains("Subject: Anregungen / Probleme: YeastarBP", Teile(0))
            Assert.AreEqual(Fenster.txtNachricht.Text, Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(Teile(1), "\s", ""))))

            ' With an empty server, sending only sets a status message, and no second mail file
            ' appears.
            FBSetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
            Haupt.ToolStripMenuItemAnregungenProblemeMelden.PerformClick()
            Fenster.cmdSenden.PerformClick()
            Assert.AreEqual("Kein Mailserver eingetragen (APPPARAMETER SMTPServer) - die Nachricht kann nicht gesendet werden.", Fenster.lblStatus.Text)
            Assert.AreEqual(1, Directory.GetFiles(Ordner).Length)
        Finally
            ' Closes the window, restores both parameters, stops the sink and deletes its folder,
            ' even when an assertion failed.
            Formulare.FrmFeedback.Close()
            FBSetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, Vorher(0), "APPPARAMETER", Nothing)
            FBSetProgrammParameter("SMTPPort", FBProgramParameterType.STRING, Vorher(1), "APPPARAMETER", Nothing)
            Sink.Kill()
            Directory.Delete(Ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Die Menüs laden fest von https://updates.vendor.example (Port 443): der Name muss auf
    ''' 127.0.0.1 zeigen (/etc/hosts wie tools/start.sh und .ci/run). Dort startet der Web-Stand-in;
    ''' läuft schon einer (tools/start.sh), liefert dieser.
    ''' </summary>
    Private Sub Herstellerserver()
        ' Fails early when the name does not resolve to loopback, before any request is made.
        Assert.Contains(IPAddress.Loopback, Dns.GetHostAddresses("updates.vendor.example"), "updates.vendor.example zeigt nicht auf 127.0.0.1 (/etc/hosts).")
        If Verbindbar(443) Then
            TestContext.Progress.WriteLine("Port 443 ist belegt: es liefert der schon laufende Web-Stand-in.")
        Else
            Webserver_starten(443)
        End If
    End Sub

    <Test>
    Public Sub Fernwartung_wird_geladen_und_ihr_Fenster_erscheint()
        Herstellerserver()
        ' The location the program downloads the remote-maintenance executable to.
        Dim Datei = Path.Combine(CommonAppDataFolder, "Fernwartung", "Fernwartung.exe")
        ' Lists the IDs of processes whose /proc/<pid>/cmdline contains Datei. Entries that are
        ' not processes or vanish while being read throw and count as no match.
        Dim Prozesse = Function() Directory.GetDirectories("/proc").Where(Function(Ordner)
                                                                             Try
                                                                                 Return File.ReadAllText(Ordner & "/cmdline").Contains(Datei)
                                                                             Catch ex As Exception
                                                                                 Return False
                                                                             End Try
                                                                         End Function).Select(Function(Ordner) CInt(Path.GetFileName(Ordner))).ToList
        ' Snapshot taken before the start, so Finally kills only the processes started by this
        ' test.
        Dim Fremde = Prozesse()
        ' Deleting the file forces a fresh download from the web server.
        File.Delete(Datei)
        Formulare.FrmHauptForm.ToolStripMenuItemFernwartungStarten.PerformClick()
        ' The progress window must be gone after the click; Meldung is added to the failure text.
        Assert.IsFalse(FormIsLoaded("FrmDownload"), "Das Fortschrittsfenster bleibt offen: " & Meldung)
        Assert.IsTrue(File.Exists(Datei))
        ' xdotool searches window titles with an anchored pattern. Any output means a matching
        ' window exists. The wait allows 30 instead of the default.
        Dim Fenstersuche = Function() Process.Start(New ProcessStartInfo("xdotool", "search --name ""^Fernwartung \(Stand-in\)$""") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd.Trim <> ""
        Try
            Assert.IsTrue(Warten(Fenstersuche, 30), "Das Fenster der Fernwartung erscheint nicht.")
        Finally
            For Each Nummer In Prozesse().Except(Fremde) ' nur den eben gestarteten Stand-in beenden
                Process.GetProcessById(Nummer).Kill()
            Next
        End Try
    End Sub

    <Test>
    Public Sub Hilfedatei_Ordner_und_Link_der_Statusleiste_erreichen_xdg_open()
        Dim Haupt = Formulare.FrmHauptForm
        ' Without the manual file, the menu reports it missing instead of opening anything.
        CollectionAssert.AreEqual({"Die Datei: " & Anleitung & " wurde nicht gefunden."}, Meldungen(Sub() Haupt.ToolStripMenuItemHilfedateiAufrufen.PerformClick()))
        ' Runs the action, then waits until the record from Geoeffnet ends with the target
        ' followed by a line feed.
        Dim Oeffnet = Sub(Aktion As Action, Ziel As String)
                          Aktion()
                          Assert.IsTrue(Warten(Function() Geoeffnet().EndsWith(Ziel & vbLf)), "Nicht geöffnet: " & Ziel)
                      End Sub
        ' Using disposes the sync window once both menu items have been tried.
        Using Abgleich As New FrmAbgleich
            Mit_Anleitung(Sub()
                              Oeffnet(Sub() Haupt.ToolStripMenuItemHilfedateiAufrufen.PerformClick(), Anleitung)
                              ' The record accumulates. After the main window's call and this one,
                              ' it ends with Anleitung twice.
                              Oeffnet(Sub() Abgleich.ToolStripMenuItemHilfedateiAufrufen.PerformClick(), Anleitung & vbLf & Anleitung)
                          End Sub)
        End Using
        Oeffnet(Sub() Haupt.ToolStripMenuItemProtokollordnerÖffnen.PerformClick(), Path.Combine(CommonAppDataFolder, "Protokoll"))
        Oeffnet(Sub() Haupt.ToolStripMenuItemLizenzordnerÖffnen.PerformClick(), Path.Combine(CommonAppDataFolder, "Lizenz"))

        ' Der Link zeigt die gespeicherte Adresse der Telefonanlage (Statusbar_Eintragen beim Start und nach den Einstellungen).
        Dim Adresse = CStr(FBGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        ' Sets a new address and refreshes the status bar, so the link picks it up. The old value
        ' is written back and refreshed below.
        FBSetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING, "https://192.0.2.10", "APPPARAMETER", Nothing)
        Haupt.Statusbar_Eintragen()
        Oeffnet(Sub() Haupt.Statusleiste_Yeastarlink.PerformClick(), "https://192.0.2.10")
        FBSetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING, Adresse, "APPPARAMETER", Nothing)
        Haupt.Statusbar_Eintragen()
    End Sub

End Class
