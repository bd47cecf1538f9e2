''' <summary>
''' A settings form for inspecting and repairing tables. It lists every data set that
''' mdlBPNext.BPapp reports. For the chosen table it shows the fields and indexes and lets the user
''' step through the records to see one field's value. Choosing a table fills BPDataset. The four
''' navigation handlers and the current-cell handler then read it, together with
''' AktuellerDatensatzZähler and the field name kept in LblWert. Two bulk jobs walk every record of
''' BPArtikel in "Nr" index order and write changes straight away: one aligns variant fields with
''' their main article and clears ArtNrAMV, the other turns an HTML field into RTF through an
''' external pandoc process.
''' </summary>
Public Class FrmEinstReorgBPTabellen
    ''' <summary>
    ''' Data set of the table last chosen in ComboBPTabellen, read by the navigation and
    ''' current-cell handlers. It stays Nothing until a selection succeeds, and a failed
    ''' CreateDataSet leaves the previous one in place.
    ''' </summary>
    Dim BPDataset As BpNT.AutoDataSet = Nothing
    ''' <summary>
    ''' One-based record position shown in LblDSZeiger. The navigation handlers move it by hand,
    ''' apart from the data set's own cursor, and hold it between 1 and RecordCount.
    ''' </summary>
    Dim AktuellerDatensatzZähler As Integer

    Public Sub New()
        InitializeComponent()
        ' The conversion button is wired here with AddHandler instead of a Handles clause. Adding
        ' a Handles clause as well would run the conversion twice per click.
        AddHandler CmdStartHTML2RTF.Click, AddressOf CmdStartHTML2RTF_Click
    End Sub

    Private Sub FrmEinstReorgBPTabellen_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim BPDSIndex As BpNT.AutoDataSetInfo
        Dim i As Integer

        mdlAllgemein.Protokoll.WriteEntry("Modul: Einstellungen->Reorg BPTabellen wurde aufgerufen", 999)
        i = 0
        ComboBPTabellen.Items.Clear()
        ComboBPTabellen.Sorted = True
        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        ' The maximum is one above the count, so the last value the loop sets stays in range; 40
        ' data sets give a maximum of 41 and values 1 to 40.
        PBarFortschritt.Maximum = mdlBPNext.BPapp.DataSetInfos.Count + 1
        Cursor.Current = Cursors.WaitCursor
        LblBPTabellen.Text = mdlBPNext.BPapp.DataSetInfos.Count.ToString + " Tabellen im büro+:"
        For Each BPDSIndex In mdlBPNext.BPapp.DataSetInfos
            ' CreateDataSet is called for every entry while the bar advances; the data set it
            ' returns is not stored here.
            mdlBPNext.BPapp.DataSetInfos.Item(BPDSIndex.Name).CreateDataSet()
            ' Items read "Name - Bez" and are sorted by that text; other handlers get the name
            ' back by cutting at the first " - ".
            ComboBPTabellen.Items.Add(BPDSIndex.Name + " - " + BPDSIndex.Bez)
            i = i + 1
            PBarFortschritt.Value = i
        Next
        ComboHtml2RtfQuellfeld.Items.Clear()
        ComboHtml2RtfZielfeld.Items.Clear()
        ' The "-----" entry at index 0 means no field chosen, and the conversion handler refuses
        ' it.
        ComboHtml2RtfQuellfeld.Items.Add("-----")
        ComboHtml2RtfZielfeld.Items.Add("-----")
        ' One BEZn entry for each enabled description, so a count of 3 adds BEZ1 to BEZ3 and a
        ' count of 0 adds none.
        For i = 1 To mdlBPNext.BPAnzahl_freigeschalteter_Artikelbezeichnungen
            ComboHtml2RtfQuellfeld.Items.Add("BEZ" + i.ToString)
            ComboHtml2RtfZielfeld.Items.Add("BEZ" + i.ToString)
        Next
        ComboHtml2RtfQuellfeld.Items.Add("INFO")
        ComboHtml2RtfZielfeld.Items.Add("INFO")
        ComboHtml2RtfQuellfeld.Items.Add("BESCHR")
        ComboHtml2RtfZielfeld.Items.Add("BESCHR")
        ComboHtml2RtfQuellfeld.Items.Add("MEMO")
        ComboHtml2RtfZielfeld.Items.Add("MEMO")
        LblHTML2RTFHinweis.Text = "Mit dieser Funktion haben Sie die Möglichkeit vorhandene Artikeltexte aus Artikelbezeichnungen, die dort als HTML Quellcode hinterlegt sind in RTF umzuwandeln." + vbCrLf +
                                    "Einmal gestartet lässt sich die Funktion nicht mehr abbrechen! Je Artikel benötigt die Funktion ca. 1 Sekunde!"
        ' The hint and download link appear only when pandoc.exe is missing at this path.
        ' Otherwise both controls are hidden.
        If Not System.IO.File.Exists("C:\temp\pandoc.exe") Then
            Meldung = "Damit das Konvertieren funktioniert benötigt es das kostenlose Programm 'pandoc.exe', welches im Ordner 'c:\temp' vorhanden sein muss." + vbCrLf
            Meldung = Meldung + "Gibt es den Ordner 'c:\temp' nicht, dann muss er angelegt werden." + vbCrLf
            Meldung = Meldung + "Gibt es dort die Datei pandoc.exe nicht, dann kann man sie hier kostenlos laden und in den Ordner kopieren:" + vbCrLf
            LblPandocHinweise.Text = Meldung
            LinkLabelPandoc.Links.Clear()
            ' Characters 0 to 55 of the label text become clickable; the address stored with the
            ' link is opened by LinkLabelPandoc_LinkClicked.
            LinkLabelPandoc.Links.Add(0, 56, "https://www.toolsdl.example/Dateien/V5/Pandoc/pandoc.exe")
        Else
            LblPandocHinweise.Visible = False
            LinkLabelPandoc.Visible = False
        End If
        Cursor.Current = Cursors.Default
        PBarFortschritt.Visible = False
        ' Setting the index raises SelectedIndexChanged, which loads the first table in sort
        ' order.
        If ComboBPTabellen.Items.Count > 0 Then
            ComboBPTabellen.SelectedIndex = 0
        End If
    End Sub

    Private Sub ComboBPTabellen_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBPTabellen.SelectedIndexChanged
        Dim i As Integer = 0
        Dim BPTabelle As String = ""
        Dim BPFeld As BpNT.IAutoField
        Dim BPIndex As BpNT.AutoIndexInfo
        Dim IndexField As BpNT.AutoFieldInfo
        Dim iPosition As Integer
        Dim BPDSIndex As BpNT.AutoDataSetInfo

        DGVBPFelder.Rows.Clear()
        DGVBPIndizes.Rows.Clear()
        BPTabelle = ComboBPTabellen.SelectedItem.ToString
        ' The name is the text before " - "; for "ARTIKEL - Artikel" InStr returns 8, so Left
        ' takes 7 characters and gives "ARTIKEL".
        BPTabelle = Strings.Left(BPTabelle, InStr(BPTabelle, " - ") - 1).Trim
        Try
            ' When the data set cannot be created, the grids stay cleared and the handler stops
            ' before any counters or buttons change.
            BPDataset = mdlBPNext.BPapp.DataSetInfos.Item(BPTabelle).CreateDataSet
        Catch ex As Exception
            MessageBox.Show("Fehler beim Versuch auf das Dataset der Tabelle: " + BPTabelle + " zuzugreifen: " + ex.Message)
            Exit Sub
        End Try
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = (BPDataset.Fields.Count + 1)
        PBarFortschritt.Visible = True
        i = 0
        Cursor.Current = Cursors.WaitCursor
        ' The label reads, for example, "57 Felder in der Tabelle: ARTIKEL (1200 Datensätze)".
        LblBPFelder.Text = BPDataset.Fields.Count.ToString + " Felder in der Tabelle: " + BPTabelle + " (" + BPDataset.RecordCount.ToString + " Datensätze)"
        ' An error while listing ends the listing quietly; rows added so far stay in the grid.
        Try
            For Each BPFeld In BPDataset.Fields
                Select Case BPFeld.FieldType.ToString.ToUpper
                    ' Fields of type BYTES or AUTOINC are not listed, so they cannot be chosen for
                    ' value display, but they still advance the progress bar.
                    Case "BYTES", "AUTOINC"
                        'ignorieren
                    Case Else
                        DGVBPFelder.Rows.Add(BPFeld.Name, BPFeld.Info, BPFeld.FieldType.ToString.ToUpper, BPFeld.FieldInfo.Size)
                End Select
                i = i + 1
                PBarFortschritt.Value = i
            Next
        Catch ex As Exception

        End Try

        DGVBPFelder.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
        ' The field list is sorted by name, so the first grid row, chosen below, is the
        ' alphabetically first field.
        DGVBPFelder.Sort(DGVBPFelder.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = (BPDataset.Indices.Count + 1)
        i = 0
        iPosition = 0
        ' Indexes are read from the DataSetInfo entry, while the progress maximum uses
        ' BPDataset.Indices.Count.
        BPDSIndex = mdlBPNext.BPapp.DataSetInfos.Item(BPTabelle)
        For Each BPIndex In BPDSIndex.Indices
            ' iPosition numbers the index rows and their field rows in one running sequence. An
            ' index with two fields takes 1, 2 and 3, and the next index starts at 4, so sorting
            ' by column 0 keeps each index above its fields.
            iPosition += 1
            DGVBPIndizes.Rows.Add(iPosition, BPIndex.Name, BPIndex.Info.ToString, "", "")
            For Each IndexField In BPIndex.IndexFields
                iPosition += 1
                DGVBPIndizes.Rows.Add(iPosition, "", "", IndexField.Name, IndexField.Info)
            Next
            i = i + 1
            PBarFortschritt.Value = i
        Next
        DGVBPIndizes.Columns(0).SortMode = DataGridViewColumnSortMode.Automatic
        DGVBPIndizes.Sort(DGVBPIndizes.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
        Cursor.Current = Cursors.Default
        PBarFortschritt.Visible = False
        ' The check button is shown only for the ARTIKEL table, whatever case the name is in.
        If BPTabelle.ToUpper = "ARTIKEL" Then
            CmdAusführen.Text = "Ausprägungen prüfen (Klick für Erklärung)"
            CmdAusführen.Visible = True
        Else
            CmdAusführen.Visible = False
        End If
        If BPDataset.RecordCount > 0 Then
            CmdDSFirst.Enabled = True
            CmdDSNext.Enabled = True
            CmdDSPrev.Enabled = True
            CmdDSLast.Enabled = True
            TxtWert.Enabled = True
            ' Clicking First puts the cursor on record 1 and sets the counter before the field
            ' value is shown.
            CmdDSFirst.PerformClick()
        Else
            CmdDSFirst.Enabled = False
            CmdDSNext.Enabled = False
            CmdDSPrev.Enabled = False
            CmdDSLast.Enabled = False
            LblDSZeiger.Text = "? / ???"
            TxtWert.Text = "<KEINE DATEN GEFUNDEN>"
            TxtWert.Enabled = False
        End If
        'den ersten DGV-Datensatz vorauswählen (und anzeigen: Monos Grid meldet die erste Zeile schon ohne Werte)
        DGVBPFelder.CurrentCell = DGVBPFelder.Rows(0).Cells(0)
        ' The handler is also called directly, so LblWert and TxtWert follow the new data set even
        ' when the current cell stays the same and no event fires.
        DGVBPFelder_CurrentCellChanged(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Runs only for the ARTIKEL table and only after two confirmations. It then scans every
    ''' article once and posts each change to a record as it goes.
    ''' </summary>
    Private Sub CmdAusführen_Click(sender As Object, e As EventArgs) Handles CmdAusführen.Click
        Dim i As Integer
        Dim AktuellerArtikel As String
        Dim iZähler As Integer
        ' Indices 0 to 10 exist; the loops fill and read from index 1 up to the number of enabled
        ' variants.
        Dim AusPrVGB(10) As Integer
        Dim VariantenGeändert As Boolean = False

        If Not Strings.Left(ComboBPTabellen.SelectedItem.ToString, InStr(ComboBPTabellen.SelectedItem.ToString, " - ") - 1).Trim.ToUpper = "ARTIKEL" Then
            Exit Sub
        End If
        Meldung = "Was macht diese Funktion ?" + vbCrLf
        Meldung = Meldung + "Wenn Variantenartikel im büro+ nachträglich mehr Ausprägungen erhalten oder Artikel später vom Standard- zum Hauptartikel werden, " + vbCrLf
        Meldung = Meldung + "Dann kann es passieren, dass zwar im büro+ die Daten dargestellt werden, die Information bei der Variante in der Datenbank aber nicht stehen." + vbCrLf
        Meldung = Meldung + "Diese Funktion korrigiert das." + vbCrLf
        Meldung = Meldung + "Der Vorgang würde sofort nach Bestätigung durchgeführt werden und lässt sich nicht abbrechen." + vbCrLf
        Meldung = Meldung + vbCrLf
        Meldung = Meldung + "Wurden Parameter im büro+ erst kürzlich geändert, hilft ein Neustart vom ShopConnect - dann stimmen die Werte normalerweise auch direkt hier." + vbCrLf
        Meldung = Meldung + "Sollen wirklich alle Varianten- und Hauptartikel im büro+ geprüft werden?"
        ' Button2 (No) is the default, so pressing Enter cancels.
        If MessageBox.Show(Meldung, "Varianten- und Hauptartikel im büro+ prüfen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Meldung = "Stop - hier geht es nur weiter, wenn bestätigt wird, dass eine Datensicherung der büro+ Datenbank vorhanden ist!"
        If MessageBox.Show(Meldung, "Datensicherung vorhanden?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Any range is removed so the scan covers all records. Selecting "Nr" and calling First
        ' starts it at the lowest article number.
        If BPArtikel.IsRanged() Then
            BPArtikel.CancelRange()
        End If
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = BPArtikel.RecordCount + 1
        PBarFortschritt.Value = 0
        PBarFortschritt.Visible = True
        ' Any exception ends the scan at the current article. The closing message then names that
        ' article and the error.
        Try
            While Not BPArtikel.Eof
                AktuellerArtikel = mdlAllgemein.StringNOTDBNull(BPArtikel.Fields.Item("ARTNR").Text, "")
                ' For a record with Variantenkz set, its VgbAusPVar1..n values become the
                ' reference that its variants must match.
                If BooleanNotDBnull(BPArtikel.Fields.Item("Variantenkz").Value, False) Then
                    'wir haben einen Hauptartikel
                    VariantenGeändert = False
                    For iZähler = 1 To mdlBPNext.BPAnzahl_freigeschalteter_Artikelvarianten
                        'die aktuellen Werte aus dem Datensatz übernehmen
                        AusPrVGB(iZähler) = mdlAllgemein.IntegerNotDBNull(BPArtikel.Fields.Item("VgbAusPVar" + iZähler.ToString).Value, 0)
                    Next
                    mdlAllgemein.Protokoll.WriteEntry("Hauptartikelnummer: " + AktuellerArtikel, 999)
                    'jetzt Varianten suchen und prüfen und ggf. iterativ anpassen
                    BPArtikel2.Indices.Item("AMVArtNr").Select()
                    BPArtikel2.SetKey()
                    BPArtikel2.Fields.Item("ArtNrAMV").AsString = AktuellerArtikel
                    BPArtikel2.KeyFieldCount = 1
                    If BPArtikel2.GotoKey Then
                        ' The walk follows the index while ArtNrAMV still equals the main article
                        ' number, so it stops at the first record of another article or at the
                        ' end.
                        While BPArtikel2.Fields.Item("ArtNrAMV").Text = AktuellerArtikel And (Not BPArtikel2.Eof)
                            VariantenGeändert = False
                            For iZähler = 1 To mdlBPNext.BPAnzahl_freigeschalteter_Artikelvarianten
                                ' If the main article has VgbAusPVar2 = 5 and the variant has 3,
                                ' Edit is called once and 5 is written. Post runs after all fields
                                ' are compared, and only when something changed.
                                If Not IntegerNotDBNull(BPArtikel2.Fields.Item("VGBAusPVar" + iZähler.ToString).Value, 0) = AusPrVGB(iZähler) Then
                                    'Änderung tut weh !
                                    If Not VariantenGeändert Then
                                        BPArtikel2.Edit()
                                        VariantenGeändert = True
                                    End If
                                    BPArtikel2.Fields.Item("VGBAusPVar" + iZähler.ToString).Value = AusPrVGB(iZähler)
                                End If
                            Next
                            If VariantenGeändert Then
                                BPArtikel2.Post()
                                mdlAllgemein.Protokoll.WriteEntry("--- Variante angepasst: " + BPArtikel2_ArtNr.Text, 999)
                            End If
                            ' Next runs for every variant, changed or not, so the walk always
                            ' moves forward.
                            BPArtikel2.Next()
                        End While
                    End If
                End If

                'im letzten Schritt evtl. vorhandenen falschen Wert im Feld 'ArtNrAMV' löschen
                If mdlBPNext.BPAnzahl_freigeschalteter_Artikelvarianten > 0 Then
                    'sorgt dafür, dass nach zB. dem Rückfall von Variante zu Standardartikel 
                    'der Verweis auf den Variantenartikel entfernt wird
                    '(wird benötigt, wenn aus 2 Ausprägungen 1 wird ...)
                    'Oder ein Standardartikel zum Hauptartikel wird ...
                    Try
                        ' ArtNrAMV is cleared only on records with VariantenKz set and a non-empty
                        ' value. A non-empty return from BPArtikel_Edit counts as failure and is
                        ' only logged.
                        If BooleanNotDBnull(BPArtikel.Fields("VariantenKz").Value, False) Then
                            If Not StringNOTDBNull(BPArtikel.Fields("ArtNrAMV").Text, "") = "" Then
                                If Not BPArtikel_Edit() = "" Then
                                    mdlAllgemein.Protokoll.WriteEntry("Fehler beim Versuch den Artikel zu editieren", 999)
                                Else
                                    BPArtikel.Fields("ArtNrAMV").Text = ""
                                    BPArtikel.Post()
                                    mdlAllgemein.Protokoll.WriteEntryProcedure("Beim Artikel: " + AktuellerArtikel + " wurde im Feld ArtNrAMV der vorhandene (falsche) Wert entfernt.", 999)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        mdlAllgemein.Protokoll.WriteErrorEntry("Beim Artikel: " + AktuellerArtikel + " konnte das Feld ArtNrAMV nicht geleert werden: " + ex.Message)
                        ' On an error the pending edit is cancelled and the scan carries on with
                        ' the next article.
                        BPArtikel.Cancel()
                    End Try
                End If

                BPArtikel.Next()
                i = i + 1
                ' Errors from setting the progress value are ignored so they cannot end the scan.
                Try
                    PBarFortschritt.Value = i
                Catch ex As Exception

                End Try
            End While
            Meldung = "Alle Artikel wurden geprüft."
        Catch ex As Exception
            ' Any other exception stops the whole scan; articles before this one keep the changes
            ' already posted.
            Meldung = "Die Prüfung wurde beim Artikel " + AktuellerArtikel + " abgebrochen: " + ex.Message
            mdlAllgemein.Protokoll.WriteErrorEntry(Meldung)
        End Try
        PBarFortschritt.Visible = False
        MessageBox.Show(Meldung)
    End Sub

    ''' <summary>
    ''' Errors are ignored in all four navigation handlers, so nothing is shown when BPDataset is
    ''' Nothing or LblWert names no field.
    ''' </summary>
    Private Sub CmdDSFirst_Click(sender As Object, e As EventArgs) Handles CmdDSFirst.Click
        Try
            AktuellerDatensatzZähler = 1
            BPDataset.First()
            LblDSZeiger.Text = AktuellerDatensatzZähler.ToString + " / " + BPDataset.RecordCount.ToString
            ' The value shown belongs to the field named in LblWert, which the current-cell
            ' handler sets.
            TxtWert.Text = mdlAllgemein.StringNOTDBNull(BPDataset.Fields(LblWert.Text).Text, "")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CmdDSPrev_Click(sender As Object, e As EventArgs) Handles CmdDSPrev.Click
        Try
            ' The counter stops at 1 and the data set's Prior is still called; at the first record
            ' both stay where they are.
            If AktuellerDatensatzZähler > 1 Then
                AktuellerDatensatzZähler -= 1
            End If
            BPDataset.Prior()
            LblDSZeiger.Text = AktuellerDatensatzZähler.ToString + " / " + BPDataset.RecordCount.ToString
            TxtWert.Text = mdlAllgemein.StringNOTDBNull(BPDataset.Fields(LblWert.Text).Text, "")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CmdDSNext_Click(sender As Object, e As EventArgs) Handles CmdDSNext.Click
        Try
            ' The counter stops at RecordCount, while Next is still called on the data set.
            If AktuellerDatensatzZähler < BPDataset.RecordCount Then
                AktuellerDatensatzZähler += 1
            End If
            BPDataset.Next()
            LblDSZeiger.Text = AktuellerDatensatzZähler.ToString + " / " + BPDataset.RecordCount.ToString
            TxtWert.Text = mdlAllgemein.StringNOTDBNull(BPDataset.Fields(LblWert.Text).Text, "")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CmdDSLast_Click(sender As Object, e As EventArgs) Handles CmdDSLast.Click
        Try
            AktuellerDatensatzZähler = BPDataset.RecordCount
            BPDataset.Last()
            LblDSZeiger.Text = AktuellerDatensatzZähler.ToString + " / " + BPDataset.RecordCount.ToString
            TxtWert.Text = mdlAllgemein.StringNOTDBNull(BPDataset.Fields(LblWert.Text).Text, "")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGVBPFelder_CurrentCellChanged(sender As Object, e As EventArgs) Handles DGVBPFelder.CurrentCellChanged
        Dim BPFeldname As String

        ' CurrentRow, not SelectedRows: Mono raises this event before it moves the row selection.
        ' While the grid is cleared there is no current row, and the handler does nothing then.
        If DGVBPFelder.CurrentRow Is Nothing Then Exit Sub
        ' Column 0 holds the field name, which is also the key used to read the value from
        ' BPDataset.
        BPFeldname = CStr(DGVBPFelder.CurrentRow.Cells(0).Value)
        Try
            LblWert.Text = BPFeldname
            ' An empty table shows the placeholder text instead of reading a field.
            If BPDataset.RecordCount = 0 Then
                TxtWert.Text = "<KEINE DATEN GEFUNDEN>"
            Else
                TxtWert.Text = mdlAllgemein.StringNOTDBNull(BPDataset.Fields(BPFeldname).Text, "")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Wandelt für jeden Artikel den HTML-Text des Quellfelds mit pandoc in RTF und schreibt ihn in
    ''' das Zielfeld. Leere Quellfelder werden übersprungen; die umgewandelten Artikelnummern stehen
    ''' in TxtRTFArtNr.
    ''' </summary>
    Private Sub CmdStartHTML2RTF_Click(sender As Object, e As EventArgs)
        ' A missing selection turns into "-----", which the check below rejects.
        Dim Quellfeld As String = StringNOTDBNull(ComboHtml2RtfQuellfeld.SelectedItem, "-----")
        Dim Zielfeld As String = StringNOTDBNull(ComboHtml2RtfZielfeld.SelectedItem, "-----")
        Dim Html As String
        Dim Rtf As String
        Dim i As Integer = 0

        ' Converting requires two different real fields; choosing the same field for both is
        ' refused.
        If Quellfeld = "-----" Or Zielfeld = "-----" Or Quellfeld = Zielfeld Then
            MessageBox.Show("Bitte ein Quellfeld und ein anderes Zielfeld auswählen.")
            Exit Sub
        End If
        If Not System.IO.File.Exists("C:\temp\pandoc.exe") Then
            MessageBox.Show("Die Datei 'c:\temp\pandoc.exe' wurde nicht gefunden.")
            Exit Sub
        End If
        mdlAllgemein.Protokoll.WriteEntry("HTML in RTF: Quellfeld " + Quellfeld + ", Zielfeld " + Zielfeld, 999)
        ' As in the variant check, the range is removed and the walk starts at the lowest "Nr".
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = BPArtikel.RecordCount + 1
        ProgressBar1.Visible = True
        LblFortschritt.Visible = True
        TxtRTFArtNr.Text = ""
        TxtRTFArtNr.Visible = True
        Cursor.Current = Cursors.WaitCursor
        While Not BPArtikel.Eof
            i = i + 1
            ' Empty or whitespace-only source fields are skipped but still counted in i.
            Html = mdlAllgemein.StringNOTDBNull(BPArtikel.Fields(Quellfeld).Text, "")
            If Html.Trim <> "" Then
                ' pandoc liest das HTML von der Standardeingabe und gibt ein vollständiges RTF-Dokument aus.
                Dim Pandoc As New ProcessStartInfo("C:\temp\pandoc.exe", "-f html -t rtf -s")
                Pandoc.UseShellExecute = False
                Pandoc.CreateNoWindow = True
                Pandoc.RedirectStandardInput = True
                Pandoc.RedirectStandardOutput = True
                Pandoc.StandardOutputEncoding = System.Text.Encoding.UTF8
                Using P As Process = Process.Start(Pandoc)
                    ' UTF8Encoding(False) writes no byte-order mark ahead of the HTML. Ending the
                    ' Using block closes standard input, so pandoc sees the end of input and can
                    ' finish.
                    Using Eingabe As New System.IO.StreamWriter(P.StandardInput.BaseStream, New System.Text.UTF8Encoding(False))
                        Eingabe.Write(Html)
                    End Using
                    ' The output is read to the end before WaitForExit, so pandoc cannot stall on
                    ' a full output pipe.
                    Rtf = P.StandardOutput.ReadToEnd
                    P.WaitForExit()
                    ' A nonzero exit code empties the result. The article is then logged as failed
                    ' and its target field is left as it was.
                    If P.ExitCode <> 0 Then Rtf = ""
                End Using
                If Rtf = "" Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("HTML in RTF: pandoc konnte den Artikel " + BPArtikel.Fields("ArtNr").Text + " nicht umwandeln.")
                ElseIf BPArtikel_Edit() = "" Then
                    BPArtikel.Fields(Zielfeld).Text = Rtf
                    BPArtikel.Post()
                    TxtRTFArtNr.AppendText(BPArtikel.Fields("ArtNr").Text + vbCrLf)
                End If
            End If
            LblFortschritt.Text = i.ToString + "/" + BPArtikel.RecordCount.ToString + " Artikel"
            ProgressBar1.Value = i
            ' The loop runs on the UI thread, so Refresh repaints the label and bar after each
            ' article.
            LblFortschritt.Refresh()
            ProgressBar1.Refresh()
            BPArtikel.Next()
        End While
        Cursor.Current = Cursors.Default
        ProgressBar1.Visible = False
        ' The count covers every article visited, including skipped and failed ones, not only
        ' converted ones.
        MessageBox.Show(i.ToString + " Artikel wurden geprüft.")
    End Sub
    Private Sub LinkLabelPandoc_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelPandoc.LinkClicked
        ' Opens the address stored with the link when the form was shown.
        Process.Start(e.Link.LinkData.ToString())
    End Sub

End Class
