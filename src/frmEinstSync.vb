''' <summary>
''' Edits the upload field assignments of the Feldzuweisungen table for the KONTAKTE case and
''' previews each assignment expression against one sample contact person. On Shown the form lists
''' sample contact persons in ComboVorschauDemoNr, fills and lays out the grid, and loads the chosen
''' sample. Any change of the combo text restarts a one-second timer; its tick positions the
''' Ansprechpartner, Anschriften and Adressen records and copies them into LL19.LL variables, after
''' which Feldzuweisung_Textchange evaluates the current expression into LblVorschau. Selecting a
''' grid row first saves the previously loaded row through FeldzuweisungSpeichern and then copies
''' the new row into the labels, checkboxes and text box. The LupenFeldercheck flag is set while
''' CmdCheckAllForErrors_Click walks every row, and during that walk row loads skip saving and
''' recolouring.
''' </summary>
Public Class FrmEinstSync

    ''' <summary>
    ''' Maps upper-case column keys such as FELDNAME, ID or VORGABE to grid column indexes.
    ''' DGVFuellen replaces it with the result of Formular_DGVFuellen, so every lookup made before
    ''' DGVFuellen has run finds nothing.
    ''' </summary>
    Dim HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' True only while CmdCheckAllForErrors_Click walks all rows. In that state
    ''' DGVTabellenfelderClick neither saves nor calls Formular_CheckGesperrt, and
    ''' LblFeldname_TextChanged does not recolour the grid.
    ''' </summary>
    Dim LupenFeldercheck As Boolean
    ''' <summary>
    ''' DGVFelder_CellClick sets this and DGVFelder_RowSelected clears it, so a selection that comes
    ''' from a click does not run the row-loading logic a second time.
    ''' </summary>
    Dim ZelleGeklickt As Boolean


    Private Structure Feldzuweisung_Struct
        Public Feldname As String
        Public Feldbeschreibung As String
        Public Vorgabe As String
        Public Vorgabebez As String
    End Structure

    Private Sub FrmEinstSync_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        LupenFeldercheck = False

        ' The layout is read before the check below, but it is stored only when the combo holds
        ' text.
        Dim Layout_Aktuell As String = LightGrid_SaveColumnLayoutOrder(DGVFelder)

        ' With an empty combo, neither parameter is stored and the pending edit of the current row
        ' is not written on closing.
        If ComboVorschauDemoNr.Text.Trim <> "" Then
            Select Case EinstFormName
                Case EinstFormluarAufrufName.KONTAKTE
                    FBSetProgrammParameter("LAYOUT_KONTAKTE_UPLOAD", FBProgramParameterType.STRING, Layout_Aktuell, "APPPARAMETER", Nothing)
                    FBSetProgrammParameter("BPVORSCHAUDEMOASPNR", FBProgramParameterType.STRING, ComboVorschauDemoNr.Text, "APPPARAMETER", Nothing)
            End Select

            ' Writes the row still shown in the edit controls; FeldzuweisungSpeichern returns
            ' without writing when no row id is loaded.
            FeldzuweisungSpeichern()
        End If


    End Sub

    Private Sub FrmEinstSync_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim ASP_Aufrufname As String
        Dim Layout_Gespeichert As String
        Dim Fehlermeldung As String
        Dim Zeile As Integer
        Dim sEintrag As String
        Dim i As Integer
        Dim Count_AllData As Integer
        Dim arrAllData As Object = New Object
        Dim arrDaten As Array
        Dim arrFelder As Object()


        GetAlleFormularControls(Me)
        Formular_DontShowIDEInformation(Me)
        LupenFeldercheck = False

        CmdFeldListeAktualisieren.Enabled = True
        CmdCheckAllForErrors.Enabled = True
        DGVFelder.Enabled = True
        ChkFeldNoUpdate.Enabled = True
        ChkFeldNoUpdate.Visible = False
        Chkinaktiv.Enabled = True
        TxtFeldzuweisung.Enabled = True

        LblVorschau.Enabled = True
        CmdLL_FX.Enabled = True
        CmdVorgabe.Enabled = True
        ComboVorschauDemoNr.Enabled = True

        ' The label keeps carrying the current field name, and its TextChanged still drives
        ' recolouring, but it takes no room on the form.
        LblFeldname.Size = New Drawing.Size(0, 0)

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE
                Protokoll.WriteEntry("Modul: Einstellungen->Kontakte Upload wurde aufgerufen", 999)
                Layout_Gespeichert = FBGetProgrammParameter("LAYOUT_KONTAKTE_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)

                ' A missing parameter becomes an empty string, and further down an empty string
                ' selects the first combo entry.
                ASP_Aufrufname = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOASPNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim

                LblVorschauDemoNr.Text = "Ansprechpartner"
                Me.Refresh()

                ' The range is cancelled and the cursor moved to the start so that RecordCount
                ' covers the whole table and not a range left over by another method of this form.
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.First()

                If BPAdressen.RecordCount = 0 Then
                    Fehlermeldung = "Bitte legen Sie im büro+ eine Adresse an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(Fehlermeldung)
                    ' Jumping to Fehler skips the grid setup completely; the only further effect
                    ' is the entry written to the protocol.
                    GoTo Fehler
                End If

                If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
                BPAnsprechpartner.First()

                If BPAnsprechpartner.RecordCount = 0 Then
                    Fehlermeldung = "Bitte legen Sie im büro+ einen Ansprechpartner zu einer Anschrift an - nur so können Sie die Funktionsweise richtig erkennen."
                    MessageBox.Show(Fehlermeldung)
                    GoTo Fehler
                End If

                Dim Indexdefinition_Ansprechpartner As Integer
                ' The field order ID, AdrNr, AnsNr, VNA, NNA defines the array positions 0 to 4
                ' that the combo-filling loop below reads.
                Indexdefinition_Ansprechpartner = BPAnsprechpartner.AcquireFieldList("ID:STRING,AdrNr:String,AnsNr:Integer,VNA:TEXT,NNA:Text")
                ' Count_AllData comes back from this call and bounds the loop that fills the
                ' combo, so it has to match the number of rows in arrAllData.
                arrAllData = BPAnsprechpartner.ReadFieldListValuesChunk(Indexdefinition_Ansprechpartner, 10, Count_AllData)


            Case Else
                Fehlermeldung = "Da stimmt was nicht beim Formularaufruf - Protokoll prüfen!" & vbCrLf
                Fehlermeldung = Fehlermeldung & "Der Aufrufparameter, welche Felder angezeigt werden sollen existiert nicht."
                MessageBox.Show(Fehlermeldung)
                GoTo Fehler
        End Select

        ' Without sample rows the combo would stay empty and no preview could be computed, so
        ' setup stops here.
        If Count_AllData = 0 And i = 0 Then
            Fehlermeldung = "Es konnten keine Musterdaten im büro+ erkannt werden - bitte im büro+ zunächst wenigstens 1 Musterdatensatz für Ansprechpartner."
            MessageBox.Show(Fehlermeldung)
            GoTo Fehler
        End If

        ' Detached so that filling and presetting the combo does not start the one-second timer.
        ' The handler is attached again once the grid is ready, and the sample is then loaded by a
        ' direct call.
        RemoveHandler ComboVorschauDemoNr.TextChanged, AddressOf ComboVorschauDemoNr_TextChanged

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE
                arrDaten = CType(arrAllData, Array)
                For Zeile = 0 To Count_AllData - 1
                    arrFelder = CType(arrDaten.GetValue(Zeile), Object())
                    ' Builds an entry of the form "ID - AdrNr:VNA NNA". For example, ID 17 at
                    ' address 10001 gives "17 - 10001:VNA NNA", and ComboVorschauDemoNr_Textchange
                    ' later takes the text before " - " as the ID, which is 17 here.
                    sEintrag = StringNOTDBNull(arrFelder(0).ToString, "") & " - " & StringNOTDBNull(arrFelder(1).ToString, "") & ":" & StringNOTDBNull(arrFelder(3).ToString, "") & " " & StringNOTDBNull(arrFelder(4).ToString, "")
                    ComboVorschauDemoNr.Items.Add(sEintrag)
                Next

        End Select

        ' Any exception while presetting the combo is ignored, and the combo keeps its current
        ' state.
        Try
            If ASP_Aufrufname <> "" Then
                ' The stored value is the full combo text saved on closing. Either that entry or a
                ' bare numeric ID is accepted by ComboVorschauDemoNr_Textchange.
                ComboVorschauDemoNr.Text = ASP_Aufrufname
            Else
                ComboVorschauDemoNr.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

        DGVFuellen()
        ' Default layout: one line per column, made of Key:Value pairs separated by "@@@". Width 0
        ' or Visible:False keeps a column out of view while its data stays in the row.
        Dim Layout As String = "Text:Feldname@@@Width:100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Feldtyp@@@Width:70@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Feldbeschreibung@@@Width:135@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Zieltabelle@@@Width:82@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Feldlänge@@@Width:73@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Feldzuweisung@@@Width:100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Vorgabe@@@Width:100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:nicht aktualisieren@@@Width: 100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:HTML@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:HTML Schriftart@@@Width: 0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:Pflicht@@@Width:100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:inaktiv@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:geändert@@@Width:100@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" & vbCrLf
        Layout &= "Text:ID@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:False" & vbCrLf
        Layout &= "Text:gesperrt@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:False" & vbCrLf
        Layout &= "Text:USEDIDENTIFIERS@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:False" & vbCrLf
        Layout &= "Text:POSSIBLEVALUES@@@Width:0@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:False" & vbCrLf

        ' A layout stored on closing replaces the default.
        If StringNOTDBNull(Layout_Gespeichert, "").Trim <> "" Then Layout = Layout_Gespeichert
        ' Applied after DGVFuellen so that the columns it refers to exist.
        LightGrid_LoadColumnLayoutOrder(DGVFelder, Layout)

        Formular_CheckGesperrt()
        ' Needs the FELDZUWEISUNG and VORGABE indexes that DGVFuellen has just placed in
        ' HashSpaltenindex.
        LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), True)

        AddHandler ComboVorschauDemoNr.TextChanged, AddressOf ComboVorschauDemoNr_TextChanged
        ' Loads the sample at once instead of waiting one second for the timer.
        ComboVorschauDemoNr_Textchange()

        ' The preview is evaluated only when Formular_DGVShowFirstRow reports True.
        If Formular_DGVShowFirstRow(HashSpaltenindex) = True Then
            Feldzuweisung_Textchange()
        End If

        ' The combo is placed 5 pixels right of the label, whose text and therefore width were set
        ' above.
        ComboVorschauDemoNr.Left = LblVorschauDemoNr.Left + LblVorschauDemoNr.Width + 5
        Exit Sub
' Reached only through GoTo. The error is logged when the protocol exists; nothing done before the
' jump is undone.
Fehler:
        If IsNothing(Protokoll) = False Then
            Protokoll.WriteErrorEntry(Fehlermeldung)
        End If

    End Sub


    ''' <summary>
    ''' Reloads the FELDZUWEISUNGEN table for the upload direction of the current form, keeping only
    ''' rows with invisible=0, sorted by field name. It then rebuilds the column index map from the
    ''' grid.
    ''' </summary>
    Public Sub DGVFuellen()
        HashSpaltenindex.Clear()
        Dim strSQL As String
        strSQL = "Select * from Feldzuweisungen where "

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE
                strSQL = strSQL & " (Zieltabelle='KONTAKTE') AND UPORDOWN='UP' "
            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt!")
        End Select

        strSQL = strSQL & " and invisible=0 "
        strSQL = strSQL & " order by feldname;"
        ' Fills the FELDZUWEISUNGEN table of FBDataset, which is later bound to the grid and
        ' updated by FeldzuweisungSpeichern.
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_Feldzuweisungen_UPLOAD, "", strSQL, "", Nothing, Nothing)
        HashSpaltenindex = Formular_DGVFuellen(Nothing, "")


        ' Hides columns by setting their width to 0. Header texts are compared in upper case, so
        ' "Html" and "HTML" both match.
        For I As Integer = 0 To DGVFelder.Columns.Count - 1
            If DGVFelder.Columns.Item(I).Text.ToUpper = "HTML" Or DGVFelder.Columns.Item(I).Text.ToUpper = "FELDNOUPDATE" _
                    Or DGVFelder.Columns.Item(I).Text.ToUpper = "HTML_SCHRIFTART" Or DGVFelder.Columns.Item(I).Text.ToUpper = "INAKTIV" Then
                DGVFelder.Columns.Item(I).Width = 0
            End If
        Next


        DGVFelder.DataSource = FBDataset.Tables("FELDZUWEISUNGEN")

    End Sub

    ''' <summary>
    ''' Re-evaluates the current assignment expression against the loaded sample variables and
    ''' colours LblVorschau. The guards run in a fixed order: an unknown sample first, then no
    ''' selected row.
    ''' </summary>
    Public Sub Feldzuweisung_Textchange()      'Fk_Txtfeldzuweisung

        ' A pink combo means the sample could not be positioned, so the variables do not belong to
        ' the shown number.
        If ComboVorschauDemoNr.BackColor = Color.LightPink Then
            LblVorschau.Text = "<DIE VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>"
            LblVorschau.BackColor = Color.LightPink
            CmdLL_FX.Enabled = False
            Exit Sub
        End If

        ' "ID" is the label text before any row has been loaded.
        If LblID.Text = "" Or LblID.Text = "ID" Then
            LblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            LblVorschau.BackColor = Color.LightPink
            CmdLL_FX.Enabled = False
            Exit Sub
        End If

        Dim sFeldzuweisung As String
        Dim sFeldname As String
        Dim sMeldung As String

        sFeldzuweisung = TxtFeldzuweisung.Text
        sFeldname = LblFeldname.Text

        sMeldung = "Daten für " & ComboVorschauDemoNr.Text & " werden eingelesen."
        Protokoll.WriteEntryProcedure(sMeldung, 999)

        CmdLL_FX.Enabled = True
        TxtFeldzuweisung.BackColor = Color.LightGreen
        LblVorschau.BackColor = Color.White

        Try
            ' Failures are only logged, and evaluation continues with whatever field state LL19
            ' already holds.
            LL19.LL_GET_Feldtyp(LblFeldTyp.Text.ToUpper)
        Catch ex As Exception
            sMeldung = "'" & LblFeldTyp.Text & "' - Feldtyp kann nicht bestimmt werden: " & ex.Message
            Protokoll.WriteErrorEntry(sMeldung)
        End Try


        ' True whenever LL19.LL holds at least one field; the flag is passed to EvaluateExpression
        ' below.
        Dim bWExpression As Boolean
        If LL19.LL.Fields.Count > 0 Then
            bWExpression = True
        Else
            bWExpression = False
        End If


        ' An empty expression clears UsedIdentifiers for the row in the database, and the preview
        ' stays empty.
        If sFeldzuweisung = "" Then
            LblVorschau.Text = ""

            Try
                Dim sSQL As String
                ' CInt throws on a non-numeric ID, and the empty Catch then skips the update
                ' without any message.
                sSQL = "Update Feldzuweisungen set UsedIdentifiers='' where ID=" & CInt(LblID.Text) & ";"
                Dim sFehlerrückgabe As String = ""
                FBExecuteSQLNonQuery(sSQL, Nothing, sFehlerrückgabe)
            Catch ex As Exception

            End Try

        Else
            Try
                Dim sSQL As String
                ' Single quotes in the identifier list are doubled so that the list fits inside
                ' the SQL literal; for example, a'b is written as 'a''b'.
                sSQL = "Update Feldzuweisungen set UsedIdentifiers='" & Replace(LL19.LL_Get_UsedIdentifierslist(sFeldzuweisung), "'", "''") & "' where ID=" & CInt(LblID.Text) & ";"
                Dim sFehlerrückgabe As String = ""
                FBExecuteSQLNonQuery(sSQL, Nothing, sFehlerrückgabe)

                ' The evaluated text uses "¶" as a line marker, which is turned into CRLF for the
                ' multi-line label.
                LblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression(sFeldzuweisung, bWExpression), "¶", vbCrLf)
            Catch ex As Exception
                Dim meldung As String
                meldung = "FEHLER:" & ex.Message
                LblVorschau.Text = meldung
                Protokoll.WriteErrorEntry("Feldzuweisung_Textchange:" & meldung)
            End Try

        End If


        ' A mandatory field whose expression evaluates to blank counts as an error, even when
        ' evaluation succeeded.
        If Feldzuweisung_Ist_Pflichtfeld = True And LblVorschau.Text.Trim = "" Then
            LblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' The colour depends only on the "FEHLER" prefix, and CmdCheckAllForErrors_Click reads
        ' this colour to collect faulty fields.
        If LblVorschau.Text.StartsWith("FEHLER") Then
            LblVorschau.BackColor = Color.LightPink
        Else
            LblVorschau.BackColor = Color.LightGreen
        End If

    End Sub


    Private Sub CmdFeldListeAktualisieren_Click(sender As Object, e As EventArgs) Handles CmdFeldListeAktualisieren.Click
    End Sub


    ''' <summary>
    ''' Turns the combo text into a contact person ID, positions the matching Ansprechpartner,
    ''' Anschriften and Adressen records, loads them into LL19.LL variables, and ends by
    ''' re-evaluating the preview. The timer tick and Shown call it.
    ''' </summary>
    Public Sub ComboVorschauDemoNr_Textchange()
        Cursor.Current = Cursors.WaitCursor

        Dim sASPNr As String
        sASPNr = ComboVorschauDemoNr.Text

        ' InStr is 1-based. For "17 - 10001:VNA NNA", InStr returns 3 and Left(…, 2) gives "17".
        If InStr(sASPNr, " - ") > 0 Then
            sASPNr = Strings.Left(sASPNr, InStr(sASPNr, " - ") - 1).Trim
        Else
            ' Text without " - " is accepted only as a bare number. Otherwise the first entry is
            ' selected, and that text change restarts the timer whenever the TextChanged handler
            ' is attached.
            If Not IsNumeric(sASPNr) Then
                MessageBox.Show("Die eingegebene Vorschaunummer ist keine AnsprechpartnerID!")
                ComboVorschauDemoNr.SelectedIndex = 0
                Exit Sub

            End If
        End If

        sASPNr = Trim(sASPNr)

        Protokoll.WriteEntry("------------ Demo Vorschaunummer: " & sASPNr & " ------------", 999)

        ' Called with False before loading and with True after a successful load.
        Formular_Felddarstellung(False)

        ' Clears the variables so that none from the previous sample survive.
        LL19.LL.Variables.Clear()

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE

                If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
                BPAnsprechpartner.First()

                BPAnsprechpartner.Indices("ID").Select()   'Cannot set a key on an unselected index

                ' SetKey starts the key search, the field assignment sets the value to look for,
                ' and GotoKey positions the record or returns False when no matching record
                ' exists.
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner.Fields("ID").AsString = sASPNr

                If BPAnsprechpartner.GotoKey = False Then
                    LblVorschau.Text = "<DIE Büro+ VORSCHAUNUMMER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE NUMMER EINTRAGEN>"
                    Protokoll.WriteErrorEntry("DemoAnsprechpartner ID: *" & sASPNr & "* kann nicht gefunden werden.")

                    ' The pink combo is the marker that Feldzuweisung_Textchange and
                    ' CmdCheckAllForErrors_Click use to detect an unknown sample.
                    ComboVorschauDemoNr.BackColor = Color.LightPink
                    LblVorschau.BackColor = Color.LightPink
                    CmdLL_FX.Enabled = False
                    GoTo Fehler
                End If

                LblVorschau.Text = ""

                ' Reads the variables from the contact person record positioned above.
                LL_GetVariables_From_BP("ANSPRECHPARTNER", "ANSPRECHPARTNER", True, Nothing, False, True)

                ' Records whether the following lookup failed, and it is handed to the matching
                ' LL_GetVariables_From_BP call.
                Dim Noentry As Boolean

                Noentry = False
                If BPAnschriften.IsRanged Then BPAnschriften.CancelRange()

                BPAnschriften.Indices("AdrNrAnsNr").Select()   'Cannot set a key on an unselected index

                BPAnschriften.SetKey()
                ' The Anschriften key is built from AdrNr and AnsNr of the contact person; an
                ' AnsNr of null is searched as 0.
                BPAnschriften_AdrNr.AsString = StringNOTDBNull(BPAnsprechpartner.Fields("AdrNr").Text, "")
                BPAnschriften_AnsNr.AsInteger = IntegerNotDBNull(BPAnsprechpartner.Fields("AnsNr").Value, 0)

                If BPAnschriften.GotoKey = False Then
                    Noentry = True
                    Protokoll.WriteErrorEntry("Zu diesem Ansprechpartner wurde keine Anschrift gefunden - das kann es eigentlich gar nicht geben...")
                End If

                LL_GetVariables_From_BP("ANSCHRIFTEN", "ANSCHRIFTEN", False, Nothing, Noentry, True)

                Noentry = False

                If BPAdressen.IsRanged Then BPAdressen.CancelRange()

                BPAdressen.Indices("Nr").Select()   'Cannot set a key on an unselected index

                BPAdressen.SetKey()
                ' Adressen is keyed by AdrNr alone, taken from the same contact person.
                BPAdressen_AdrNr.AsString = StringNOTDBNull(BPAnsprechpartner.Fields("AdrNr").Text, "")

                If BPAdressen.GotoKey = False Then
                    Noentry = True
                    Protokoll.WriteErrorEntry("Zu diesem Ansprechpartner wurde keine Adresse gefunden - das kann es eigentlich gar nicht geben...")
                End If

                LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", False, Nothing, Noentry, True)

            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt")
        End Select

        Formular_Felddarstellung(True)

        ComboVorschauDemoNr.BackColor = Color.LightGreen
        CmdLL_FX.Enabled = True

        ' Recomputes the preview for the current row with the new sample variables.
        Feldzuweisung_Textchange()

' Reached both after a normal load and through GoTo, so the wait cursor is reset on both paths.
Fehler:
        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Asks for an address number and lists every contact person of that address in the combo, as a
    ''' way to find the ID that the preview needs.
    ''' </summary>
    Private Sub CmdSearchID_Click(sender As Object, e As EventArgs) Handles CmdSearchID.Click
        Dim sAdr As String
        Dim sVS As String

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE
                sAdr = InputBox("Um die passende ID eines Ansprechpartners zu erhalten geben Sie hier die bekannte Büro+ Adressnummer ein, dann werden die Ansprechpartner zu dieser Adresse als Muster eingelesen.", "Adressnummer -> ID = ?", "", -1, -1)
                If sAdr = "" Then Exit Sub
                sAdr = Trim(sAdr)
                If BPAdressen.IsRanged Then BPAdressen.CancelRange()
                BPAdressen.First()
                BPAdressen.Indices("NR").Select()   'Cannot set a key on an unselected index
                BPAdressen.SetKey()

                BPAdressen.Fields("AdrNr").AsString = sAdr
                If BPAdressen.GotoKey = False Then
                    MessageBox.Show("Kann keine Adresse zur eingegebenen Nummer: " & sAdr & " finden.")
                    Exit Sub
                End If

                If BPAnsprechpartner.IsRanged Then BPAnsprechpartner.CancelRange()
                BPAnsprechpartner.First()

                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()   'Cannot set a key on an unselected index
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner.Fields("AdrNR").AsString = sAdr
                ' With only the first key field used, GotoKey matches on AdrNr alone within the
                ' three-part index and lands on the first contact person of that address.
                BPAnsprechpartner.KeyFieldCount = 1

                If BPAnsprechpartner.GotoKey = False Then
                    MessageBox.Show("Diese Adresse: " & sAdr & " hat keine Ansprechpartner!")
                    Exit Sub

                Else
                    ' The list is cleared only once a match exists, so a failed search keeps the
                    ' previous entries.
                    ComboVorschauDemoNr.Items.Clear()

                End If

                ' Walks forward in index order until Eof or until AdrNr changes, which covers all
                ' contact persons of the address.
                Do While BPAnsprechpartner.Eof = False And BPAnsprechpartner.Fields("AdrNR").AsString = sAdr
                    sVS = BPAnsprechpartner.Fields("ID").Value.ToString & " - " & sAdr & ":" & StringNOTDBNull(BPAnsprechpartner.Fields("VNA").Text, "") & " " & StringNOTDBNull(BPAnsprechpartner.Fields("NNa").Text, "")
                    If sVS <> "" Then
                        ' Each assignment restarts the 1-second timer, so only the last contact of
                        ' the address ends up loaded; all of them are listed in the combo.
                        ComboVorschauDemoNr.Items.Add(sVS)
                        ComboVorschauDemoNr.Text = sVS
                    End If

                    BPAnsprechpartner.Next()
                Loop

        End Select

    End Sub


    Private Sub TxtFeldzuweisung_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtFeldzuweisung.KeyDown
        Formular_Lupe(sender, e)
    End Sub

    ''' <summary>
    ''' Loads every grid row in turn as if it were clicked, collects the field names whose preview
    ''' ends up pink, and stores an overall status parameter.
    ''' </summary>
    Private Sub CmdCheckAllForErrors_Click(sender As Object, e As EventArgs) Handles CmdCheckAllForErrors.Click

        Dim ErrorFelder As List(Of String) = New List(Of String)

        ErrorFelder.Clear()

        ' The pink combo marks an unknown sample, whichever of the two texts the preview shows.
        If ComboVorschauDemoNr.BackColor = Color.LightPink Then
            MessageBox.Show("Keine gültige Vorschaunummer ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        ' The loop below loads every row without saving, so a pending edit is stored first.
        FeldzuweisungSpeichern()
        ' While this is set, loading a row neither saves the row that was loaded before nor calls
        ' Formular_CheckGesperrt.
        LupenFeldercheck = True

        Dim Zeile As Integer
        For Zeile = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.Rows(Zeile).Cells(1).Selected = True
            ' Loading the row fills TxtFeldzuweisung, and through its TextChanged and
            ' DGVTabellenfelderClick the colour of LblVorschau then reports this row.
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Zeile).Cells(1)))

            If LblVorschau.BackColor = Color.LightPink Then
                ' Each field name is listed only once.
                If ErrorFelder.Contains(LblFeldname.Text) = False Then
                    ErrorFelder.Add(LblFeldname.Text)
                End If
            End If

        Next

        ' Leaves the last row current and visible once the walk is done.
        If DGVFelder.Rows.Count > 0 Then
            DGVFelder.ScrollToRow(DGVFelder.Rows.Count - 1)
            DGVFelder.CurrentRow = DGVFelder.Rows(DGVFelder.Rows.Count - 1)
            DGVFelder.Refresh()
        End If

        LupenFeldercheck = False
        Cursor.Current = Cursors.Default

        Dim iStatus As Integer

        ' An empty error list stores status 1003, any error stores 1000, and the names are listed
        ' alphabetically.
        If ErrorFelder.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
            iStatus = 1003
        Else
            ErrorFelder.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbCrLf
            For Each item In ErrorFelder
                Meldung &= item & vbCrLf
            Next

            iStatus = 1000
        End If

        Select Case EinstFormName
            Case EinstFormluarAufrufName.KONTAKTE
                FBSetProgrammParameter("LUPENCHECK_HST_UP", FBProgramParameterType.INTEGER, iStatus, "APPPARAMETER", Nothing)
            Case Else
                MessageBox.Show("Kein 'EinstFormName' hinterlegt!")
        End Select

        ' TopMost is cleared before the result message box is shown.
        TopMost = False
        MessageBox.Show(Meldung)
        DGVFelder.Select()

    End Sub


    Private Sub DGVFelder_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        ' A non-negative result is a row index, and that row is then loaded as if clicked.
        Dim iminrow As Integer = PureLightGridMouseScroll(e, DGVFelder)
        If iminrow >= 0 Then
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(iminrow).Cells(1)))
            DGVFelder.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' This and the next handler are detached while DGVTabellenfelderClick loads a row and are
    ''' attached again afterwards.
    ''' </summary>
    Private Sub Chkinaktiv_LostFocus(sender As Object, e As EventArgs) Handles Chkinaktiv.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub ChkFeldNoUpdate_LostFocus(sender As Object, e As EventArgs) Handles ChkFeldNoUpdate.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    ''' <summary>
    ''' Stopping first makes each pause after typing trigger exactly one load.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(sender As Object, e As EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboVorschauDemoNr_Textchange()
    End Sub

    Private Sub LblFeldname_TextChanged(sender As Object, e As EventArgs) Handles LblFeldname.TextChanged
        ' Skipped during the batch check, where CmdCheckAllForErrors_Click loads every row.
        If Not LupenFeldercheck Then
            LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), False)
        End If
    End Sub


    Private Sub FrmEinstSync_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the Vorgabe editor only while its text box is visible.
        If e.KeyCode = Keys.Escape And TxtVorgabe.Visible = True Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
    End Sub
    Private Sub DGVFelder_CellClick(source As System.Object, e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        ' A negative row index is ignored.
        If e.Cell.Row.Index >= 0 Then
            ZelleGeklickt = True

            Formular_FX_LetztesZielFeld = ""

            ' DGVTabellenfelderClick saves using LblID and TxtFeldzuweisung, which still hold the
            ' previous row, so setting the field name here does not affect what gets saved.
            LblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(e.Cell.Row.Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
            DGVTabellenfelderClick(e)
        End If

    End Sub


    Private Sub DGVFelder_CellDoubleClick(source As System.Object, e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        ' Locked rows cannot open the expression editor.
        If ChkGesperrt.Checked = True Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        CmdLL_FX.PerformClick()
    End Sub


    Private Sub DGVFelder_RowSelected(sender As Object, e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        ' A selection that did not come from a click, for example by keyboard, is loaded through
        ' the click handler; exceptions are ignored.
        If ZelleGeklickt = False Then

            Try
                DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
            Catch ex As Exception
            End Try
        End If

        ' Cleared every time, so the next selection is judged on its own.
        ZelleGeklickt = False

    End Sub


    Private Sub FrmEinstSync_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Wires the Vorgabe buttons to the shared routines before the editor is shown.
    ''' </summary>
    Private Sub CmdVorgabe_Click(sender As Object, e As EventArgs) Handles CmdVorgabe.Click
        AddHandler CmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler CmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub

    ''' <summary>
    ''' Saves the row still in the edit controls, then copies the newly selected row into them. The
    ''' save has to come first, because every control is overwritten afterwards.
    ''' </summary>
    Public Sub DGVTabellenfelderClick(Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)     'DGVFelderCellClick


        Dim bPflichtfeldInitial = True

        If LupenFeldercheck = False Then
            ' An empty LblID or the text "ID" means no row has been loaded yet, so there is
            ' nothing to save.
            If LblID.Text <> "" And LblID.Text <> "ID" Then
                FeldzuweisungSpeichern()
            End If
        End If
        RemoveHandler ChkFeldNoUpdate.LostFocus, AddressOf ChkFeldNoUpdate_LostFocus
        RemoveHandler Chkinaktiv.LostFocus, AddressOf Chkinaktiv_LostFocus

        ' Read before TxtFeldzuweisung is set, because that assignment raises TextChanged and
        ' Feldzuweisung_Textchange checks this flag.
        Feldzuweisung_Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("PFLICHT")).Text, False)
        LblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("POSSIBLEVALUES")).Text, "")
        LblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
        ' LblID and LblFeldTyp are set before the expression so that the evaluation it triggers
        ' works with this row's ID and type.
        LblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ID")).Text, "")
        LblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ZIELTABELLE")).Text, "")
        LblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDBESCHREIBUNG")).Text, "")
        ChkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNOUPDATE")).Text, False)
        Chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("INAKTIV")).Text, False)
        LblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDTYP")).Text, "")
        TxtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
        ChkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("GESPERRT")).Text, False)

        ' Setting the text triggers Feldzuweisung_Textchange for this row, unless the text is
        ' unchanged from the previous row.
        TxtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "")

        Dim sMeldung As String
        Dim iFeldlänge As Integer
        iFeldlänge = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDLAENGE")).Text, 0)

        ' Example: field NAME of type STRING with length 40 gives "NAME - STRING(40) : " followed
        ' by the description; a length of 0 leaves the parentheses out.
        sMeldung = LblFeldname.Text & " - " & LblFeldTyp.Text
        If iFeldlänge > 0 Then
            sMeldung = sMeldung & "(" & iFeldlänge.ToString & ")"
        End If
        sMeldung = sMeldung & " : " & LblFeldbeschreibung.Text

        If ChkGesperrt.Checked = True Then
            sMeldung = sMeldung & " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
        End If

        ' Only an empty expression is handled here: a mandatory field shows the pink error, any
        ' other field gets a blank green preview.
        Select Case Feldzuweisung_Ist_Pflichtfeld
            Case True, bPflichtfeldInitial
                If TxtFeldzuweisung.Text.Trim = "" Then
                    LblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    LblVorschau.BackColor = Color.LightPink
                End If

            Case Else
                If TxtFeldzuweisung.Text.Trim = "" Then
                    LblVorschau.Text = ""
                    LblVorschau.BackColor = Color.LightGreen
                End If
        End Select


        DGVFelder.StatusRowText = sMeldung
        DGVFelder.HeaderText = sMeldung
        If LupenFeldercheck = False Then
            Formular_CheckGesperrt()
        End If

        AddHandler ChkFeldNoUpdate.LostFocus, AddressOf ChkFeldNoUpdate_LostFocus
        AddHandler Chkinaktiv.LostFocus, AddressOf Chkinaktiv_LostFocus
        TxtFeldzuweisung.AllowDrop = True

    End Sub


    ''' <summary>
    ''' Writes the expression and the two flags of the loaded row with a parameterised update, then
    ''' mirrors them into the in-memory FELDZUWEISUNGEN row so that the grid shows them without
    ''' reloading.
    ''' </summary>
    Public Sub FeldzuweisungSpeichern()
        If LblID.Text.Trim = "" Or LblID.Text.Trim = "ID" Then
            Exit Sub
        End If

        Dim cmdSpeichern As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim strSQL As String
        strSQL = "Update Feldzuweisungen set "

        strSQL = strSQL & " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,INAKTIV=@INAKTIV "
        strSQL = strSQL & " where id=@id;"
        cmdSpeichern = New FirebirdSql.Data.FirebirdClient.FbCommand(strSQL)
        cmdSpeichern.Parameters.AddWithValue("@Feldzuweisung", TxtFeldzuweisung.Text)
        ' The flags are stored as the strings "True" or "False".
        cmdSpeichern.Parameters.AddWithValue("@FeldNoUpdate", ChkFeldNoUpdate.Checked.ToString)
        cmdSpeichern.Parameters.AddWithValue("@INAKTIV", Chkinaktiv.Checked.ToString)
        ' A non-numeric LblID throws here, because this method has no error handling.
        cmdSpeichern.Parameters.AddWithValue("@ID", CType(LblID.Text, Integer))

        If Not FBExecuteQueryWithParameter(cmdSpeichern).Result Then
            cmdSpeichern.Dispose()
        End If
        cmdSpeichern.Dispose()

        Dim row As System.Data.DataRow
        ' Rows.Find looks up by the table's primary key; when the row is not found, the in-memory
        ' copy is left untouched.
        row = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CType(LblID.Text, Integer))
        If Not IsNothing(row) Then
            row.BeginEdit()
            row.Item("FELDZUWEISUNG") = TxtFeldzuweisung.Text
            row.Item("FeldNoUpdate") = ChkFeldNoUpdate.Checked.ToString
            row.Item("INAKTIV") = Chkinaktiv.Checked.ToString
            ' CHANGETIME is set from the local clock only in the in-memory row, not in the update
            ' sent above.
            row.Item("CHANGETIME") = Now
            row.EndEdit()
        End If

    End Sub

    Private Sub CmdLL_FX_Click(sender As Object, e As EventArgs) Handles CmdLL_FX.Click
        Formular_LL_FX_Click(Me, "")
    End Sub

    Private Sub TxtFeldzuweisung_TextChanged(sender As Object, e As EventArgs) Handles TxtFeldzuweisung.TextChanged
        ' Every text change, including each keystroke, re-evaluates the preview and rewrites
        ' UsedIdentifiers.
        Feldzuweisung_Textchange()
    End Sub

    Private Sub ComboVorschauDemoNr_TextChanged(sender As Object, e As EventArgs) Handles ComboVorschauDemoNr.TextChanged
        ' Each change restarts the 1000 ms countdown. For example, typing "123" within one second
        ' causes only one load, one second after the last key.
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub ComboVorschauDemoNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboVorschauDemoNr.SelectedIndexChanged
        ' Re-evaluates at once with the current variables; the new sample itself is loaded by the
        ' timer a second later.
        Feldzuweisung_Textchange()
    End Sub

End Class
