<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgemein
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
        Dim DividerStyle2 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim DividerStyle3 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstAllgemein))
        Me.Panellinks = New System.Windows.Forms.Panel()
        Me.CmdBPTabellen = New System.Windows.Forms.Button()
        Me.CmdBPFelder = New System.Windows.Forms.Button()
        Me.cmdPrüfungen = New System.Windows.Forms.Button()
        Me.Divider4 = New PureComponents.EntrySet.Controls.Divider()
        Me.cmdFBDBView = New System.Windows.Forms.Button()
        Me.Divider2 = New PureComponents.EntrySet.Controls.Divider()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.CmdFeldzuweisungen = New System.Windows.Forms.Button()
        Me.cmdMail = New System.Windows.Forms.Button()
        Me.CmdYeastarAPI = New System.Windows.Forms.Button()
        Me.PanelHeadline = New System.Windows.Forms.Panel()
        Me.LblDemo = New System.Windows.Forms.Label()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.PanelMenue = New System.Windows.Forms.Panel()
        Me.Menueleiste = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemSchliessen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFragezeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHilfedateiAufrufen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemProtokollordnerÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMaximaleProtokollierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panellinks.SuspendLayout()
        Me.PanelHeadline.SuspendLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelMenue.SuspendLayout()
        Me.Menueleiste.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panellinks
        '
        Me.Panellinks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panellinks.Controls.Add(Me.CmdBPTabellen)
        Me.Panellinks.Controls.Add(Me.CmdBPFelder)
        Me.Panellinks.Controls.Add(Me.cmdPrüfungen)
        Me.Panellinks.Controls.Add(Me.Divider4)
        Me.Panellinks.Controls.Add(Me.cmdFBDBView)
        Me.Panellinks.Controls.Add(Me.Divider2)
        Me.Panellinks.Controls.Add(Me.Divider1)
        Me.Panellinks.Controls.Add(Me.CmdFeldzuweisungen)
        Me.Panellinks.Controls.Add(Me.cmdMail)
        Me.Panellinks.Controls.Add(Me.CmdYeastarAPI)
        Me.Panellinks.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panellinks.Location = New System.Drawing.Point(0, 76)
        Me.Panellinks.Name = "Panellinks"
        Me.Panellinks.Size = New System.Drawing.Size(152, 446)
        Me.Panellinks.TabIndex = 0
        '
        'CmdBPTabellen
        '
        Me.CmdBPTabellen.Image = My.Resources.Resources.color_swatch
        Me.CmdBPTabellen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdBPTabellen.Location = New System.Drawing.Point(11, 232)
        Me.CmdBPTabellen.Name = "CmdBPTabellen"
        Me.CmdBPTabellen.Size = New System.Drawing.Size(131, 32)
        Me.CmdBPTabellen.TabIndex = 24
        Me.CmdBPTabellen.Text = "büro+ Tabellen"
        Me.CmdBPTabellen.UseVisualStyleBackColor = True
        '
        'CmdBPFelder
        '
        Me.CmdBPFelder.Image = My.Resources.Resources.BpNexT
        Me.CmdBPFelder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdBPFelder.Location = New System.Drawing.Point(11, 90)
        Me.CmdBPFelder.Name = "CmdBPFelder"
        Me.CmdBPFelder.Size = New System.Drawing.Size(131, 32)
        Me.CmdBPFelder.TabIndex = 23
        Me.CmdBPFelder.Text = "büro+ Felder"
        Me.CmdBPFelder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdBPFelder.UseVisualStyleBackColor = True
        '
        'cmdPrüfungen
        '
        Me.cmdPrüfungen.Enabled = False
        Me.cmdPrüfungen.Image = My.Resources.Resources.wrench
        Me.cmdPrüfungen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrüfungen.Location = New System.Drawing.Point(11, 333)
        Me.cmdPrüfungen.Name = "cmdPrüfungen"
        Me.cmdPrüfungen.Size = New System.Drawing.Size(131, 32)
        Me.cmdPrüfungen.TabIndex = 23
        Me.cmdPrüfungen.Text = "Prüfungen"
        Me.cmdPrüfungen.UseVisualStyleBackColor = True
        Me.cmdPrüfungen.Visible = False
        '
        'Divider4
        '
        Me.Divider4.Location = New System.Drawing.Point(11, 180)
        Me.Divider4.Name = "Divider4"
        Me.Divider4.Size = New System.Drawing.Size(131, 8)
        Me.Divider4.Style = DividerStyle1
        Me.Divider4.TabIndex = 22
        Me.Divider4.TabStop = False
        '
        'cmdFBDBView
        '
        Me.cmdFBDBView.Image = My.Resources.Resources.database_add
        Me.cmdFBDBView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdFBDBView.Location = New System.Drawing.Point(11, 194)
        Me.cmdFBDBView.Name = "cmdFBDBView"
        Me.cmdFBDBView.Size = New System.Drawing.Size(131, 32)
        Me.cmdFBDBView.TabIndex = 19
        Me.cmdFBDBView.Text = "FB DBView"
        Me.cmdFBDBView.UseVisualStyleBackColor = True
        '
        'Divider2
        '
        Me.Divider2.Location = New System.Drawing.Point(11, 128)
        Me.Divider2.Name = "Divider2"
        Me.Divider2.Size = New System.Drawing.Size(131, 8)
        Me.Divider2.Style = DividerStyle2
        Me.Divider2.TabIndex = 9
        Me.Divider2.TabStop = False
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(11, 76)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(131, 8)
        Me.Divider1.Style = DividerStyle3
        Me.Divider1.TabIndex = 8
        Me.Divider1.TabStop = False
        '
        'CmdFeldzuweisungen
        '
        Me.CmdFeldzuweisungen.Image = My.Resources.Resources.database_add
        Me.CmdFeldzuweisungen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdFeldzuweisungen.Location = New System.Drawing.Point(11, 142)
        Me.CmdFeldzuweisungen.Name = "CmdFeldzuweisungen"
        Me.CmdFeldzuweisungen.Size = New System.Drawing.Size(131, 32)
        Me.CmdFeldzuweisungen.TabIndex = 4
        Me.CmdFeldzuweisungen.Text = "Feldzuweisungen"
        Me.CmdFeldzuweisungen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdFeldzuweisungen.UseVisualStyleBackColor = True
        '
        'cmdMail
        '
        Me.cmdMail.Enabled = False
        Me.cmdMail.Image = My.Resources.Resources.email
        Me.cmdMail.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdMail.Location = New System.Drawing.Point(11, 295)
        Me.cmdMail.Name = "cmdMail"
        Me.cmdMail.Size = New System.Drawing.Size(131, 32)
        Me.cmdMail.TabIndex = 3
        Me.cmdMail.Text = "Mail"
        Me.cmdMail.UseVisualStyleBackColor = True
        Me.cmdMail.Visible = False
        '
        'CmdYeastarAPI
        '
        Me.CmdYeastarAPI.Image = My.Resources.Resources.world
        Me.CmdYeastarAPI.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdYeastarAPI.Location = New System.Drawing.Point(11, 38)
        Me.CmdYeastarAPI.Name = "CmdYeastarAPI"
        Me.CmdYeastarAPI.Size = New System.Drawing.Size(131, 32)
        Me.CmdYeastarAPI.TabIndex = 0
        Me.CmdYeastarAPI.Text = "Yeastar API"
        Me.CmdYeastarAPI.UseVisualStyleBackColor = True
        '
        'PanelHeadline
        '
        Me.PanelHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelHeadline.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelHeadline.Controls.Add(Me.LblDemo)
        Me.PanelHeadline.Controls.Add(Me.LblHeadline)
        Me.PanelHeadline.Controls.Add(Me.PBoxCS)
        Me.PanelHeadline.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeadline.Location = New System.Drawing.Point(0, 26)
        Me.PanelHeadline.Name = "PanelHeadline"
        Me.PanelHeadline.Size = New System.Drawing.Size(689, 50)
        Me.PanelHeadline.TabIndex = 2
        '
        'LblDemo
        '
        Me.LblDemo.BackColor = System.Drawing.Color.Red
        Me.LblDemo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDemo.Location = New System.Drawing.Point(430, 4)
        Me.LblDemo.Name = "LblDemo"
        Me.LblDemo.Size = New System.Drawing.Size(96, 35)
        Me.LblDemo.TabIndex = 3
        Me.LblDemo.Text = "DEMO"
        Me.LblDemo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(11, 9)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(312, 24)
        Me.LblHeadline.TabIndex = 23
        Me.LblHeadline.Text = "Allgemeine Programmeinstellungen"
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(594, 4)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 41)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 22
        Me.PBoxCS.TabStop = False
        '
        'PanelMenue
        '
        Me.PanelMenue.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelMenue.Controls.Add(Me.Menueleiste)
        Me.PanelMenue.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelMenue.Location = New System.Drawing.Point(0, 0)
        Me.PanelMenue.Name = "PanelMenue"
        Me.PanelMenue.Size = New System.Drawing.Size(689, 26)
        Me.PanelMenue.TabIndex = 4
        '
        'Menueleiste
        '
        Me.Menueleiste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemSchliessen, Me.ToolStripMenuItemFragezeichen})
        Me.Menueleiste.Location = New System.Drawing.Point(0, 0)
        Me.Menueleiste.Name = "Menueleiste"
        Me.Menueleiste.Size = New System.Drawing.Size(689, 24)
        Me.Menueleiste.TabIndex = 4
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
        'FrmEinstAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 522)
        Me.Controls.Add(Me.Panellinks)
        Me.Controls.Add(Me.PanelHeadline)
        Me.Controls.Add(Me.PanelMenue)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FrmEinstAllgemein"
        Me.Text = "Allgemeine Programmeinstellungen - YeastarBP"
        Me.Panellinks.ResumeLayout(False)
        Me.PanelHeadline.ResumeLayout(False)
        Me.PanelHeadline.PerformLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelMenue.ResumeLayout(False)
        Me.PanelMenue.PerformLayout()
        Me.Menueleiste.ResumeLayout(False)
        Me.Menueleiste.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panellinks As Panel
    Friend WithEvents PanelHeadline As Panel
    Friend WithEvents CmdYeastarAPI As Button
    Friend WithEvents CmdFeldzuweisungen As Button
    Friend WithEvents cmdMail As Button
    Friend WithEvents Divider2 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents cmdFBDBView As Button
    Friend WithEvents PBoxCS As PictureBox
    Friend WithEvents cmdPrüfungen As Button
    Friend WithEvents Divider4 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents CmdBPFelder As Button
    Friend WithEvents LblDemo As Label
    Friend WithEvents LblHeadline As Label
    Friend WithEvents PanelMenue As Panel
    Friend WithEvents Menueleiste As MenuStrip
    Friend WithEvents ToolStripMenuItemSchliessen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFragezeichen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHilfedateiAufrufen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemProtokollordnerÖffnen As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemMaximaleProtokollierung As ToolStripMenuItem
    Friend WithEvents CmdBPTabellen As Button
End Class
