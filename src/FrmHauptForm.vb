' Main window of the program. It restores and saves its own bounds through the program-parameter
' store, fills the status bar with PBX, version and licence details, and routes the menu to the
' other forms. The shared AnzeigeFormular variable holds whichever secondary form is open. The
' comparison form is embedded in this window as a borderless child, while the settings form opens
' as its own window and hides this one. Opening the comparison form disables most of the menu and
' the clock timer through MenueDarstellung. The Beenden item closes a loaded secondary form first
' and closes this window only when none is loaded. Each FrmCheckforUpdates dialog is driven by
' fields set on the shared Updatecheck object just before it opens.
Imports YeastarBP.MdlVerschlüsselung
Imports YeastarBP.MdlAllgemein
Imports YeastarBP.MdlFBDatenbank

Public Class FrmHauptForm
    ''' <summary>
    ''' Bounds are saved only for a normal or maximized window, so the values read back on the next
    ''' Load describe a visible window rather than a minimized one. After that, any open secondary
    ''' form held in AnzeigeFormular is closed before Programm_beenden runs.
    ''' </summary>
    Private Sub FrmHauptForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Größe des Fensters speichern
        If Me.WindowState <> FormWindowState.Minimized Then
            FBSetProgrammParameter("FRMHAUPTFORM_LEFT", FBProgramParameterType.INTEGER, Me.Left, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("FRMHAUPTFORM_TOP", FBProgramParameterType.INTEGER, Me.Top, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("FRMHAUPTFORM_HEIGHT", FBProgramParameterType.INTEGER, Me.Height, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("FRMHAUPTFORM_WIDTH", FBProgramParameterType.INTEGER, Me.Width, "APPPARAMETER", Nothing)
        End If

        ' All three checks close the same shared AnzeigeFormular. The form-name checks only decide
        ' whether a secondary form is open at all.
        If FormIsLoaded("frmEinstAllgemein") Then
            AnzeigeFormular.Close()
        End If

        If mdlAllgemein.FormIsLoaded("frmAbgleich") Then
            AnzeigeFormular.Close()
        End If
        If mdlAllgemein.FormIsLoaded("frmVoraussetzungenPrüfen") Then
            AnzeigeFormular.Close()
        End If
        Programm_beenden()

    End Sub

    ''' <summary>
    ''' Reads back the bounds that FormClosing stored. It then sets up the status bar and menu check
    ''' mark, and may run the silent update check.
    ''' </summary>
    Private Sub FrmHauptForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Versuchen die Größe aus der Datenbank zu lesen.
        Me.Height = CType(FBGetProgrammParameter("FRMHAUPTFORM_HEIGHT", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing), Integer)
        Me.Top = CType(FBGetProgrammParameter("FRMHAUPTFORM_TOP", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing), Integer)
        Me.Left = CType(FBGetProgrammParameter("FRMHAUPTFORM_LEFT", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing), Integer)
        Me.Width = CType(FBGetProgrammParameter("FRMHAUPTFORM_WIDTH", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing), Integer)

        ' A height and width that are both 0 are taken as no stored size, so the window is
        ' maximized. A stored height of 0 with a width of 800 still goes to the else branch, where
        ' the height is raised to MinimumSize.Height.
        If Me.Height = 0 And Me.Width = 0 Then
            'Programm: Im Vollbild anzeigen!
            Me.WindowState = FormWindowState.Maximized
        Else
            'Größe festlegen / Fenster bereinigen
            ' The stored place applies, not the designer's CenterScreen (Mono centres after Load).
            Me.StartPosition = FormStartPosition.Manual
            ' Clamping keeps a restored window usable. A stored height of 100 with a minimum
            ' height of 400 becomes 400, and a stored Left of -8 becomes 0, so no edge starts at a
            ' negative coordinate.
            If Me.Height < Me.MinimumSize.Height Then
                Me.Height = Me.MinimumSize.Height
            End If
            If Me.Width < Me.MinimumSize.Width Then
                Me.Width = Me.MinimumSize.Width
            End If
            If Me.Left < 0 Then
                Me.Left = 0
            End If
            If Me.Top < 0 Then
                Me.Top = 0
            End If
        End If
        'Diagnosebutton verstecken
        If IsIde() = False Then
            ' The diagnosis button is meant only for IDE runs. Outside the IDE it is hidden here,
            ' and clicking it hides it as well.
            cmdDiag.Visible = False
        End If

        '//////////////////////////////////////////////// Hintergrundbild laden
        Hintergrundbild_laden()

        '//////////////////////////////////////////////////////// Statusbar_eintragen 
        Statusbar_Eintragen()

        'Zweimal Anzeigen erzwingen
        WindowState = FormWindowState.Normal
        Me.BringToFront()

        'Menüeinträge checked Autologon check
        CheckAutologonMenüeintrag()

        'Updatecheck durchführen
        If CType(FBGetProgrammParameter("AutoCheckForOnlineupdate", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), Boolean) = True And Not (IsIde()) Then

            ' The automatic check runs only when AutoCheckForOnlineupdate is set and the program
            ' is not in the IDE. The first pass is silent, skips beta versions, and points at the
            ' script and change-log file named after the program.
            With mdlCheckForUpdates.Updatecheck
                .CheckforFull = True
                .URL_PHP_BETA = ""

                .CurrentFullVersion = InterneProgrammVersionNummerKurz

                .URL_PHP_FULL = "https://updates.vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & ".php"
                .ChangeURLPath = "https://updates.vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & "Change.txt"
                .CheckforBeta = False
                .Silent = True
            End With

            ' A dialog result of Yes from the silent pass reopens the same checker with Silent
            ' switched off. ShowDialog hides rather than disposes the form, so the same instance
            ' can be shown a second time.
            Dim Checker As New FrmCheckforUpdates
            If Checker.ShowDialog() = DialogResult.Yes Then
                'Automatisch Updatecheck starten
                With mdlCheckForUpdates.Updatecheck
                    .CheckforBeta = False
                    .CheckforFull = True
                    .Silent = False
                End With
                Checker.ShowDialog()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the stored AUTOLOGON flag in the menu check mark. It is called on Load and from
    ''' every MenueDarstellung call.
    ''' </summary>
    Public Sub CheckAutologonMenüeintrag()
        If CType(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), Boolean) = True Then
            ToolStripMenuItemAutoLogonEinAusschalten.Checked = True
        Else
            ToolStripMenuItemAutoLogonEinAusschalten.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The PBX is queried only while no serial number is cached, so repeated calls reuse the cached
    ''' PBX info. If the serial is still empty after the query, the version label shows ??? on pink.
    ''' </summary>
    Public Sub Statusbar_Eintragen()
        If YeastarPBXInfo.sn = "" Then
            YeastarAPI_PBXInformation_Query()
        End If
        ' The address label shows the stored address text, and clicking it opens that same text in
        ' the browser.
        Statusleiste_Yeastarlink.Text = FBGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Statusleiste_Yeastarlink.Visible = True
        Statusleiste_Yeastarlink.BackColor = Color.FromKnownColor(KnownColor.Control)

        'ist die yeastarversion gesetzt?

        If YeastarPBXInfo.sn = "" Then
            Statusleiste_yeastarversion.Text = "  Yeastar Version: ???"
            Statusleiste_yeastarversion.BackColor = Drawing.Color.LightPink
        Else
            Statusleiste_yeastarversion.Text = "  Yeastar Version: " & YeastarPBXInfo.devicname & ":" & YeastarPBXInfo.firmwarever.ToString & ", " & YeastarPBXInfo.hardwarever

            Statusleiste_yeastarversion.BackColor = Drawing.Color.FromKnownColor(KnownColor.Control)
        End If
        Statusleiste_yeastarversion.Visible = True

        LblStatusleiste_Programmversion.Text = GetProgrammversion(False)
        LblStatusleiste_Programmversion.Visible = True
        LblStatusleiste_Programmversion.BackColor = Color.FromKnownColor(KnownColor.Control)

        ' A valid licence shows its end date, and an invalid one shows a pink notice instead.
        If CSProgrammLizenz.LizenzIstGueltig Then

            lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(CSProgrammLizenz.LizenzEndeDatum.ToShortDateString)

            Try
                ' DateDiff counts days from the end date to now, and Math.Abs makes the warning
                ' symmetric. An end date 5 days ahead gives -5 and one 5 days past gives 5; both
                ' are under 10 and turn pink. A gap of 10 days either way keeps the normal colour,
                ' and any error is swallowed.
                If Math.Abs(DateDiff(DateInterval.Day, CSProgrammLizenz.LizenzEndeDatum, Now)) < 10 Then
                    lblToolStripStatusLizenzende.BackColor = Color.Pink
                End If
            Catch ex As Exception

            End Try
        Else
            lblToolStripStatusLizenzende.Text = "Keine Lizenz gefunden"
            lblToolStripStatusLizenzende.BackColor = Color.Pink
        End If

    End Sub

    Public Sub Hintergrundbild_laden()
        Me.BackgroundImage = My.Resources.Yeastar_Logo
        Me.BackgroundImageLayout = ImageLayout.Zoom
    End Sub

    Private Sub FrmHauptform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeFormular()
    End Sub

    ''' <summary>
    ''' Clearing BackgroundImage before assigning it again makes the form take the image anew, so
    ''' the zoomed logo is redrawn at the new size.
    ''' </summary>
    Public Sub ResizeFormular()
        'Hintergrundbild laden
        Me.BackgroundImage = Nothing
        Me.BackgroundImage = My.Resources.Yeastar_Logo
        Me.BackgroundImageLayout = ImageLayout.Zoom

        ' An embedded secondary form is switched to Normal and back to Maximized, so its maximized
        ' bounds are recalculated for this window's new client size. Setting Maximized alone while
        ' the form is already maximized would not change its state.
        If IsNothing(AnzeigeFormular) = False Then
            AnzeigeFormular.WindowState = FormWindowState.Normal
            AnzeigeFormular.WindowState = FormWindowState.Maximized
            Me.BackgroundImageLayout = ImageLayout.Zoom

            AnzeigeFormular.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the main menu items together with the clock timer. The comparison form
    ''' is opened with False, and the Beenden handler passes True when it closes that form.
    ''' </summary>
    Public Sub MenueDarstellung(ByVal wirdDargestellt As Boolean)
        ToolStripMenuItemKonfiguration.Enabled = wirdDargestellt
        ToolStripMenuItemBeenden.Enabled = wirdDargestellt

        ToolStripMenuItemAbgleichen.Enabled = wirdDargestellt

        ToolStripMenuItemInfo.Enabled = wirdDargestellt
        ToolStripMenuItemAufNeueVersionPrüfen.Enabled = wirdDargestellt
        ToolStripMenuItemChangeLogNeuerungenAnsehen.Enabled = wirdDargestellt

        ToolStripMenuItemAnregungenProblemeMelden.Enabled = wirdDargestellt
        If wirdDargestellt Then
            'Timer einschalten 
            Timer_Uhrzeit.Enabled = True
        Else
            'Timer ausschalten
            Timer_Uhrzeit.Enabled = False
        End If
        'Autologon Menüeintrag updaten
        CheckAutologonMenüeintrag()
    End Sub

    ''' <summary>
    ''' Runs after the form is first displayed. The login form is hidden here, and a start parameter
    ''' of auto, in any letter case, starts the comparison as if its menu item had been clicked.
    ''' That handler ignores its sender and event arguments, so Nothing is passed.
    ''' </summary>
    Private Sub FrmHauptform_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'LoginForm verstecken
        FrmLogin.Hide()

        'Ist AUTO im Parameter?
        If ProgrammStartParameter.ToLower = "auto" Then
            'Import automatisch starten
            ToolStripMenuItemAbgleichen_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' An open comparison form is closed first, because AnzeigeFormular is about to be replaced.
    ''' The settings then open as a separate top-level window placed over this window's bounds, and
    ''' this window is hidden.
    ''' </summary>
    Private Sub MenuItemKonfigurationEinstellungen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemKonfigurationEinstellungen.Click
        If FormIsLoaded("frmAbgleich") Then
            AnzeigeFormular.Close()
        End If

        AnzeigeFormular = New FrmEinstAllgemein
        AnzeigeFormular.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        AnzeigeFormular.Show()
        'Größe wiederherstellen
        AnzeigeFormular.Left = Me.Left
        AnzeigeFormular.Width = Me.Width
        AnzeigeFormular.Top = Me.Top
        AnzeigeFormular.Height = Me.Height

        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Acts as a back step. If the settings, comparison or prerequisites form is loaded, that form
    ''' is closed and this window stays open. Only when none of them is loaded is AnzeigeFormular
    ''' closed, with errors ignored, and this window closed, which runs FormClosing.
    ''' </summary>
    Private Sub ToolStripMenuItemBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBeenden.Click
        Dim Normal_beenden As Boolean = False

        If FormIsLoaded("frmEinstAllgemein") Then
            'Beenden nur, wenn schon FrmEinstAllgemein angezeigt wird.
            If IsNothing(AnzeigeFormular) = False Then
                AnzeigeFormular.Close()
            End If
            Normal_beenden = True
        End If
        If FormIsLoaded("frmAbgleich") Then
            Normal_beenden = True
            ' Leaving the comparison form re-enables the menu and timer that were disabled when it
            ' opened.
            MenueDarstellung(True)
            If IsNothing(AnzeigeFormular) = False Then
                AnzeigeFormular.Close()
            End If
        End If

        If FormIsLoaded("frmVoraussetzungenPrüfen") Then
            Normal_beenden = True
            If IsNothing(AnzeigeFormular) = False Then
                AnzeigeFormular.Close()
            End If
        End If

        If Normal_beenden = False Then
            'Wenn alles andere nicht geholfen hat, dann Anzeigeformular dicht machen
            Try
                If IsNothing(AnzeigeFormular) = False Then
                    AnzeigeFormular.Close()
                End If
            Catch ex As Exception

            End Try

            Close()
        End If
    End Sub

    Private Sub ToolStripMenuItemAbgleichen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAbgleichen.Click
        ' The comparison is blocked with a message when the licence is not valid.
        If Not CSProgrammLizenz.LizenzIstGueltig Then
            MessageBox.Show("Keine gültige Lizenzdatei gefunden - dieser Programmbereich ist gesperrt.")
            Exit Sub
        End If

        If FormIsLoaded("FrmEinstAllgemein") Then
            'Beenden nur, wenn schon FrmEinstAllgemein angezeigt wird.
            AnzeigeFormular.Close()
        End If

        'aktivieren des Form "FrmAbgleich"
        If FormIsLoaded("FrmAbgleich") = False Then
            ' The comparison form is created only once, and further clicks do nothing while it is
            ' loaded. It becomes a borderless child of this window, maximized inside the client
            ' area, and ResizeFormular fits it to the current size.
            MenueDarstellung(False)
            AnzeigeFormular = New FrmAbgleich
            AnzeigeFormular.TopLevel = False
            AnzeigeFormular.Parent = Me
            AnzeigeFormular.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            AnzeigeFormular.WindowState = FormWindowState.Maximized
            AnzeigeFormular.Show()
            ResizeFormular()

        End If

    End Sub

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click
        ' The manual is expected as a PDF file in the executable's folder.
        PDFdatei_Aufrufen(Application.StartupPath & "\YeastarBP Anleitung.pdf")
    End Sub

    Private Sub FernwartungStartenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFernwartungStarten.Click
        FrmDownload.Fernwartung_starten()
    End Sub

    Private Sub ToolStripMenuItemAufNeueVersionPrüfen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAufNeueVersionPrüfen.Click
        ' Configures a visible, full-version-only check against the script and change-log file
        ' named after the program.
        With mdlCheckForUpdates.Updatecheck
            .CheckforBeta = False
            .CheckforFull = True
            .URL_PHP_BETA = ""
            .URL_PHP_FULL = "https://updates.vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & ".php"
            .ChangeURLPath = "https://updates.vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & "Change.txt"
            .Silent = False

            If IsIde() Then
                MessageBox.Show("Bei der ISIDE Version wird immer eine neue Version gefunden: Aktuelle Version: " & InterneProgrammVersionNummerKurz.ToString)
                ' In the IDE the version is reported as 1001, below the installed version, so the
                ' checker always has a newer version to offer.
                .CurrentFullVersion = 1001
            Else
                .CurrentFullVersion = InterneProgrammVersionNummerKurz
            End If
        End With

        Dim Checker As New FrmCheckforUpdates
        Checker.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

    Private Sub ToolStripMenuItem_AnregungenProblemeMelden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAnregungenProblemeMelden.Click
        ' SMTP settings are copied from the parameter store into FeedbackReceiver on every click,
        ' so changed settings apply the next time the form opens. The password is read with the
        ' PASSWORD parameter type.
        FeedbackReceiver.SMTPAbsender = CStr(FBGetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        FeedbackReceiver.SMTPAuthPassword = CStr(FBGetProgrammParameter("SMTPAuthPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
        FeedbackReceiver.SMTPAuthUser = CStr(FBGetProgrammParameter("SMTPAuthUser", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))

        ' IDE runs send feedback to a different recipient than installed runs.
        If IsIde() Then
            FeedbackReceiver.SMTPEmpfaenger = "service@vendor.example"
        Else
            FeedbackReceiver.SMTPEmpfaenger = "info@vendor.example"
        End If

        ' The port is stored as text, and 25, the standard SMTP port, is passed as the second
        ' argument of IntegerNotDBNull.
        FeedbackReceiver.SMTPPort = (IntegerNotDBNull(CStr(FBGetProgrammParameter("SMTPPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)), 25))
        FeedbackReceiver.SMTPServer = CStr(FBGetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))

        FrmFeedback.Show()
        FrmFeedback.BringToFront()
    End Sub

    Private Sub ToolStripMenuItemVoraussetzungenPrüfen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Shows the time as 24-hour HH:mm. The timer runs only while MenueDarstellung has the menu
    ''' enabled, and each tick also hides the login form again.
    ''' </summary>
    Private Sub Timer_Uhrzeit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Uhrzeit.Tick
        ToolStripStatusLabelUhrzeit.Text = Format(Now, "HH:mm")

        FrmLogin.Hide()

    End Sub

    Private Sub ToolStripMenuItemShopcacheLeeren_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ToolStripMenuItemChangeLogNeuerungenAnsehen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemChangeLogNeuerungenAnsehen.Click
        ' Only the change-log path is set. The update URLs and both current versions are cleared
        ' so that values left on the shared Updatecheck by an earlier check are not reused, and
        ' the dialog starts minimized.
        With mdlCheckForUpdates.Updatecheck
            .CheckforBeta = False
            .CheckforFull = True
            .URL_PHP_BETA = ""
            .URL_PHP_FULL = ""
            .CurrentBETAVersion = 0
            .CurrentFullVersion = 0
            .ChangeURLPath = "https://updates.vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & "Change.txt"

            .Silent = False
        End With
        Dim Checker As New FrmCheckforUpdates
        Checker.WindowState = FormWindowState.Minimized
        Checker.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemInfo.Click
        FrmInfo.Show()
    End Sub

    ''' <summary>
    ''' Stores the opposite of the current check mark as the AUTOLOGON flag, then updates the mark
    ''' to match.
    ''' </summary>
    Private Sub ToolStripMenuItemAutoLogonEinAusschalten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAutoLogonEinAusschalten.Click
        If ToolStripMenuItemAutoLogonEinAusschalten.Checked = True Then
            FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            ToolStripMenuItemAutoLogonEinAusschalten.Checked = False
        Else
            FBSetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
            ToolStripMenuItemAutoLogonEinAusschalten.Checked = True
        End If
    End Sub

    Private Sub ToolStripMenuItemLizenzordnerÖffnen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLizenzordnerÖffnen.Click
        Try
            ' Opens the Lizenz subfolder of CommonAppDataFolder with its default program, and any
            ' exception is ignored.
            Standardprogramm_Starten(CommonAppDataFolder & "\Lizenz")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CmdDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiag.Click
        cmdDiag.Visible = False
    End Sub

    Private Sub Statusleiste_Webshoplink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Statusleiste_Yeastarlink.Click
        ' Opens the address shown in the status bar, which Statusbar_Eintragen filled from the
        ' stored address parameter.
        Webshopadresse_im_Browser_Öffnen(Statusleiste_Yeastarlink.Text)
    End Sub
End Class
