<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstSync))
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboVorschauDemoNr = New System.Windows.Forms.ComboBox()
        Me.CmdSearchID = New System.Windows.Forms.Button()
        Me.LblVorschauDemoNr = New System.Windows.Forms.Label()
        Me.CmdCheckAllForErrors = New System.Windows.Forms.Button()
        Me.CmdFeldListeAktualisieren = New System.Windows.Forms.Button()
        Me.LblPossibleValues = New System.Windows.Forms.Label()
        Me.LblFeldbeschreibung = New System.Windows.Forms.Label()
        Me.LblZielTabelle = New System.Windows.Forms.Label()
        Me.LblFeldTyp = New System.Windows.Forms.Label()
        Me.LblFeldname = New System.Windows.Forms.Label()
        Me.LblID = New System.Windows.Forms.Label()
        Me.DGVFelder = New PureComponents.EntrySet.Lists.LightGrid()
        Me.ChkFeldNoUpdate = New PureComponents.EntrySet.Controls.CheckBox()
        Me.TxtFeldzuweisung = New System.Windows.Forms.TextBox()
        Me.Chkinaktiv = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ChkGesperrt = New PureComponents.EntrySet.Controls.CheckBox()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.CmdLL_FX = New System.Windows.Forms.Button()
        Me.CmdVorgabe = New System.Windows.Forms.Button()
        Me.TxtVorgabe = New System.Windows.Forms.TextBox()
        Me.CmdVorgabeUebernehmen = New System.Windows.Forms.Button()
        Me.CmdVorgabeClose = New System.Windows.Forms.Button()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.ComboVorschauDemoNr)
        Me.PanelOben.Controls.Add(Me.CmdSearchID)
        Me.PanelOben.Controls.Add(Me.LblVorschauDemoNr)
        Me.PanelOben.Controls.Add(Me.CmdCheckAllForErrors)
        Me.PanelOben.Controls.Add(Me.CmdFeldListeAktualisieren)
        Me.PanelOben.Controls.Add(Me.LblPossibleValues)
        Me.PanelOben.Controls.Add(Me.LblFeldbeschreibung)
        Me.PanelOben.Controls.Add(Me.LblZielTabelle)
        Me.PanelOben.Controls.Add(Me.LblFeldTyp)
        Me.PanelOben.Controls.Add(Me.LblFeldname)
        Me.PanelOben.Controls.Add(Me.LblID)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(868, 46)
        Me.PanelOben.TabIndex = 0
        '
        'ComboVorschauDemoNr
        '
        Me.ComboVorschauDemoNr.FormattingEnabled = True
        Me.ComboVorschauDemoNr.Location = New System.Drawing.Point(195, 11)
        Me.ComboVorschauDemoNr.Name = "ComboVorschauDemoNr"
        Me.ComboVorschauDemoNr.Size = New System.Drawing.Size(353, 21)
        Me.ComboVorschauDemoNr.TabIndex = 28
        '
        'CmdSearchID
        '
        Me.CmdSearchID.BackColor = System.Drawing.Color.Blue
        Me.CmdSearchID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSearchID.ForeColor = System.Drawing.Color.White
        Me.CmdSearchID.Location = New System.Drawing.Point(43, 9)
        Me.CmdSearchID.Name = "CmdSearchID"
        Me.CmdSearchID.Size = New System.Drawing.Size(51, 25)
        Me.CmdSearchID.TabIndex = 27
        Me.CmdSearchID.Text = "ID=?"
        Me.CmdSearchID.UseVisualStyleBackColor = False
        '
        'LblVorschauDemoNr
        '
        Me.LblVorschauDemoNr.AutoSize = True
        Me.LblVorschauDemoNr.ForeColor = System.Drawing.Color.White
        Me.LblVorschauDemoNr.Location = New System.Drawing.Point(100, 15)
        Me.LblVorschauDemoNr.Name = "LblVorschauDemoNr"
        Me.LblVorschauDemoNr.Size = New System.Drawing.Size(89, 13)
        Me.LblVorschauDemoNr.TabIndex = 25
        Me.LblVorschauDemoNr.Text = "Vorschaunummer"
        Me.LblVorschauDemoNr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdCheckAllForErrors
        '
        Me.CmdCheckAllForErrors.Image = CType(resources.GetObject("CmdCheckAllForErrors.Image"), System.Drawing.Image)
        Me.CmdCheckAllForErrors.Location = New System.Drawing.Point(12, 9)
        Me.CmdCheckAllForErrors.Name = "CmdCheckAllForErrors"
        Me.CmdCheckAllForErrors.Size = New System.Drawing.Size(25, 25)
        Me.CmdCheckAllForErrors.TabIndex = 22
        Me.CmdCheckAllForErrors.UseVisualStyleBackColor = True
        '
        'CmdFeldListeAktualisieren
        '
        Me.CmdFeldListeAktualisieren.Image = CType(resources.GetObject("CmdFeldListeAktualisieren.Image"), System.Drawing.Image)
        Me.CmdFeldListeAktualisieren.Location = New System.Drawing.Point(801, 9)
        Me.CmdFeldListeAktualisieren.Name = "CmdFeldListeAktualisieren"
        Me.CmdFeldListeAktualisieren.Size = New System.Drawing.Size(25, 25)
        Me.CmdFeldListeAktualisieren.TabIndex = 22
        Me.CmdFeldListeAktualisieren.UseVisualStyleBackColor = True
        Me.CmdFeldListeAktualisieren.Visible = False
        '
        'LblPossibleValues
        '
        Me.LblPossibleValues.Location = New System.Drawing.Point(669, 9)
        Me.LblPossibleValues.Name = "LblPossibleValues"
        Me.LblPossibleValues.Size = New System.Drawing.Size(45, 13)
        Me.LblPossibleValues.TabIndex = 10
        Me.LblPossibleValues.Text = "PossibleValues"
        '
        'LblFeldbeschreibung
        '
        Me.LblFeldbeschreibung.Location = New System.Drawing.Point(623, 27)
        Me.LblFeldbeschreibung.Name = "LblFeldbeschreibung"
        Me.LblFeldbeschreibung.Size = New System.Drawing.Size(91, 13)
        Me.LblFeldbeschreibung.TabIndex = 7
        Me.LblFeldbeschreibung.Text = "Feldbeschreibung"
        '
        'LblZielTabelle
        '
        Me.LblZielTabelle.Location = New System.Drawing.Point(597, 6)
        Me.LblZielTabelle.Name = "LblZielTabelle"
        Me.LblZielTabelle.Size = New System.Drawing.Size(42, 13)
        Me.LblZielTabelle.TabIndex = 5
        Me.LblZielTabelle.Text = "ZielTabelle"
        '
        'LblFeldTyp
        '
        Me.LblFeldTyp.Location = New System.Drawing.Point(572, 27)
        Me.LblFeldTyp.Name = "LblFeldTyp"
        Me.LblFeldTyp.Size = New System.Drawing.Size(45, 13)
        Me.LblFeldTyp.TabIndex = 4
        Me.LblFeldTyp.Text = "FeldTyp"
        '
        'LblFeldname
        '
        Me.LblFeldname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFeldname.AutoSize = True
        Me.LblFeldname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFeldname.Location = New System.Drawing.Point(723, 14)
        Me.LblFeldname.Name = "LblFeldname"
        Me.LblFeldname.Size = New System.Drawing.Size(61, 13)
        Me.LblFeldname.TabIndex = 3
        Me.LblFeldname.Text = "Feldname"
        Me.LblFeldname.Visible = False
        '
        'LblID
        '
        Me.LblID.Location = New System.Drawing.Point(645, 6)
        Me.LblID.Name = "LblID"
        Me.LblID.Size = New System.Drawing.Size(18, 13)
        Me.LblID.TabIndex = 2
        Me.LblID.Text = "ID"
        '
        'DGVFelder
        '
        Me.DGVFelder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVFelder.HeaderText = "Feldzuweisungen für Kategoriesprachen"
        Me.DGVFelder.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVFelder.Localization = LightGridLocalization1
        Me.DGVFelder.Location = New System.Drawing.Point(0, 46)
        Me.DGVFelder.Name = "DGVFelder"
        Me.DGVFelder.ShowFilterRow = False
        Me.DGVFelder.ShowFxText = False
        Me.DGVFelder.ShowInsertRow = False
        Me.DGVFelder.ShowListNavigator = False
        Me.DGVFelder.ShowStatusRow = False
        Me.DGVFelder.ShowTotalRow = False
        Me.DGVFelder.Size = New System.Drawing.Size(868, 427)
        Me.DGVFelder.StatusRowMode = PureComponents.EntrySet.Lists.LightGridStatusRowMode.ModifiedFlag
        Me.DGVFelder.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle1
        LightGridStyle1.BandStyle = LightGridBandStyle1
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle1
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle1
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle1
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGVFelder.Style = LightGridStyle1
        Me.DGVFelder.TabIndex = 1
        '
        'ChkFeldNoUpdate
        '
        Me.ChkFeldNoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkFeldNoUpdate.Description = Nothing
        Me.ChkFeldNoUpdate.Location = New System.Drawing.Point(597, 585)
        Me.ChkFeldNoUpdate.Name = "ChkFeldNoUpdate"
        Me.ChkFeldNoUpdate.Size = New System.Drawing.Size(113, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.ChkFeldNoUpdate.Style = CheckBoxStyle1
        Me.ChkFeldNoUpdate.TabIndex = 4
        Me.ChkFeldNoUpdate.Tag = "INDIREKT"
        Me.ChkFeldNoUpdate.Text = "nicht aktualisieren"
        Me.ChkFeldNoUpdate.Visible = False
        '
        'TxtFeldzuweisung
        '
        Me.TxtFeldzuweisung.AllowDrop = True
        Me.TxtFeldzuweisung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtFeldzuweisung.Location = New System.Drawing.Point(134, 481)
        Me.TxtFeldzuweisung.Multiline = True
        Me.TxtFeldzuweisung.Name = "TxtFeldzuweisung"
        Me.TxtFeldzuweisung.Size = New System.Drawing.Size(661, 64)
        Me.TxtFeldzuweisung.TabIndex = 5
        Me.TxtFeldzuweisung.Tag = "indirekt"
        '
        'Chkinaktiv
        '
        Me.Chkinaktiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Chkinaktiv.Description = Nothing
        Me.Chkinaktiv.Location = New System.Drawing.Point(737, 582)
        Me.Chkinaktiv.Name = "Chkinaktiv"
        Me.Chkinaktiv.Size = New System.Drawing.Size(63, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.Chkinaktiv.Style = CheckBoxStyle2
        Me.Chkinaktiv.TabIndex = 8
        Me.Chkinaktiv.Tag = "INDIREKT"
        Me.Chkinaktiv.Text = "Inaktiv?"
        Me.Chkinaktiv.Visible = False
        '
        'ChkGesperrt
        '
        Me.ChkGesperrt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkGesperrt.Description = Nothing
        Me.ChkGesperrt.Location = New System.Drawing.Point(14, 585)
        Me.ChkGesperrt.Name = "ChkGesperrt"
        Me.ChkGesperrt.Size = New System.Drawing.Size(509, 20)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxLabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.ChkGesperrt.Style = CheckBoxStyle3
        Me.ChkGesperrt.TabIndex = 12
        Me.ChkGesperrt.Text = "Gesperrt - Die Eingabe einer anderen Zuweisung ist bei diesem Feld nicht möglich"
        Me.ChkGesperrt.Visible = False
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'LblVorschau
        '
        Me.LblVorschau.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblVorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblVorschau.Location = New System.Drawing.Point(105, 548)
        Me.LblVorschau.Name = "LblVorschau"
        Me.LblVorschau.Size = New System.Drawing.Size(690, 31)
        Me.LblVorschau.TabIndex = 24
        Me.LblVorschau.Text = "Vorschau"
        '
        'CmdLL_FX
        '
        Me.CmdLL_FX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdLL_FX.Image = CType(resources.GetObject("CmdLL_FX.Image"), System.Drawing.Image)
        Me.CmdLL_FX.Location = New System.Drawing.Point(105, 481)
        Me.CmdLL_FX.Name = "CmdLL_FX"
        Me.CmdLL_FX.Size = New System.Drawing.Size(23, 64)
        Me.CmdLL_FX.TabIndex = 23
        Me.CmdLL_FX.UseVisualStyleBackColor = True
        '
        'CmdVorgabe
        '
        Me.CmdVorgabe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdVorgabe.Image = CType(resources.GetObject("CmdVorgabe.Image"), System.Drawing.Image)
        Me.CmdVorgabe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdVorgabe.Location = New System.Drawing.Point(23, 479)
        Me.CmdVorgabe.Name = "CmdVorgabe"
        Me.CmdVorgabe.Size = New System.Drawing.Size(73, 23)
        Me.CmdVorgabe.TabIndex = 22
        Me.CmdVorgabe.Text = "&Vorgabe"
        Me.CmdVorgabe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdVorgabe.UseVisualStyleBackColor = True
        '
        'TxtVorgabe
        '
        Me.TxtVorgabe.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.TxtVorgabe.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtVorgabe.Location = New System.Drawing.Point(221, 195)
        Me.TxtVorgabe.Multiline = True
        Me.TxtVorgabe.Name = "TxtVorgabe"
        Me.TxtVorgabe.Size = New System.Drawing.Size(368, 145)
        Me.TxtVorgabe.TabIndex = 29
        Me.TxtVorgabe.Text = "VORGABE - NICHT SICHTBAR"
        Me.TxtVorgabe.Visible = False
        '
        'CmdVorgabeUebernehmen
        '
        Me.CmdVorgabeUebernehmen.Image = My.Resources.Resources.arrow_down
        Me.CmdVorgabeUebernehmen.Location = New System.Drawing.Point(195, 254)
        Me.CmdVorgabeUebernehmen.Name = "CmdVorgabeUebernehmen"
        Me.CmdVorgabeUebernehmen.Size = New System.Drawing.Size(20, 40)
        Me.CmdVorgabeUebernehmen.TabIndex = 26
        Me.CmdVorgabeUebernehmen.UseVisualStyleBackColor = True
        Me.CmdVorgabeUebernehmen.Visible = False
        '
        'CmdVorgabeClose
        '
        Me.CmdVorgabeClose.Image = CType(resources.GetObject("CmdVorgabeClose.Image"), System.Drawing.Image)
        Me.CmdVorgabeClose.Location = New System.Drawing.Point(195, 216)
        Me.CmdVorgabeClose.Name = "CmdVorgabeClose"
        Me.CmdVorgabeClose.Size = New System.Drawing.Size(20, 20)
        Me.CmdVorgabeClose.TabIndex = 25
        Me.CmdVorgabeClose.UseVisualStyleBackColor = True
        Me.CmdVorgabeClose.Visible = False
        '
        'FrmEinstSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(868, 616)
        Me.Controls.Add(Me.ChkGesperrt)
        Me.Controls.Add(Me.CmdVorgabeUebernehmen)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.CmdVorgabeClose)
        Me.Controls.Add(Me.CmdLL_FX)
        Me.Controls.Add(Me.TxtVorgabe)
        Me.Controls.Add(Me.ChkFeldNoUpdate)
        Me.Controls.Add(Me.DGVFelder)
        Me.Controls.Add(Me.TxtFeldzuweisung)
        Me.Controls.Add(Me.CmdVorgabe)
        Me.Controls.Add(Me.Chkinaktiv)
        Me.Controls.Add(Me.PanelOben)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmEinstSync"
        Me.Text = "Feldzuweisungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents DGVFelder As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents ChkFeldNoUpdate As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents TxtFeldzuweisung As System.Windows.Forms.TextBox
    Friend WithEvents Chkinaktiv As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblZielTabelle As System.Windows.Forms.Label
    Friend WithEvents LblFeldTyp As System.Windows.Forms.Label
    Friend WithEvents LblFeldname As System.Windows.Forms.Label
    Friend WithEvents LblID As System.Windows.Forms.Label
    Friend WithEvents LblFeldbeschreibung As System.Windows.Forms.Label
    Friend WithEvents ChkGesperrt As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblPossibleValues As System.Windows.Forms.Label
    Friend WithEvents Timer_VorschauDemoNr As Timer
    Friend WithEvents CmdVorgabe As Button
    Friend WithEvents CmdLL_FX As Button
    Friend WithEvents LblVorschau As Label
    Friend WithEvents LblVorschauDemoNr As Label
    Friend WithEvents CmdVorgabeUebernehmen As Button
    Friend WithEvents CmdVorgabeClose As Button
    Friend WithEvents TxtVorgabe As TextBox
    Friend WithEvents CmdFeldListeAktualisieren As Button
    Friend WithEvents CmdCheckAllForErrors As Button
    Friend WithEvents CmdSearchID As Button
    Friend WithEvents ComboVorschauDemoNr As ComboBox
End Class
