Imports System.Reflection
Imports System.Threading

<Assembly: Apartment(ApartmentState.STA)>

''' <summary>
''' Vor allen Tests: eine eigene, neue Datenbank (Mono liest die .config des Testprojekts nicht
''' für My.Settings, daher wird der Wert hier im Speicher gesetzt).
''' </summary>
<SetUpFixture>
Public Class Testumgebung
    Public Shared ReadOnly Testdatenbank As String = If(Environment.GetEnvironmentVariable("YEASTARBP_TESTDB"), "/tmp/YeastarBP-Tests.fdb")

    <OneTimeSetUp>
    Public Sub Vorbereiten()
        File.Delete(Testdatenbank)
        Global.YeastarBP.My.MySettings.Default("FBDatenbank") = Testdatenbank
        ' Was das Programm im Browser, Dateimanager oder PDF-Programm öffnet, schreibt der
        ' xdg-open-Stand-in in diese Datei.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Wurzel, "tools", "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", XdgOpenLog)
    End Sub

    <OneTimeTearDown>
    Public Sub Aufraeumen()
        For Each P As Process In StandIns
            If Not P.HasExited Then P.Kill()
        Next
    End Sub
End Class

''' <summary>
''' Gemeinsame Hilfen der Tests: der Programmstart wie im echten Lauf (Splash, Login,
''' Hauptfenster) und das Beantworten der Meldungsfenster, die das Programm zeigt.
''' </summary>
Friend Module Hilfen

    Public ReadOnly Property Formulare As Global.YeastarBP.My.MyProject.MyForms
        Get
            Return Global.YeastarBP.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Lässt die Nachrichtenschleife laufen, bis Bedingung gilt (oder die Zeit um ist).
    ''' </summary>
    Public Function Warten(Bedingung As Func(Of Boolean), Optional Sekunden As Integer = 20) As Boolean
        Dim Ende As Date = Now.AddSeconds(Sekunden)
        While Now < Ende
            Application.DoEvents()
            If Bedingung() Then Return True
            Thread.Sleep(20)
        End While
        Return Bedingung()
    End Function

    ''' <summary>
    ''' Führt Aktion aus und beantwortet jedes Meldungsfenster, das dabei erscheint, der Reihe nach
    ''' mit Antworten (danach mit OK). Liefert die Texte der Meldungen.
    ''' </summary>
    Public Function Meldungen(Aktion As Action, ParamArray Antworten As DialogResult()) As List(Of String)
        Dim Texte As New List(Of String)
        Dim Uhr As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Uhr.Tick,
            Sub()
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList
                    If F.GetType.Name <> "MessageBoxForm" OrElse Not F.Visible Then Continue For
                    Texte.Add(CStr(F.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)))
                    Dim Antwort As DialogResult = If(Texte.Count <= Antworten.Length, Antworten(Texte.Count - 1), DialogResult.OK)
                    Dim Knöpfe = CType(F.GetType.GetField("buttons", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F), Button())
                    ' Monos Meldungsfenster setzt DialogResult der Knöpfe nicht verlässlich: der Text zählt.
                    Dim Knopf = Knöpfe.FirstOrDefault(Function(K) K IsNot Nothing AndAlso K.Text.Replace("&", "") = Antwort.ToString)
                    If Knopf Is Nothing Then Knopf = Knöpfe.First(Function(K) K IsNot Nothing)
                    Knopf.PerformClick()
                Next
            End Sub
        Uhr.Start()
        Try
            Aktion()
            Warten(Function() False, 0)
        Finally
            Uhr.Stop()
        End Try
        Return Texte
    End Function

    ''' <summary>
    ''' Führt Aktion aus; den ersten modalen Dialog (kein Meldungsfenster), den sie zeigt, füllt es
    ''' aus: Eingabe in sein Textfeld, dann sein AcceptButton (OK). Liefert den Text, der vorher im
    ''' Textfeld stand (Nothing, wenn kein Dialog erschien).
    ''' </summary>
    Public Function Dialog_ausfuellen(Aktion As Action, Eingabe As String) As String
        Dim Vorher As String = Nothing
        Dim Uhr As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Uhr.Tick,
            Sub()
                Dim F As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(D) D.Modal AndAlso D.Visible AndAlso D.GetType.Name <> "MessageBoxForm")
                If F Is Nothing Then Exit Sub
                Uhr.Stop()
                Dim Feld As TextBox = F.Controls.OfType(Of TextBox).First
                Vorher = Feld.Text
                Feld.Text = Eingabe
                F.AcceptButton.PerformClick()
            End Sub
        Uhr.Start()
        Try
            Aktion()
        Finally
            Uhr.Stop()
        End Try
        Return Vorher
    End Function

    ''' <summary>
    ''' Startet das Programm wie My.Application: Splash, nach dessen Timer der Login, der die
    ''' Datenbank öffnet; "Anmelden" öffnet das Hauptfenster. Nur einmal je Testlauf.
    ''' </summary>
    Public ReadOnly Property Wurzel As String
        Get
            Return Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", ".."))
        End Get
    End Property

    Public ReadOnly XdgOpenLog As String = Path.Combine(Path.GetTempPath(), "YeastarBP-Tests-xdg-open-" & Process.GetCurrentProcess.Id & ".log")
    Public ReadOnly StandIns As New List(Of Process)

    ''' <summary>
    ''' Startet den Stand-in der Telefonanlage (API-Benutzer "api", Kennwort "api123") auf einem
    ''' freien Port und trägt Adresse, Port, Benutzer und Kennwort in APPPARAMETER ein.
    ''' </summary>
    Public Function Telefonanlage_starten(Optional Kontaktgrenze As Integer = 1000) As Integer
        Dim Suche As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Suche.Start()
        Dim Port As Integer = CType(Suche.LocalEndpoint, Net.IPEndPoint).Port
        Suche.Stop()
        Dim Programm As String = Path.Combine(Wurzel, "stubs", "YeastarStandIn", "bin", "Debug", "net48", "YeastarStandIn.exe")
        Dim P As Process = Process.Start(New ProcessStartInfo("mono", """" & Programm & """ " & Port & " api api123 " & Kontaktgrenze) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        StandIns.Add(P)
        Assert.IsTrue(P.StandardOutput.ReadLine().StartsWith("bereit"), "Der Stand-in der Telefonanlage startet nicht.")
        FBSetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING, "https://127.0.0.1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("YeastarPort", FBProgramParameterType.STRING, Port.ToString, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("APIUsername", FBProgramParameterType.STRING, "api", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("APIPassword", FBProgramParameterType.PASSWORD, "api123", "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        YeastarToken = ""
        Return Port
    End Function

    ''' <summary>
    ''' Was der xdg-open-Stand-in seit dem Start der Tests öffnen sollte.
    ''' </summary>
    Public Function Geoeffnet() As String
        Return If(File.Exists(XdgOpenLog), File.ReadAllText(XdgOpenLog), "")
    End Function

    ''' <summary>
    ''' Die Menüs öffnen die Anleitung in Application.StartupPath, im Testlauf dem Ordner des
    ''' Testrunners: Mit_Anleitung legt die vom Build kopierte Anleitung für Aktion dorthin.
    ''' </summary>
    Public ReadOnly Anleitung As String = Path.Combine(Application.StartupPath, "YeastarBP Anleitung.pdf")

    Public Sub Mit_Anleitung(Aktion As Action)
        File.Copy(Path.Combine(TestContext.CurrentContext.TestDirectory, "YeastarBP Anleitung.pdf"), Anleitung, True)
        Try
            Aktion()
        Finally
            File.Delete(Anleitung)
        End Try
    End Sub

    ''' <summary>Der Satz einer büro+ Tabelle über einen eigenen Satzzeiger (zeigt gebuchte Änderungen).</summary>
    Public Function BP_Satz(Tabelle As String, Index As String, Feld As String, Wert As String) As BpNT.AutoDataSet
        Dim DS = BPapp.DataSetInfos.Item(Tabelle).CreateDataSet
        DS.Indices.Item(Index).Select()
        DS.SetKey()
        DS.Fields.Item(Feld).AsString = Wert
        Assert.IsTrue(DS.GotoKey, Tabelle & ": " & Wert & " fehlt.")
        Return DS
    End Function

    Public Sub Programm_starten()
        If Formulare.FrmHauptForm.Visible Then Exit Sub
        Assert.IsFalse(Formulare.FrmSplashScreen.Visible, "Ein früherer Start ist nicht durchgelaufen.")
        Formulare.FrmSplashScreen.Show()
        Assert.IsTrue(Warten(Function() Formulare.FrmLogin.Visible), "Das Anmeldefenster erscheint nicht.")
        ' Anmeldung am Beispielmandanten des büro+ Stand-ins (stubs/BpNT/Mandant.xml)
        Formulare.FrmLogin.TxtBenutzer.Text = "Admin"
        Formulare.FrmLogin.TxtKennwort.Text = "Muster123"
        Formulare.FrmLogin.TxtMandant.Text = "Musterfirma"
        Formulare.FrmLogin.CmdAnmelden.PerformClick()
        Assert.IsTrue(Warten(Function() Formulare.FrmHauptForm.Visible AndAlso Not Formulare.FrmLogin.Visible), "Das Hauptfenster erscheint nicht.")
    End Sub

End Module
