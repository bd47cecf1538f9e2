Imports System.Reflection
Imports System.Threading

<Assembly: Apartment(ApartmentState.STA)>

''' <summary>
''' Vor allen Tests: eine eigene, neue Datenbank (Mono liest die .config des Testprojekts nicht
''' für My.Settings, daher wird der Wert hier im Speicher gesetzt).
''' </summary>
<SetUpFixture>
Public Class Testumgebung
    Public Const Testdatenbank As String = "/tmp/YeastarBP-Tests.fdb"

    <OneTimeSetUp>
    Public Sub Vorbereiten()
        File.Delete(Testdatenbank)
        Global.YeastarBP.My.MySettings.Default("FBDatenbank") = Testdatenbank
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
                    Dim Knopf = Knöpfe.FirstOrDefault(Function(K) K IsNot Nothing AndAlso K.DialogResult = Antwort)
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
    ''' Startet das Programm wie My.Application: Splash, nach dessen Timer der Login, der die
    ''' Datenbank öffnet; "Anmelden" öffnet das Hauptfenster. Nur einmal je Testlauf.
    ''' </summary>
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
