<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHauptForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHauptForm))
        Me.Menueleiste = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKonfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemKonfigurationEinstellungen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAutoLogonEinAusschalten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAbgleichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAufNeueVersionPrüfen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAnregungenProblemeMelden = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLizenzordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFernwartungStarten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelUhrzeit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusAnmeldestatuslabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelGrün = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelGelb = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusAmpelRot = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusAnmeldestatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusBPversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblToolStripStatusLizenzende = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusleiste_Yeastarlink = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Statusleiste_yeastarversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblStatusleiste_Programmversion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer_Uhrzeit = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDiag = New System.Windows.Forms.Button()
        Me.Menueleiste.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menueleiste
        '
        Me.Menueleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemBeenden, Me.ToolStripMenuItemKonfiguration, Me.ToolStripMenuItemAbgleichen, Me.ToolStripMenuItemFragezeichen})
        Me.Menueleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menueleiste.Name = "Menueleiste"
        Me.Menueleiste.Size = New System.Drawing.Size(1084, 24)
        Me.Menueleiste.TabIndex = 1
        Me.Menueleiste.Text = "MenuStrip1"
        '
        'ToolStripMenuItemBeenden
        '
        Me.ToolStripMenuItemBeenden.Image = My.Resources.Resources.Door
        Me.ToolStripMenuItemBeenden.Name = "ToolStripMenuItemBeenden"
        Me.ToolStripMenuItemBeenden.Size = New System.Drawing.Size(81, 20)
        Me.ToolStripMenuItemBeenden.Text = "&Beenden"
        '
        'ToolStripMenuItemKonfiguration
        '
        Me.ToolStripMenuItemKonfiguration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemKonfigurationEinstellungen, Me.ToolStripMenuItemAutoLogonEinAusschalten})
        Me.ToolStripMenuItemKonfiguration.Image = My.Resources.Resources.wrench
        Me.ToolStripMenuItemKonfiguration.Name = "ToolStripMenuItemKonfiguration"
        Me.ToolStripMenuItemKonfiguration.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemKonfiguration.Size = New System.Drawing.Size(108, 20)
        Me.ToolStripMenuItemKonfiguration.Text = "&Konfiguration"
        '
        'ToolStripMenuItemKonfigurationEinstellungen
        '
        Me.ToolStripMenuItemKonfigurationEinstellungen.Image = My.Resources.Resources.wrench_orange
        Me.ToolStripMenuItemKonfigurationEinstellungen.Name = "ToolStripMenuItemKonfigurationEinstellungen"
        Me.ToolStripMenuItemKonfigurationEinstellungen.ShortcutKeyDisplayString = ""
        Me.ToolStripMenuItemKonfigurationEinstellungen.Size = New System.Drawing.Size(224, 22)
        Me.ToolStripMenuItemKonfigurationEinstellungen.Text = "&Einstellungen"
        '
        'ToolStripMenuItemAutoLogonEinAusschalten
        '
        Me.ToolStripMenuItemAutoLogonEinAusschalten.Checked = True
        Me.ToolStripMenuItemAutoLogonEinAusschalten.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItemAutoLogonEinAusschalten.Name = "ToolStripMenuItemAutoLogonEinAusschalten"
        Me.ToolStripMenuItemAutoLogonEinAusschalten.ShowShortcutKeys = False
        Me.ToolStripMenuItemAutoLogonEinAusschalten.Size = New System.Drawing.Size(224, 22)
        Me.ToolStripMenuItemAutoLogonEinAusschalten.Text = "Auto&Logon ein- / ausschalten"
        '
        'ToolStripMenuItemAbgleichen
        '
        Me.ToolStripMenuItemAbgleichen.Image = My.Resources.Resources.arrow_refresh_small
        Me.ToolStripMenuItemAbgleichen.Name = "ToolStripMenuItemAbgleichen"
        Me.ToolStripMenuItemAbgleichen.Size = New System.Drawing.Size(95, 20)
        Me.ToolStripMenuItemAbgleichen.Text = "&Abgleichen"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemProtokollordnerÖffnen, Me.ToolStripMenuItemAufNeueVersionPrüfen, Me.ToolStripMenuItemChangeLogNeuerungenAnsehen, Me.ToolStripMenuItemHilfedateiAufrufen, Me.ToolStripMenuItemAnregungenProblemeMelden, Me.ToolStripMenuItemLizenzordnerÖffnen, Me.ToolStripMenuItemFernwartungStarten, Me.ToolStripMenuItemInfo})
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "&?"
        '
        'ToolStripMenuItemProtokollordnerÖffnen
        '
        Me.ToolStripMenuItemProtokollordnerÖffnen.Image = My.Resources.Resources.folder_star
        Me.ToolStripMenuItemProtokollordnerÖffnen.Name = "ToolStripMenuItemProtokollordnerÖffnen"
        Me.ToolStripMenuItemProtokollordnerÖffnen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemProtokollordnerÖffnen.Text = "&Protokollordner öffnen..."
        '
        'ToolStripMenuItemAufNeueVersionPrüfen
        '
        Me.ToolStripMenuItemAufNeueVersionPrüfen.Image = My.Resources.Resources.Run
        Me.ToolStripMenuItemAufNeueVersionPrüfen.Name = "ToolStripMenuItemAufNeueVersionPrüfen"
        Me.ToolStripMenuItemAufNeueVersionPrüfen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemAufNeueVersionPrüfen.Text = "Auf neue &Version prüfen"
        '
        'ToolStripMenuItemChangeLogNeuerungenAnsehen
        '
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Image = My.Resources.Resources.star
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Name = "ToolStripMenuItemChangeLogNeuerungenAnsehen"
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemChangeLogNeuerungenAnsehen.Text = "&ChangeLog - Neuerungen ansehen"
        '
        'ToolStripMenuItemHilfedateiAufrufen
        '
        Me.ToolStripMenuItemHilfedateiAufrufen.Image = My.Resources.Resources.help16
        Me.ToolStripMenuItemHilfedateiAufrufen.Name = "ToolStripMenuItemHilfedateiAufrufen"
        Me.ToolStripMenuItemHilfedateiAufrufen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemHilfedateiAufrufen.Text = "&Hilfedatei aufrufen"
        '
        'ToolStripMenuItemAnregungenProblemeMelden
        '
        Me.ToolStripMenuItemAnregungenProblemeMelden.Image = My.Resources.Resources.wrench
        Me.ToolStripMenuItemAnregungenProblemeMelden.Name = "ToolStripMenuItemAnregungenProblemeMelden"
        Me.ToolStripMenuItemAnregungenProblemeMelden.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemAnregungenProblemeMelden.Text = "&Anregungen / Probleme melden"
        '
        'ToolStripMenuItemLizenzordnerÖffnen
        '
        Me.ToolStripMenuItemLizenzordnerÖffnen.Image = My.Resources.Resources.color_swatch
        Me.ToolStripMenuItemLizenzordnerÖffnen.Name = "ToolStripMenuItemLizenzordnerÖffnen"
        Me.ToolStripMenuItemLizenzordnerÖffnen.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemLizenzordnerÖffnen.Text = "&Lizenzordner öffnen"
        '
        'ToolStripMenuItemFernwartungStarten
        '
        Me.ToolStripMenuItemFernwartungStarten.Image = My.Resources.Resources.TeamviewerIcon
        Me.ToolStripMenuItemFernwartungStarten.Name = "ToolStripMenuItemFernwartungStarten"
        Me.ToolStripMenuItemFernwartungStarten.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemFernwartungStarten.Text = "&Fernwartung starten"
        '
        'ToolStripMenuItemInfo
        '
        Me.ToolStripMenuItemInfo.Image = My.Resources.Resources.Info30
        Me.ToolStripMenuItemInfo.Name = "ToolStripMenuItemInfo"
        Me.ToolStripMenuItemInfo.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItemInfo.Text = "&Info"
        '
        'StatusStrip
        '
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelUhrzeit, Me.lblToolStripStatusAnmeldestatuslabel, Me.ToolStripStatusAmpelGrün, Me.ToolStripStatusAmpelGelb, Me.ToolStripStatusAmpelRot, Me.lblToolStripStatusAnmeldestatus, Me.lblToolStripStatusBPversion, Me.lblToolStripStatusLizenzende, Me.Statusleiste_Yeastarlink, Me.Statusleiste_yeastarversion, Me.LblStatusleiste_Programmversion})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 737)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1084, 24)
        Me.StatusStrip.Stretch = False
        Me.StatusStrip.TabIndex = 3
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabelUhrzeit
        '
        Me.ToolStripStatusLabelUhrzeit.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusLabelUhrzeit.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabelUhrzeit.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabelUhrzeit.Name = "ToolStripStatusLabelUhrzeit"
        Me.ToolStripStatusLabelUhrzeit.Size = New System.Drawing.Size(48, 19)
        Me.ToolStripStatusLabelUhrzeit.Text = "Uhrzeit"
        '
        'lblToolStripStatusAnmeldestatuslabel
        '
        Me.lblToolStripStatusAnmeldestatuslabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusAnmeldestatuslabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusAnmeldestatuslabel.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusAnmeldestatuslabel.Name = "lblToolStripStatusAnmeldestatuslabel"
        Me.lblToolStripStatusAnmeldestatuslabel.Size = New System.Drawing.Size(93, 19)
        Me.lblToolStripStatusAnmeldestatuslabel.Text = "Anmeldestatus:"
        '
        'ToolStripStatusAmpelGrün
        '
        Me.ToolStripStatusAmpelGrün.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelGrün.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelGrün.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelGrün.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelGrün.Name = "ToolStripStatusAmpelGrün"
        Me.ToolStripStatusAmpelGrün.Size = New System.Drawing.Size(4, 19)
        Me.ToolStripStatusAmpelGrün.Text = "ToolStripStatusAmpelGrün"
        '
        'ToolStripStatusAmpelGelb
        '
        Me.ToolStripStatusAmpelGelb.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelGelb.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelGelb.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelGelb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelGelb.Name = "ToolStripStatusAmpelGelb"
        Me.ToolStripStatusAmpelGelb.Size = New System.Drawing.Size(4, 19)
        Me.ToolStripStatusAmpelGelb.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusAmpelRot
        '
        Me.ToolStripStatusAmpelRot.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripStatusAmpelRot.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusAmpelRot.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusAmpelRot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripStatusAmpelRot.Name = "ToolStripStatusAmpelRot"
        Me.ToolStripStatusAmpelRot.Size = New System.Drawing.Size(4, 19)
        Me.ToolStripStatusAmpelRot.Text = "ToolStripStatusLabel1"
        '
        'lblToolStripStatusAnmeldestatus
        '
        Me.lblToolStripStatusAnmeldestatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusAnmeldestatus.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusAnmeldestatus.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusAnmeldestatus.Name = "lblToolStripStatusAnmeldestatus"
        Me.lblToolStripStatusAnmeldestatus.Size = New System.Drawing.Size(76, 19)
        Me.lblToolStripStatusAnmeldestatus.Text = "Angemeldet"
        '
        'lblToolStripStatusBPversion
        '
        Me.lblToolStripStatusBPversion.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusBPversion.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusBPversion.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusBPversion.Name = "lblToolStripStatusBPversion"
        Me.lblToolStripStatusBPversion.Size = New System.Drawing.Size(63, 19)
        Me.lblToolStripStatusBPversion.Text = "BPversion"
        '
        'lblToolStripStatusLizenzende
        '
        Me.lblToolStripStatusLizenzende.BackColor = System.Drawing.SystemColors.Control
        Me.lblToolStripStatusLizenzende.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblToolStripStatusLizenzende.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.lblToolStripStatusLizenzende.Name = "lblToolStripStatusLizenzende"
        Me.lblToolStripStatusLizenzende.Size = New System.Drawing.Size(61, 19)
        Me.lblToolStripStatusLizenzende.Text = "Lizenz bis"
        '
        'Statusleiste_Yeastarlink
        '
        Me.Statusleiste_Yeastarlink.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Statusleiste_Yeastarlink.ForeColor = System.Drawing.Color.Blue
        Me.Statusleiste_Yeastarlink.Image = My.Resources.Resources.world
        Me.Statusleiste_Yeastarlink.Name = "Statusleiste_Yeastarlink"
        Me.Statusleiste_Yeastarlink.Size = New System.Drawing.Size(143, 19)
        Me.Statusleiste_Yeastarlink.Text = "Statusleiste_Yeastarlink"
        '
        'Statusleiste_yeastarversion
        '
        Me.Statusleiste_yeastarversion.Image = CType(resources.GetObject("Statusleiste_yeastarversion.Image"), System.Drawing.Image)
        Me.Statusleiste_yeastarversion.Name = "Statusleiste_yeastarversion"
        Me.Statusleiste_yeastarversion.Size = New System.Drawing.Size(162, 19)
        Me.Statusleiste_yeastarversion.Text = "Statusleiste_Yeastarversion"
        '
        'LblStatusleiste_Programmversion
        '
        Me.LblStatusleiste_Programmversion.Image = My.Resources.Resources.CS_Blanko_Logo_klein
        Me.LblStatusleiste_Programmversion.Name = "LblStatusleiste_Programmversion"
        Me.LblStatusleiste_Programmversion.Size = New System.Drawing.Size(172, 19)
        Me.LblStatusleiste_Programmversion.Text = "YeastarBP Programmversion"
        '
        'Timer_Uhrzeit
        '
        Me.Timer_Uhrzeit.Enabled = True
        Me.Timer_Uhrzeit.Interval = 1000
        '
        'cmdDiag
        '
        Me.cmdDiag.Location = New System.Drawing.Point(533, 182)
        Me.cmdDiag.Name = "cmdDiag"
        Me.cmdDiag.Size = New System.Drawing.Size(103, 35)
        Me.cmdDiag.TabIndex = 4
        Me.cmdDiag.Text = "Diagnose"
        Me.cmdDiag.UseVisualStyleBackColor = True
        '
        'FrmHauptForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1084, 761)
        Me.Controls.Add(Me.cmdDiag)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.Menueleiste)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.Menueleiste
        Me.MinimumSize = New System.Drawing.Size(1100, 800)
        Me.Name = "FrmHauptForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Yeastar büro+"
        Me.Menueleiste.ResumeLayout(False)
        Me.Menueleiste.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Menueleiste As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKonfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemKonfigurationEinstellungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAutoLogonEinAusschalten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAufNeueVersionPrüfen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemChangeLogNeuerungenAnsehen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFernwartungStarten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAnregungenProblemeMelden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelUhrzeit As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusAnmeldestatuslabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelGrün As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelGelb As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusAmpelRot As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusAnmeldestatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusBPversion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblToolStripStatusLizenzende As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItemAbgleichen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer_Uhrzeit As System.Windows.Forms.Timer
    Friend WithEvents cmdDiag As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItemLizenzordnerÖffnen As ToolStripMenuItem
    Friend WithEvents LblStatusleiste_Programmversion As ToolStripStatusLabel
    Friend WithEvents Statusleiste_yeastarversion As ToolStripStatusLabel
    Friend WithEvents Statusleiste_Yeastarlink As ToolStripStatusLabel
End Class
