<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbgleich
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
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.PanelMenue = New System.Windows.Forms.Panel()
        Me.Menueleiste = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMaximaleProtokollierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtProtokoll = New System.Windows.Forms.TextBox()
        Me.LblSchritt1 = New System.Windows.Forms.Label()
        Me.LblSchritt1Statistik = New System.Windows.Forms.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.CmdSchritt2 = New System.Windows.Forms.Button()
        Me.LblSchritt2 = New System.Windows.Forms.Label()
        Me.LblSchritt2Statistik = New System.Windows.Forms.Label()
        Me.PanelFortschritt = New System.Windows.Forms.Panel()
        Me.LblFortschritt = New System.Windows.Forms.Label()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.CmdSchritt1 = New System.Windows.Forms.Button()
        Me.BGWBP = New System.ComponentModel.BackgroundWorker()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.BGWYS = New System.ComponentModel.BackgroundWorker()
        Me.PanelMenue.SuspendLayout()
        Me.Menueleiste.SuspendLayout()
        Me.PanelFortschritt.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelMenue
        '
        Me.PanelMenue.Controls.Add(Me.Menueleiste)
        Me.PanelMenue.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenue.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenue.Name = "PanelMenue"
        Me.PanelMenue.Size = New System.Drawing.Size(804, 25)
        Me.PanelMenue.TabIndex = 0
        '
        'Menueleiste
        '
        Me.Menueleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSchliessen, Me.ToolStripMenuItemFragezeichen})
        Me.Menueleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menueleiste.Name = "Menueleiste"
        Me.Menueleiste.Size = New System.Drawing.Size(804, 24)
        Me.Menueleiste.TabIndex = 5
        Me.Menueleiste.Text = "MenuStrip1"
        '
        'ToolStripMenuItemSchliessen
        '
        Me.ToolStripMenuItemSchliessen.Image = My.Resources.Resources.Door
        Me.ToolStripMenuItemSchliessen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemSchliessen.Name = "ToolStripMenuItemSchliessen"
        Me.ToolStripMenuItemSchliessen.Size = New System.Drawing.Size(89, 20)
        Me.ToolStripMenuItemSchliessen.Text = "&Schliessen"
        '
        'ToolStripMenuItemFragezeichen
        '
        Me.ToolStripMenuItemFragezeichen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHilfedateiAufrufen, Me.ToolStripMenuItemProtokollordnerÖffnen, Me.ToolStripMenuItemMaximaleProtokollierung})
        Me.ToolStripMenuItemFragezeichen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemFragezeichen.Name = "ToolStripMenuItemFragezeichen"
        Me.ToolStripMenuItemFragezeichen.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItemFragezeichen.Text = "&?"
        '
        'ToolStripMenuItemHilfedateiAufrufen
        '
        Me.ToolStripMenuItemHilfedateiAufrufen.Image = My.Resources.Resources.help16
        Me.ToolStripMenuItemHilfedateiAufrufen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemHilfedateiAufrufen.Name = "ToolStripMenuItemHilfedateiAufrufen"
        Me.ToolStripMenuItemHilfedateiAufrufen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemHilfedateiAufrufen.Text = "&Hilfedatei aufrufen"
        '
        'ToolStripMenuItemProtokollordnerÖffnen
        '
        Me.ToolStripMenuItemProtokollordnerÖffnen.Image = My.Resources.Resources.folder_star
        Me.ToolStripMenuItemProtokollordnerÖffnen.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripMenuItemProtokollordnerÖffnen.Name = "ToolStripMenuItemProtokollordnerÖffnen"
        Me.ToolStripMenuItemProtokollordnerÖffnen.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemProtokollordnerÖffnen.Text = "&Protokollordner öffnen..."
        '
        'ToolStripMenuItemMaximaleProtokollierung
        '
        Me.ToolStripMenuItemMaximaleProtokollierung.CheckOnClick = True
        Me.ToolStripMenuItemMaximaleProtokollierung.Name = "ToolStripMenuItemMaximaleProtokollierung"
        Me.ToolStripMenuItemMaximaleProtokollierung.Size = New System.Drawing.Size(211, 22)
        Me.ToolStripMenuItemMaximaleProtokollierung.Text = "maximale Protokollierung"
        '
        'TxtProtokoll
        '
        Me.TxtProtokoll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtProtokoll.Location = New System.Drawing.Point(423, 53)
        Me.TxtProtokoll.Multiline = True
        Me.TxtProtokoll.Name = "TxtProtokoll"
        Me.TxtProtokoll.ReadOnly = True
        Me.TxtProtokoll.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtProtokoll.Size = New System.Drawing.Size(369, 267)
        Me.TxtProtokoll.TabIndex = 0
        Me.TxtProtokoll.Tag = "indirekt"
        Me.TxtProtokoll.Text = "TxtProtokoll"
        '
        'LblSchritt1
        '
        Me.LblSchritt1.Location = New System.Drawing.Point(12, 53)
        Me.LblSchritt1.Name = "LblSchritt1"
        Me.LblSchritt1.Size = New System.Drawing.Size(270, 29)
        Me.LblSchritt1.TabIndex = 2
        Me.LblSchritt1.Text = "Daten aus büro+ einsammeln und in temporäre Zwischentabelle speichern"
        '
        'LblSchritt1Statistik
        '
        Me.LblSchritt1Statistik.Location = New System.Drawing.Point(12, 97)
        Me.LblSchritt1Statistik.Name = "LblSchritt1Statistik"
        Me.LblSchritt1Statistik.Size = New System.Drawing.Size(405, 32)
        Me.LblSchritt1Statistik.TabIndex = 3
        Me.LblSchritt1Statistik.Text = "In der aktuellen Zwischentabelle sind 123 Ansprechpartnerdatensätze - die Tabelle " &
    "wurde zuletzt am 06.04.2021 eingelesen"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(0, 132)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(417, 13)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 4
        Me.Divider1.TabStop = False
        '
        'CmdSchritt2
        '
        Me.CmdSchritt2.Location = New System.Drawing.Point(288, 145)
        Me.CmdSchritt2.Name = "CmdSchritt2"
        Me.CmdSchritt2.Size = New System.Drawing.Size(129, 32)
        Me.CmdSchritt2.TabIndex = 5
        Me.CmdSchritt2.Text = "2. Schritt"
        Me.CmdSchritt2.UseVisualStyleBackColor = True
        '
        'LblSchritt2
        '
        Me.LblSchritt2.Location = New System.Drawing.Point(12, 148)
        Me.LblSchritt2.Name = "LblSchritt2"
        Me.LblSchritt2.Size = New System.Drawing.Size(270, 29)
        Me.LblSchritt2.TabIndex = 6
        Me.LblSchritt2.Text = "Daten in Telefonanlage übertragen"
        '
        'LblSchritt2Statistik
        '
        Me.LblSchritt2Statistik.Location = New System.Drawing.Point(12, 192)
        Me.LblSchritt2Statistik.Name = "LblSchritt2Statistik"
        Me.LblSchritt2Statistik.Size = New System.Drawing.Size(405, 32)
        Me.LblSchritt2Statistik.TabIndex = 7
        Me.LblSchritt2Statistik.Text = "In der aktuellen Zwischentabelle sind 123 Ansprechpartnerdatensätze - die Tabelle " &
    "wurde zuletzt am 06.04.2021 eingelesen"
        '
        'PanelFortschritt
        '
        Me.PanelFortschritt.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelFortschritt.Controls.Add(Me.LblFortschritt)
        Me.PanelFortschritt.Controls.Add(Me.PBarFortschritt)
        Me.PanelFortschritt.Location = New System.Drawing.Point(12, 246)
        Me.PanelFortschritt.Name = "PanelFortschritt"
        Me.PanelFortschritt.Size = New System.Drawing.Size(405, 74)
        Me.PanelFortschritt.TabIndex = 9
        '
        'LblFortschritt
        '
        Me.LblFortschritt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFortschritt.ForeColor = System.Drawing.Color.White
        Me.LblFortschritt.Location = New System.Drawing.Point(19, 6)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(372, 20)
        Me.LblFortschritt.TabIndex = 1
        Me.LblFortschritt.Text = "Fortschritt"
        Me.LblFortschritt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(15, 38)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(376, 23)
        Me.PBarFortschritt.TabIndex = 0
        '
        'CmdSchritt1
        '
        Me.CmdSchritt1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSchritt1.Location = New System.Drawing.Point(288, 53)
        Me.CmdSchritt1.Name = "CmdSchritt1"
        Me.CmdSchritt1.Size = New System.Drawing.Size(129, 32)
        Me.CmdSchritt1.TabIndex = 1
        Me.CmdSchritt1.Text = "1. Schritt"
        Me.CmdSchritt1.UseVisualStyleBackColor = True
        '
        'BGWBP
        '
        Me.BGWBP.WorkerReportsProgress = True
        Me.BGWBP.WorkerSupportsCancellation = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = My.Resources.Resources.fileclose
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(292, 326)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(129, 32)
        Me.CmdAbbruch.TabIndex = 5
        Me.CmdAbbruch.Text = "&Abbruch"
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'BGWYS
        '
        Me.BGWYS.WorkerReportsProgress = True
        Me.BGWYS.WorkerSupportsCancellation = True
        '
        'FrmAbgleich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(804, 588)
        Me.Controls.Add(Me.TxtProtokoll)
        Me.Controls.Add(Me.PanelFortschritt)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.CmdSchritt2)
        Me.Controls.Add(Me.LblSchritt2)
        Me.Controls.Add(Me.LblSchritt2Statistik)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.CmdSchritt1)
        Me.Controls.Add(Me.LblSchritt1)
        Me.Controls.Add(Me.LblSchritt1Statistik)
        Me.Controls.Add(Me.PanelMenue)
        Me.MinimumSize = New System.Drawing.Size(820, 500)
        Me.Name = "FrmAbgleich"
        Me.Text = "FrmAbgleich"
        Me.PanelMenue.ResumeLayout(False)
        Me.PanelMenue.PerformLayout()
        Me.Menueleiste.ResumeLayout(False)
        Me.Menueleiste.PerformLayout()
        Me.PanelFortschritt.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelMenue As Panel
    Friend WithEvents Menueleiste As MenuStrip
    Friend WithEvents ToolStripMenuItemSchliessen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMaximaleProtokollierung As ToolStripMenuItem
    Friend WithEvents CmdSchritt1 As Button
    Friend WithEvents TxtProtokoll As TextBox
    Friend WithEvents LblSchritt1Statistik As Label
    Friend WithEvents LblSchritt1 As Label
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents CmdSchritt2 As Button
    Friend WithEvents LblSchritt2 As Label
    Friend WithEvents LblSchritt2Statistik As Label
    Friend WithEvents PanelFortschritt As Panel
    Friend WithEvents LblFortschritt As Label
    Friend WithEvents PBarFortschritt As ProgressBar
    Friend WithEvents CmdAbbruch As Button
    Friend WithEvents BGWBP As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWYS As System.ComponentModel.BackgroundWorker
End Class
