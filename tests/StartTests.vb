''' <summary>
''' Job 1 und 4: Start über Splash und Login ins Hauptfenster, Datenbank-Update, Statusleiste,
''' AutoLogon-Schalter, Lizenzsperre des Abgleichs.
''' </summary>
<TestFixture>
Public Class StartTests

    <Test>
    Public Sub Start_legt_Datenbank_an_und_zeigt_Hauptfenster_mit_Statusleiste()
        Programm_starten()
        Dim Haupt = Formulare.FrmHauptForm
        Assert.AreEqual("Yeastar büro+", Haupt.Text)
        Assert.AreEqual(GetProgrammversion(False), Haupt.LblStatusleiste_Programmversion.Text)
        Assert.AreEqual("Keine Lizenz gefunden", Haupt.lblToolStripStatusLizenzende.Text)
        StringAssert.Contains("???", Haupt.Statusleiste_yeastarversion.Text)
        ' Das Update beim Start hebt die neue Datenbank auf Version 2 und ergänzt N_KONTAKTE.
        Assert.AreEqual(2, CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
        Assert.IsTrue(FBExistsField("N_KONTAKTE", "STDKZ", Nothing, True))
        Assert.IsTrue(FBExistsField("N_KONTAKTE", "SORT", Nothing, True))
        Assert.IsTrue(Warten(Function() Haupt.ToolStripStatusLabelUhrzeit.Text = Format(Now, "HH:mm")), "Die Uhr läuft nicht.")
    End Sub

    <Test>
    Public Sub AutoLogon_schaltet_und_bleibt_gespeichert()
        Programm_starten()
        Dim Menue = Formulare.FrmHauptForm.ToolStripMenuItemAutoLogonEinAusschalten
        Dim Vorher As Boolean = Menue.Checked
        Menue.PerformClick()
        Assert.AreEqual(Not Vorher, Menue.Checked)
        FBHashProgrammParameter.Clear()
        Assert.AreEqual(Not Vorher, CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
        Menue.PerformClick()
        Assert.AreEqual(Vorher, CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
    End Sub

    <Test>
    Public Sub Abgleichen_ohne_Lizenz_ist_gesperrt()
        Programm_starten()
        Dim Texte = Meldungen(Sub() Formulare.FrmHauptForm.ToolStripMenuItemAbgleichen.PerformClick())
        CollectionAssert.AreEqual({"Keine gültige Lizenzdatei gefunden - dieser Programmbereich ist gesperrt."}, Texte)
        Assert.IsFalse(FormIsLoaded("FrmAbgleich"))
    End Sub

End Class
