''' <summary>
''' Anmeldefenster: öffnet und aktualisiert die Datenbank, liest die Lizenz und meldet an büro+
''' an. Danach öffnet es das Hauptfenster (dessen Shown dieses Fenster versteckt).
''' </summary>
Public Class FrmLogin

    Private Sub FrmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not FBDatenbank_Oeffnen() Then
            MessageBox.Show(Meldung, "Datenbank", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_beenden()
        End If
        Datenbank_auf_Updates_Pruefen()
        CSProgrammLizenz.Lizenz_Lesen()
        ' Die zuletzt erfolgreiche büro+ Anmeldung vorbelegen.
        TxtBenutzer.Text = CStr(FBGetProgrammParameter("BPUSER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        TxtKennwort.Text = CStr(FBGetProgrammParameter("BPPASSWORD", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        TxtMandant.Text = CStr(FBGetProgrammParameter("BPMANDANT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
    End Sub

    Private Sub FrmLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mit AUTOLOGON wird ohne Klick angemeldet.
        If CType(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), Boolean) Then
            CmdAnmelden_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub CmdAnmelden_Click(sender As Object, e As EventArgs) Handles CmdAnmelden.Click
        ' Eine fehlgeschlagene Anmeldung wird gemeldet; das Anmeldefenster bleibt offen.
        If Not BP_Anmelden(TxtBenutzer.Text, TxtKennwort.Text, TxtMandant.Text) Then
            MessageBox.Show(Meldung, "Anmeldung büro+", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        FBSetProgrammParameter("BPUSER", FBProgramParameterType.STRING, TxtBenutzer.Text, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPPASSWORD", FBProgramParameterType.PASSWORD, TxtKennwort.Text, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPMANDANT", FBProgramParameterType.STRING, TxtMandant.Text, "APPPARAMETER", Nothing)
        Protokoll.WriteEntry("Anmeldung erfolgreich", 999)
        FrmHauptForm.Show()
        FrmHauptForm.lblToolStripStatusBPversion.Text = BPProgrammversion
        FrmHauptForm.lblToolStripStatusAnmeldestatus.Text = "Angemeldet"
    End Sub

    Private Sub CmdAbbrechen_Click(sender As Object, e As EventArgs) Handles CmdAbbrechen.Click
        Programm_beenden()
    End Sub

End Class
