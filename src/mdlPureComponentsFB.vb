Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet.Lists

''' <summary>
''' Formularhilfen: die Eingabefelder eines Formulars aus / in APPPARAMETER (Pure_Formularfelder_*),
''' die LightGrid-Helfer und die Formular_*-Funktionen der Feldzuweisungsseite (FrmEinstSync). Die
''' Formular_*-Funktionen ohne Formular-Parameter arbeiten auf den Steuerelementen, die
''' GetAlleFormularControls zuletzt eingesammelt hat, und finden sie über ihren Namen.
''' </summary>
Module mdlPureComponentsFB

    ''' <summary>Ist das Zielfeld der gewählten Zeile ein Pflichtfeld? (FrmEinstSync setzt es je Zeile)</summary>
    Public Feldzuweisung_Ist_Pflichtfeld As Boolean

    ''' <summary>Name des Textfelds, in das der Formeleditor zuletzt geschrieben hat; "" = TxtFeldzuweisung.</summary>
    Public Formular_FX_LetztesZielFeld As String = ""

    ''' <summary>Die zuletzt von GetAlleFormularControls eingesammelten Steuerelemente.</summary>
    Private FormularControls As New List(Of Control)

#Region "Formularfelder <-> APPPARAMETER"

    ''' <summary>
    ''' Alle Steuerelemente des Formulars, auch die in Panels, Registern usw.; sie werden für die
    ''' Formular_*-Funktionen gemerkt.
    ''' </summary>
    Public Function GetAlleFormularControls(Formular As Control) As List(Of Control)
        Dim Liste As New List(Of Control)
        ControlsEinsammeln(Formular, Liste)
        FormularControls = Liste
        Return Liste
    End Function

    Private Sub ControlsEinsammeln(Behaelter As Control, Liste As List(Of Control))
        For Each Element As Control In Behaelter.Controls
            Liste.Add(Element)
            ControlsEinsammeln(Element, Liste)
        Next
    End Sub

    ''' <summary>Ein gemerktes Steuerelement über seinen Namen (ohne Beachtung der Groß-/Kleinschreibung).</summary>
    Private Function FC(Name As String) As Control
        Return FormularControls.FirstOrDefault(Function(Element) String.Equals(Element.Name, Name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' Füllt jedes Feld Txt&lt;Name&gt; (TextBox, EditBox) und Chk&lt;Name&gt; (CheckBox) des Formulars mit dem
    ''' Parameter &lt;Name&gt; der Tabelle, z.B. ChkAutologon mit AUTOLOGON. Felder mit dem Tag "indirekt"
    ''' verwaltet das Formular selbst. Steuerelemente: Nothing = alle des Formulars.
    ''' </summary>
    Public Sub Pure_Formularfelder_Laden(Formular As Form, Tabelle As String, Verbindung As FbConnection, Steuerelemente As List(Of Control))
        For Each Element As Control In Formularfelder(Formular, Steuerelemente)
            If TypeOf Element Is CheckBox Then
                CType(Element, CheckBox).Checked = FBGetProgrammParameter(Element.Name.Substring(3), FBProgramParameterType.BOOLEAN, Tabelle, Verbindung)
            Else
                Element.Text = FBGetProgrammParameter(Element.Name.Substring(3), Parametertyp(Element), Tabelle, Verbindung)
            End If
        Next
    End Sub

    ''' <summary>Schreibt die Felder wie bei Pure_Formularfelder_Laden zurück in die Tabelle.</summary>
    Public Sub Pure_Formularfelder_Schreiben(Formular As Form, Tabelle As String, Verbindung As FbConnection, Steuerelemente As List(Of Control))
        For Each Element As Control In Formularfelder(Formular, Steuerelemente)
            Dim Wert As Object = If(TypeOf Element Is CheckBox, CType(Element, CheckBox).Checked, CObj(Element.Text))
            FBSetProgrammParameter(Element.Name.Substring(3), Parametertyp(Element), Wert, Tabelle, Verbindung)
        Next
    End Sub

    Private Function Formularfelder(Formular As Form, Steuerelemente As List(Of Control)) As List(Of Control)
        If IsNothing(Steuerelemente) Then Steuerelemente = GetAlleFormularControls(Formular)
        Return Steuerelemente.Where(Function(Element) Element.Name.Length > 3 _
            AndAlso Not String.Equals(StringNOTDBNull(Element.Tag, ""), "indirekt", StringComparison.OrdinalIgnoreCase) _
            AndAlso ((TypeOf Element Is TextBox AndAlso Element.Name.StartsWith("Txt", StringComparison.OrdinalIgnoreCase)) _
                     OrElse (TypeOf Element Is CheckBox AndAlso Element.Name.StartsWith("Chk", StringComparison.OrdinalIgnoreCase)))).ToList
    End Function

    ''' <summary>CheckBox: BOOLEAN; TextBox mit PasswordChar: PASSWORD (verschlüsselt gespeichert); sonst STRING.</summary>
    Private Function Parametertyp(Element As Control) As FBProgramParameterType
        If TypeOf Element Is CheckBox Then Return FBProgramParameterType.BOOLEAN
        If CType(Element, TextBox).PasswordChar <> vbNullChar Then Return FBProgramParameterType.PASSWORD
        Return FBProgramParameterType.STRING
    End Function

#End Region

#Region "Feldzuweisungen (FrmEinstSync)"

    ''' <summary>Die Hilfsfelder mit den technischen Werten der gewählten Zeile sieht nur der Entwickler.</summary>
    Public Sub Formular_DontShowIDEInformation(Formular As Form)
        For Each Name As String In {"LblID", "LblFeldTyp", "LblZielTabelle", "LblFeldbeschreibung", "LblPossibleValues"}
            For Each Element As Control In Formular.Controls.Find(Name, True)
                Element.Visible = IsIde()
            Next
        Next
    End Sub

    ''' <summary>
    ''' Spaltennummern der Tabelle (Spaltenname in Großbuchstaben -> Index) in der Reihenfolge, in der
    ''' das LightGrid beim Binden die Spalten anlegt. Nothing = FBDataset, "" = FELDZUWEISUNGEN.
    ''' </summary>
    Public Function Formular_DGVFuellen(Datenset As DataSet, Tabellenname As String) As Hashtable
        If IsNothing(Datenset) Then Datenset = FBDataset
        If Tabellenname = "" Then Tabellenname = "FELDZUWEISUNGEN"
        Dim Spaltenindex As New Hashtable
        If Datenset.Tables.Contains(Tabellenname) Then
            For Each Spalte As DataColumn In Datenset.Tables(Tabellenname).Columns
                Spaltenindex(Spalte.ColumnName.ToUpper) = Spalte.Ordinal
            Next
        End If
        Return Spaltenindex
    End Function

    ''' <summary>Wählt die erste Zeile von DGVFelder, deren RowSelected sie ins Formular lädt; False ohne Zeilen.</summary>
    Public Function Formular_DGVShowFirstRow(Spaltenindex As Hashtable) As Boolean
        Dim Grid As LightGrid = FC("DGVFelder")
        If IsNothing(Grid) OrElse Spaltenindex.Count = 0 OrElse Grid.Rows.Count = 0 Then Return False
        Grid.ScrollToRow(0)
        Grid.CurrentRow = Grid.Rows(0)
        Return True
    End Function

    ''' <summary>Ein gesperrtes Feld (ChkGesperrt) bleibt, wie es ist: Formel nur lesbar, FX und Vorgabe aus, Hinweis sichtbar.</summary>
    Public Sub Formular_CheckGesperrt()
        Dim ChkGesperrt As CheckBox = FC("ChkGesperrt")
        ChkGesperrt.AutoCheck = False
        ChkGesperrt.Visible = ChkGesperrt.Checked
        CType(FC("TxtFeldzuweisung"), TextBox).ReadOnly = ChkGesperrt.Checked
        FC("CmdVorgabe").Enabled = Not ChkGesperrt.Checked
        If ChkGesperrt.Checked Then FC("CmdLL_FX").Enabled = False
    End Sub

    ''' <summary>Tabelle und Formelfeld sind nur bedienbar, solange ein Musterdatensatz geladen ist (False während des Ladens).</summary>
    Public Sub Formular_Felddarstellung(Anzeigen As Boolean)
        FC("DGVFelder").Enabled = Anzeigen
        FC("TxtFeldzuweisung").Enabled = Anzeigen
    End Sub

    ''' <summary>F4 im Formelfeld öffnet den Formeleditor (die "Lupe") für dieses Feld.</summary>
    Public Sub Formular_Lupe(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.F4 Then Exit Sub
        e.Handled = True
        Formular_LL_FX_Click(CType(sender, Control).FindForm, CType(sender, Control).Name)
    End Sub

    ''' <summary>
    ''' Öffnet den Formeleditor mit der Formel des Textfelds Zielfeld ("" = das zuletzt benutzte bzw.
    ''' TxtFeldzuweisung); mit OK steht die neue Formel im Feld (dessen TextChanged die Vorschau erneuert).
    ''' </summary>
    Public Sub Formular_LL_FX_Click(Formular As Form, Zielfeld As String)
        If Zielfeld = "" Then Zielfeld = If(Formular_FX_LetztesZielFeld = "", "TxtFeldzuweisung", Formular_FX_LetztesZielFeld)
        Dim Ziel As TextBox = Formular.Controls.Find(Zielfeld, True).FirstOrDefault
        If IsNothing(Ziel) OrElse Ziel.ReadOnly Then Exit Sub
        Dim Formel As String = Ziel.Text
        If LL_FormelEditor(Formel) Then
            Ziel.Text = Formel
            Formular_FX_LetztesZielFeld = Zielfeld
        End If
        Ziel.Focus()
    End Sub

    ''' <summary>Zeigt die Vorgabe der gewählten Zeile (TxtVorgabe) mit den Knöpfen Übernehmen und Schließen links daneben.</summary>
    Public Sub Formular_VorgabeClick(Formular As Form)
        Dim TxtVorgabe As Control = Formular.Controls.Find("TxtVorgabe", True)(0)
        TxtVorgabe.Visible = True
        TxtVorgabe.BringToFront()
        ' Die Knöpfe folgen dem Textfeld, das beim Vergrößern mit dem unteren Rand wandert
        For Each Knopf As Control In {Formular.Controls.Find("CmdVorgabeClose", True)(0), Formular.Controls.Find("CmdVorgabeUebernehmen", True)(0)}
            Knopf.Location = New Point(TxtVorgabe.Left - Knopf.Width - 6, TxtVorgabe.Top + If(Knopf.Name = "CmdVorgabeClose", 21, 59))
            Knopf.Visible = True
            Knopf.BringToFront()
        Next
    End Sub

    ''' <summary>Übernimmt die Vorgabe als Formel und schließt die Vorgabe.</summary>
    Public Sub Formular_CMDVorgabeUebernehmen_click(sender As Object, e As EventArgs)
        FC("TxtFeldzuweisung").Text = FC("TxtVorgabe").Text
        Formular_cmdVorgabeClose_Click(sender, e)
    End Sub

    Public Sub Formular_cmdVorgabeClose_Click(sender As Object, e As EventArgs)
        FC("TxtVorgabe").Visible = False
        FC("CmdVorgabeUebernehmen").Visible = False
        FC("CmdVorgabeClose").Visible = False
        FC("TxtFeldzuweisung").Focus()
    End Sub

#End Region

#Region "LightGrid"

    ''' <summary>
    ''' Das Spaltenlayout als Text: je Spalte (in ihrer Reihenfolge) eine Zeile, die Angaben als
    ''' Schlüssel:Wert durch "@@@" getrennt (Format wie in FrmEinstSync_Shown).
    ''' </summary>
    Public Function LightGrid_SaveColumnLayoutOrder(Grid As LightGrid) As String
        Dim Layout As String = ""
        For i As Integer = 0 To Grid.Columns.Count - 1
            Layout &= "Text:" & Grid.Columns(i).Text & "@@@Width:" & Grid.Columns(i).Width & "@@@Visible:" & Grid.Columns(i).Visible & vbCrLf
        Next
        Return Layout
    End Function

    ''' <summary>
    ''' Setzt Überschrift (Text), Breite (Width, 0 blendet aus) und Visible der Spalten aus dem Layout:
    ''' die n-te Zeile gilt für die n-te Spalte; Spalten ohne Zeile werden ausgeblendet, unbekannte
    ''' Schlüssel übergangen.
    ''' </summary>
    Public Sub LightGrid_LoadColumnLayoutOrder(Grid As LightGrid, Layout As String)
        Dim Zeilen() As String = Layout.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To Grid.Columns.Count - 1
            If i >= Zeilen.Length Then
                Grid.Columns(i).Visible = False
                Continue For
            End If
            For Each Angabe As String In Split(Zeilen(i), "@@@")
                Dim Teile() As String = Angabe.Split({":"c}, 2)
                If Teile.Length < 2 Then Continue For
                Select Case Teile(0).Trim.ToUpper
                    Case "TEXT" : Grid.Columns(i).Text = Teile(1).Trim
                    Case "WIDTH" : Grid.Columns(i).Width = IntegerNotDBNull(Teile(1).Trim, Grid.Columns(i).Width)
                    Case "VISIBLE" : Grid.Columns(i).Visible = BooleanNotDBnull(Teile(1).Trim, True)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Färbt in jeder Zeile die Zelle der Spalte Feldzuweisung hellgelb, deren Text von dem der Spalte
    ''' Vorgabe abweicht. Einrichten (einmal nach dem Binden): die Färbung hängt sich an das Zeichnen
    ''' der Tabelle und folgt so jeder Änderung; sonst wird nur neu gezeichnet.
    ''' </summary>
    Public Sub LightGrid_Unterschiede_einfaerben(Grid As LightGrid, SpalteFeldzuweisung As Integer, SpalteVorgabe As Integer, Einrichten As Boolean)
        ' Die Zellen färbt nur das WinForms-Tabellenelement im LightGrid
        Dim Tabelle As DataGridView = Grid.Controls.OfType(Of DataGridView).FirstOrDefault
        If IsNothing(Tabelle) Then Exit Sub
        If Einrichten Then
            AddHandler Tabelle.CellFormatting,
                Sub(sender As Object, e As DataGridViewCellFormattingEventArgs)
                    If e.RowIndex < 0 OrElse e.ColumnIndex <> SpalteFeldzuweisung Then Exit Sub
                    If Grid.Rows(e.RowIndex).Cells(SpalteFeldzuweisung).Text <> Grid.Rows(e.RowIndex).Cells(SpalteVorgabe).Text Then
                        e.CellStyle.BackColor = Color.LightYellow
                    End If
                End Sub
        End If
        Tabelle.Invalidate()
    End Sub

    ''' <summary>
    ''' Mausrad über dem LightGrid: die aktuelle Zeile rückt je Raste um eine Zeile weiter (nach oben
    ''' bei positivem Delta). Sie wird hier über CurrentRow gewählt, dessen RowSelected sie ins Formular
    ''' lädt; darum kommt -1 (keine Zeile mehr zu wählen) zurück, ebenso am Rand der Tabelle.
    ''' </summary>
    Public Function PureLightGridMouseScroll(e As MouseEventArgs, Grid As LightGrid) As Integer
        If Grid.Rows.Count = 0 OrElse IsNothing(Grid.CurrentRow) OrElse e.Delta = 0 Then Return -1
        Dim Zeile As Integer = Grid.CurrentRow.Index - Math.Sign(e.Delta) * Math.Max(1, Math.Abs(e.Delta) \ 120)
        Zeile = Math.Max(0, Math.Min(Zeile, Grid.Rows.Count - 1))
        If Zeile <> Grid.CurrentRow.Index Then Grid.CurrentRow = Grid.Rows(Zeile)
        Return -1
    End Function

#End Region

End Module
