<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgBPTabellen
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.ComboBPTabellen = New System.Windows.Forms.ComboBox()
        Me.LblBPTabellen = New System.Windows.Forms.Label()
        Me.DGVBPFelder = New System.Windows.Forms.DataGridView()
        Me.DGVHeaderFeldname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderBeschreibung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderTyp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderLänge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LblBPFelder = New System.Windows.Forms.Label()
        Me.LblBPIndizes = New System.Windows.Forms.Label()
        Me.DGVBPIndizes = New System.Windows.Forms.DataGridView()
        Me.POS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderIndexName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderIndexBeschreibung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderIndexFeldname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGVHeaderIndexFeldbeschreibung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.PanelAuswahl = New System.Windows.Forms.Panel()
        Me.CmdAusführen = New System.Windows.Forms.Button()
        Me.PanelDGV = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LblWert = New System.Windows.Forms.Label()
        Me.TxtWert = New System.Windows.Forms.TextBox()
        Me.LblDSZeiger = New System.Windows.Forms.Label()
        Me.CmdDSLast = New System.Windows.Forms.Button()
        Me.CmdDSNext = New System.Windows.Forms.Button()
        Me.CmdDSPrev = New System.Windows.Forms.Button()
        Me.CmdDSFirst = New System.Windows.Forms.Button()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TPTabellen = New System.Windows.Forms.TabPage()
        Me.TPHTML2RTF = New System.Windows.Forms.TabPage()
        Me.TxtRTFArtNr = New System.Windows.Forms.TextBox()
        Me.LinkLabelPandoc = New System.Windows.Forms.LinkLabel()
        Me.LblPandocHinweise = New System.Windows.Forms.Label()
        Me.LblFortschritt = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CmdStartHTML2RTF = New System.Windows.Forms.Button()
        Me.ComboHtml2RtfZielfeld = New System.Windows.Forms.ComboBox()
        Me.LblHtml2RtfZielfeld = New System.Windows.Forms.Label()
        Me.ComboHtml2RtfQuellfeld = New System.Windows.Forms.ComboBox()
        Me.LblHtml2RtfQuellfeld = New System.Windows.Forms.Label()
        Me.LblHTML2RTFHinweis = New System.Windows.Forms.Label()
        Me.LblRechtsUnten = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBPIndizes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAuswahl.SuspendLayout()
        Me.PanelDGV.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TPTabellen.SuspendLayout()
        Me.TPHTML2RTF.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(797, 41)
        Me.PanelOben.TabIndex = 3
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(432, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "büro+ / erp complete Tabellen, Felder und Indizes"
        '
        'ComboBPTabellen
        '
        Me.ComboBPTabellen.FormattingEnabled = True
        Me.ComboBPTabellen.Location = New System.Drawing.Point(16, 23)
        Me.ComboBPTabellen.Name = "ComboBPTabellen"
        Me.ComboBPTabellen.Size = New System.Drawing.Size(285, 21)
        Me.ComboBPTabellen.TabIndex = 0
        '
        'LblBPTabellen
        '
        Me.LblBPTabellen.AutoSize = True
        Me.LblBPTabellen.Location = New System.Drawing.Point(13, 7)
        Me.LblBPTabellen.Name = "LblBPTabellen"
        Me.LblBPTabellen.Size = New System.Drawing.Size(91, 13)
        Me.LblBPTabellen.TabIndex = 5
        Me.LblBPTabellen.Text = "Tabellen im büro+"
        '
        'DGVBPFelder
        '
        Me.DGVBPFelder.AllowUserToAddRows = False
        Me.DGVBPFelder.AllowUserToDeleteRows = False
        Me.DGVBPFelder.AllowUserToOrderColumns = True
        Me.DGVBPFelder.AllowUserToResizeRows = False
        Me.DGVBPFelder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGVBPFelder.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGVBPFelder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBPFelder.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGVHeaderFeldname, Me.DGVHeaderBeschreibung, Me.DGVHeaderTyp, Me.DGVHeaderLänge})
        Me.DGVBPFelder.Location = New System.Drawing.Point(16, 33)
        Me.DGVBPFelder.Name = "DGVBPFelder"
        Me.DGVBPFelder.ReadOnly = True
        Me.DGVBPFelder.RowHeadersVisible = False
        Me.DGVBPFelder.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVBPFelder.Size = New System.Drawing.Size(738, 169)
        Me.DGVBPFelder.TabIndex = 4
        '
        'DGVHeaderFeldname
        '
        Me.DGVHeaderFeldname.HeaderText = "Name"
        Me.DGVHeaderFeldname.Name = "DGVHeaderFeldname"
        Me.DGVHeaderFeldname.ReadOnly = True
        Me.DGVHeaderFeldname.Width = 60
        '
        'DGVHeaderBeschreibung
        '
        Me.DGVHeaderBeschreibung.HeaderText = "Beschreibung"
        Me.DGVHeaderBeschreibung.Name = "DGVHeaderBeschreibung"
        Me.DGVHeaderBeschreibung.ReadOnly = True
        Me.DGVHeaderBeschreibung.Width = 97
        '
        'DGVHeaderTyp
        '
        Me.DGVHeaderTyp.HeaderText = "Typ"
        Me.DGVHeaderTyp.Name = "DGVHeaderTyp"
        Me.DGVHeaderTyp.ReadOnly = True
        Me.DGVHeaderTyp.Width = 50
        '
        'DGVHeaderLänge
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DGVHeaderLänge.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVHeaderLänge.HeaderText = "Länge"
        Me.DGVHeaderLänge.Name = "DGVHeaderLänge"
        Me.DGVHeaderLänge.ReadOnly = True
        Me.DGVHeaderLänge.Width = 62
        '
        'LblBPFelder
        '
        Me.LblBPFelder.AutoSize = True
        Me.LblBPFelder.Location = New System.Drawing.Point(13, 11)
        Me.LblBPFelder.Name = "LblBPFelder"
        Me.LblBPFelder.Size = New System.Drawing.Size(103, 13)
        Me.LblBPFelder.TabIndex = 32
        Me.LblBPFelder.Text = "Felder in der Tabelle"
        '
        'LblBPIndizes
        '
        Me.LblBPIndizes.AutoSize = True
        Me.LblBPIndizes.Location = New System.Drawing.Point(13, 0)
        Me.LblBPIndizes.Name = "LblBPIndizes"
        Me.LblBPIndizes.Size = New System.Drawing.Size(107, 13)
        Me.LblBPIndizes.TabIndex = 34
        Me.LblBPIndizes.Text = "Indizes in der Tabelle"
        '
        'DGVBPIndizes
        '
        Me.DGVBPIndizes.AllowUserToAddRows = False
        Me.DGVBPIndizes.AllowUserToDeleteRows = False
        Me.DGVBPIndizes.AllowUserToOrderColumns = True
        Me.DGVBPIndizes.AllowUserToResizeRows = False
        Me.DGVBPIndizes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGVBPIndizes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGVBPIndizes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBPIndizes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.POS, Me.DGVHeaderIndexName, Me.DGVHeaderIndexBeschreibung, Me.DGVHeaderIndexFeldname, Me.DGVHeaderIndexFeldbeschreibung})
        Me.DGVBPIndizes.Location = New System.Drawing.Point(16, 16)
        Me.DGVBPIndizes.Name = "DGVBPIndizes"
        Me.DGVBPIndizes.ReadOnly = True
        Me.DGVBPIndizes.RowHeadersVisible = False
        Me.DGVBPIndizes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVBPIndizes.Size = New System.Drawing.Size(456, 179)
        Me.DGVBPIndizes.TabIndex = 0
        '
        'POS
        '
        Me.POS.HeaderText = "Pos"
        Me.POS.Name = "POS"
        Me.POS.ReadOnly = True
        Me.POS.Visible = False
        Me.POS.Width = 31
        '
        'DGVHeaderIndexName
        '
        Me.DGVHeaderIndexName.HeaderText = "Name"
        Me.DGVHeaderIndexName.Name = "DGVHeaderIndexName"
        Me.DGVHeaderIndexName.ReadOnly = True
        Me.DGVHeaderIndexName.Width = 60
        '
        'DGVHeaderIndexBeschreibung
        '
        Me.DGVHeaderIndexBeschreibung.HeaderText = "Beschreibung"
        Me.DGVHeaderIndexBeschreibung.Name = "DGVHeaderIndexBeschreibung"
        Me.DGVHeaderIndexBeschreibung.ReadOnly = True
        Me.DGVHeaderIndexBeschreibung.Width = 97
        '
        'DGVHeaderIndexFeldname
        '
        Me.DGVHeaderIndexFeldname.HeaderText = "Feldname"
        Me.DGVHeaderIndexFeldname.Name = "DGVHeaderIndexFeldname"
        Me.DGVHeaderIndexFeldname.ReadOnly = True
        Me.DGVHeaderIndexFeldname.Width = 78
        '
        'DGVHeaderIndexFeldbeschreibung
        '
        Me.DGVHeaderIndexFeldbeschreibung.HeaderText = "Feldbeschreibung"
        Me.DGVHeaderIndexFeldbeschreibung.Name = "DGVHeaderIndexFeldbeschreibung"
        Me.DGVHeaderIndexFeldbeschreibung.ReadOnly = True
        Me.DGVHeaderIndexFeldbeschreibung.Width = 116
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBarFortschritt.Location = New System.Drawing.Point(307, 23)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(390, 21)
        Me.PBarFortschritt.TabIndex = 35
        '
        'PanelAuswahl
        '
        Me.PanelAuswahl.BackColor = System.Drawing.Color.LightSteelBlue
        Me.PanelAuswahl.Controls.Add(Me.CmdAusführen)
        Me.PanelAuswahl.Controls.Add(Me.ComboBPTabellen)
        Me.PanelAuswahl.Controls.Add(Me.PBarFortschritt)
        Me.PanelAuswahl.Controls.Add(Me.LblBPTabellen)
        Me.PanelAuswahl.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelAuswahl.Location = New System.Drawing.Point(3, 3)
        Me.PanelAuswahl.Name = "PanelAuswahl"
        Me.PanelAuswahl.Size = New System.Drawing.Size(763, 89)
        Me.PanelAuswahl.TabIndex = 36
        '
        'CmdAusführen
        '
        Me.CmdAusführen.Location = New System.Drawing.Point(307, 50)
        Me.CmdAusführen.Name = "CmdAusführen"
        Me.CmdAusführen.Size = New System.Drawing.Size(375, 28)
        Me.CmdAusführen.TabIndex = 1
        Me.CmdAusführen.Text = "Ausführen"
        Me.CmdAusführen.UseVisualStyleBackColor = True
        Me.CmdAusführen.Visible = False
        '
        'PanelDGV
        '
        Me.PanelDGV.Controls.Add(Me.SplitContainer1)
        Me.PanelDGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelDGV.Location = New System.Drawing.Point(3, 92)
        Me.PanelDGV.MinimumSize = New System.Drawing.Size(820, 378)
        Me.PanelDGV.Name = "PanelDGV"
        Me.PanelDGV.Size = New System.Drawing.Size(820, 407)
        Me.PanelDGV.TabIndex = 37
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.MinimumSize = New System.Drawing.Size(750, 350)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblWert)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TxtWert)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblDSZeiger)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdDSLast)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdDSNext)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdDSPrev)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CmdDSFirst)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGVBPFelder)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblBPFelder)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.SplitContainer1.Panel2.Controls.Add(Me.DGVBPIndizes)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblBPIndizes)
        Me.SplitContainer1.Size = New System.Drawing.Size(820, 407)
        Me.SplitContainer1.SplitterDistance = 205
        Me.SplitContainer1.TabIndex = 0
        '
        'LblWert
        '
        Me.LblWert.Location = New System.Drawing.Point(509, 10)
        Me.LblWert.Name = "LblWert"
        Me.LblWert.Size = New System.Drawing.Size(125, 13)
        Me.LblWert.TabIndex = 37
        Me.LblWert.Text = "Wert"
        Me.LblWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtWert
        '
        Me.TxtWert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtWert.Location = New System.Drawing.Point(640, 7)
        Me.TxtWert.Name = "TxtWert"
        Me.TxtWert.ReadOnly = True
        Me.TxtWert.Size = New System.Drawing.Size(114, 20)
        Me.TxtWert.TabIndex = 36
        '
        'LblDSZeiger
        '
        Me.LblDSZeiger.Location = New System.Drawing.Point(377, 5)
        Me.LblDSZeiger.Name = "LblDSZeiger"
        Me.LblDSZeiger.Size = New System.Drawing.Size(64, 25)
        Me.LblDSZeiger.TabIndex = 35
        Me.LblDSZeiger.Text = "? / ???"
        Me.LblDSZeiger.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdDSLast
        '
        Me.CmdDSLast.Enabled = False
        Me.CmdDSLast.Location = New System.Drawing.Point(478, 5)
        Me.CmdDSLast.Name = "CmdDSLast"
        Me.CmdDSLast.Size = New System.Drawing.Size(25, 25)
        Me.CmdDSLast.TabIndex = 3
        Me.CmdDSLast.Text = ">|"
        Me.CmdDSLast.UseVisualStyleBackColor = True
        '
        'CmdDSNext
        '
        Me.CmdDSNext.Enabled = False
        Me.CmdDSNext.Location = New System.Drawing.Point(447, 5)
        Me.CmdDSNext.Name = "CmdDSNext"
        Me.CmdDSNext.Size = New System.Drawing.Size(25, 25)
        Me.CmdDSNext.TabIndex = 2
        Me.CmdDSNext.Text = ">"
        Me.CmdDSNext.UseVisualStyleBackColor = True
        '
        'CmdDSPrev
        '
        Me.CmdDSPrev.Enabled = False
        Me.CmdDSPrev.Location = New System.Drawing.Point(346, 5)
        Me.CmdDSPrev.Name = "CmdDSPrev"
        Me.CmdDSPrev.Size = New System.Drawing.Size(25, 25)
        Me.CmdDSPrev.TabIndex = 1
        Me.CmdDSPrev.Text = "<"
        Me.CmdDSPrev.UseVisualStyleBackColor = True
        '
        'CmdDSFirst
        '
        Me.CmdDSFirst.Enabled = False
        Me.CmdDSFirst.Location = New System.Drawing.Point(315, 5)
        Me.CmdDSFirst.Name = "CmdDSFirst"
        Me.CmdDSFirst.Size = New System.Drawing.Size(25, 25)
        Me.CmdDSFirst.TabIndex = 0
        Me.CmdDSFirst.Text = "|<"
        Me.CmdDSFirst.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TPTabellen)
        Me.TabControl.Controls.Add(Me.TPHTML2RTF)
        Me.TabControl.Location = New System.Drawing.Point(0, 41)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(777, 528)
        Me.TabControl.TabIndex = 38
        '
        'TPTabellen
        '
        Me.TPTabellen.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TPTabellen.Controls.Add(Me.PanelDGV)
        Me.TPTabellen.Controls.Add(Me.PanelAuswahl)
        Me.TPTabellen.Location = New System.Drawing.Point(4, 22)
        Me.TPTabellen.Name = "TPTabellen"
        Me.TPTabellen.Padding = New System.Windows.Forms.Padding(3)
        Me.TPTabellen.Size = New System.Drawing.Size(769, 502)
        Me.TPTabellen.TabIndex = 0
        Me.TPTabellen.Text = "Tabellen"
        '
        'TPHTML2RTF
        '
        Me.TPHTML2RTF.BackColor = System.Drawing.Color.LightSteelBlue
        Me.TPHTML2RTF.Controls.Add(Me.TxtRTFArtNr)
        Me.TPHTML2RTF.Controls.Add(Me.LinkLabelPandoc)
        Me.TPHTML2RTF.Controls.Add(Me.LblPandocHinweise)
        Me.TPHTML2RTF.Controls.Add(Me.LblFortschritt)
        Me.TPHTML2RTF.Controls.Add(Me.ProgressBar1)
        Me.TPHTML2RTF.Controls.Add(Me.CmdStartHTML2RTF)
        Me.TPHTML2RTF.Controls.Add(Me.ComboHtml2RtfZielfeld)
        Me.TPHTML2RTF.Controls.Add(Me.LblHtml2RtfZielfeld)
        Me.TPHTML2RTF.Controls.Add(Me.ComboHtml2RtfQuellfeld)
        Me.TPHTML2RTF.Controls.Add(Me.LblHtml2RtfQuellfeld)
        Me.TPHTML2RTF.Controls.Add(Me.LblHTML2RTFHinweis)
        Me.TPHTML2RTF.Location = New System.Drawing.Point(4, 22)
        Me.TPHTML2RTF.Name = "TPHTML2RTF"
        Me.TPHTML2RTF.Padding = New System.Windows.Forms.Padding(3)
        Me.TPHTML2RTF.Size = New System.Drawing.Size(769, 502)
        Me.TPHTML2RTF.TabIndex = 1
        Me.TPHTML2RTF.Text = "Html zu RTF"
        '
        'TxtRTFArtNr
        '
        Me.TxtRTFArtNr.Location = New System.Drawing.Point(9, 214)
        Me.TxtRTFArtNr.Multiline = True
        Me.TxtRTFArtNr.Name = "TxtRTFArtNr"
        Me.TxtRTFArtNr.ReadOnly = True
        Me.TxtRTFArtNr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtRTFArtNr.Size = New System.Drawing.Size(317, 198)
        Me.TxtRTFArtNr.TabIndex = 24
        Me.TxtRTFArtNr.Visible = False
        '
        'LinkLabelPandoc
        '
        Me.LinkLabelPandoc.AutoSize = True
        Me.LinkLabelPandoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelPandoc.Location = New System.Drawing.Point(9, 191)
        Me.LinkLabelPandoc.Name = "LinkLabelPandoc"
        Me.LinkLabelPandoc.Size = New System.Drawing.Size(494, 20)
        Me.LinkLabelPandoc.TabIndex = 23
        Me.LinkLabelPandoc.TabStop = True
        Me.LinkLabelPandoc.Text = "https://www.toolsdl.example/Dateien/V5/Pandoc/pandoc.exe"
        '
        'LblPandocHinweise
        '
        Me.LblPandocHinweise.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblPandocHinweise.Location = New System.Drawing.Point(9, 109)
        Me.LblPandocHinweise.Name = "LblPandocHinweise"
        Me.LblPandocHinweise.Size = New System.Drawing.Size(688, 72)
        Me.LblPandocHinweise.TabIndex = 22
        Me.LblPandocHinweise.Text = "Label1"
        '
        'LblFortschritt
        '
        Me.LblFortschritt.AutoSize = True
        Me.LblFortschritt.Location = New System.Drawing.Point(547, 61)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(56, 13)
        Me.LblFortschritt.TabIndex = 21
        Me.LblFortschritt.Text = "0/0 Artikel"
        Me.LblFortschritt.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(343, 59)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(198, 20)
        Me.ProgressBar1.TabIndex = 20
        Me.ProgressBar1.Visible = False
        '
        'CmdStartHTML2RTF
        '
        Me.CmdStartHTML2RTF.Location = New System.Drawing.Point(343, 84)
        Me.CmdStartHTML2RTF.Name = "CmdStartHTML2RTF"
        Me.CmdStartHTML2RTF.Size = New System.Drawing.Size(137, 22)
        Me.CmdStartHTML2RTF.TabIndex = 19
        Me.CmdStartHTML2RTF.Text = "HTML in RTF convertieren"
        Me.CmdStartHTML2RTF.UseVisualStyleBackColor = True
        '
        'ComboHtml2RtfZielfeld
        '
        Me.ComboHtml2RtfZielfeld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHtml2RtfZielfeld.FormattingEnabled = True
        Me.ComboHtml2RtfZielfeld.Location = New System.Drawing.Point(243, 85)
        Me.ComboHtml2RtfZielfeld.Name = "ComboHtml2RtfZielfeld"
        Me.ComboHtml2RtfZielfeld.Size = New System.Drawing.Size(83, 21)
        Me.ComboHtml2RtfZielfeld.TabIndex = 17
        '
        'LblHtml2RtfZielfeld
        '
        Me.LblHtml2RtfZielfeld.AutoSize = True
        Me.LblHtml2RtfZielfeld.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHtml2RtfZielfeld.Location = New System.Drawing.Point(9, 88)
        Me.LblHtml2RtfZielfeld.Name = "LblHtml2RtfZielfeld"
        Me.LblHtml2RtfZielfeld.Size = New System.Drawing.Size(158, 13)
        Me.LblHtml2RtfZielfeld.TabIndex = 15
        Me.LblHtml2RtfZielfeld.Text = "Zielfeld (RTF Text) Artikel."
        '
        'ComboHtml2RtfQuellfeld
        '
        Me.ComboHtml2RtfQuellfeld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHtml2RtfQuellfeld.FormattingEnabled = True
        Me.ComboHtml2RtfQuellfeld.Location = New System.Drawing.Point(243, 58)
        Me.ComboHtml2RtfQuellfeld.Name = "ComboHtml2RtfQuellfeld"
        Me.ComboHtml2RtfQuellfeld.Size = New System.Drawing.Size(83, 21)
        Me.ComboHtml2RtfQuellfeld.TabIndex = 18
        '
        'LblHtml2RtfQuellfeld
        '
        Me.LblHtml2RtfQuellfeld.AutoSize = True
        Me.LblHtml2RtfQuellfeld.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHtml2RtfQuellfeld.Location = New System.Drawing.Point(9, 61)
        Me.LblHtml2RtfQuellfeld.Name = "LblHtml2RtfQuellfeld"
        Me.LblHtml2RtfQuellfeld.Size = New System.Drawing.Size(228, 13)
        Me.LblHtml2RtfQuellfeld.TabIndex = 16
        Me.LblHtml2RtfQuellfeld.Text = "Quellfeld (HTML Quellcode): ARTIKEL."
        '
        'LblHTML2RTFHinweis
        '
        Me.LblHTML2RTFHinweis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblHTML2RTFHinweis.Location = New System.Drawing.Point(9, 12)
        Me.LblHTML2RTFHinweis.Name = "LblHTML2RTFHinweis"
        Me.LblHTML2RTFHinweis.Size = New System.Drawing.Size(688, 34)
        Me.LblHTML2RTFHinweis.TabIndex = 14
        Me.LblHTML2RTFHinweis.Text = "Mit dieser Funktion haben Sie die Möglichkeit vorhandene Artikeltexte in Artikelbe" &
    "zeichnungen, die dort als HTML Quellcode hinterlegt sind in RTF umzuwandeln."
        '
        'LblRechtsUnten
        '
        Me.LblRechtsUnten.AutoSize = True
        Me.LblRechtsUnten.Location = New System.Drawing.Point(783, 556)
        Me.LblRechtsUnten.Name = "LblRechtsUnten"
        Me.LblRechtsUnten.Size = New System.Drawing.Size(10, 13)
        Me.LblRechtsUnten.TabIndex = 38
        Me.LblRechtsUnten.Text = "."
        '
        'FrmEinstReorgBPTabellen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(797, 581)
        Me.Controls.Add(Me.LblRechtsUnten)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgBPTabellen"
        Me.Text = "FrmEinstReorgBPTabellen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBPIndizes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAuswahl.ResumeLayout(False)
        Me.PanelAuswahl.PerformLayout()
        Me.PanelDGV.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.TPTabellen.ResumeLayout(False)
        Me.TPHTML2RTF.ResumeLayout(False)
        Me.TPHTML2RTF.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents ComboBPTabellen As ComboBox
    Friend WithEvents LblBPTabellen As Label
    Friend WithEvents DGVBPFelder As DataGridView
    Friend WithEvents DGVHeaderFeldname As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderBeschreibung As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderTyp As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderLänge As DataGridViewTextBoxColumn
    Friend WithEvents LblBPFelder As Label
    Friend WithEvents LblBPIndizes As Label
    Friend WithEvents DGVBPIndizes As DataGridView
    Friend WithEvents PBarFortschritt As ProgressBar
    Friend WithEvents PanelAuswahl As Panel
    Friend WithEvents PanelDGV As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents POS As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderIndexName As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderIndexBeschreibung As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderIndexFeldname As DataGridViewTextBoxColumn
    Friend WithEvents DGVHeaderIndexFeldbeschreibung As DataGridViewTextBoxColumn
    Friend WithEvents CmdAusführen As Button
    Friend WithEvents LblWert As Label
    Friend WithEvents TxtWert As TextBox
    Friend WithEvents LblDSZeiger As Label
    Friend WithEvents CmdDSLast As Button
    Friend WithEvents CmdDSNext As Button
    Friend WithEvents CmdDSPrev As Button
    Friend WithEvents CmdDSFirst As Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TPTabellen As TabPage
    Friend WithEvents TPHTML2RTF As TabPage
    Friend WithEvents TxtRTFArtNr As TextBox
    Friend WithEvents LinkLabelPandoc As LinkLabel
    Friend WithEvents LblPandocHinweise As Label
    Friend WithEvents LblFortschritt As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents CmdStartHTML2RTF As Button
    Friend WithEvents ComboHtml2RtfZielfeld As ComboBox
    Friend WithEvents LblHtml2RtfZielfeld As Label
    Friend WithEvents ComboHtml2RtfQuellfeld As ComboBox
    Friend WithEvents LblHtml2RtfQuellfeld As Label
    Friend WithEvents LblHTML2RTFHinweis As Label
    Friend WithEvents LblRechtsUnten As Label
End Class
