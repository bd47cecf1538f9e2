' Provides a maintenance window for a Firebird database. It lists the user tables, runs a SELECT
' against the selected table and shows the result in a grid, and exports the loaded table to a
' semicolon-separated CSV file. Once an unlock panel has turned green, it also runs batches of
' non-query SQL statements. All database work goes through the shared FBDataset and the reorg
' connection, which Load sets from FB_Tabellen when it is still empty. The field Tabname ties the
' steps together: the query handler fills the dataset table of that name, and the export and
' closing handlers later read or dispose that same table.
Option Explicit On
Option Infer Off

Imports YeastarBP.MdlGlobal
Imports YeastarBP.mdlAllgemein
Imports YeastarBP.mdlPureComponentsFB
Imports YeastarBP.mdlFBDatenbank


Imports System.Windows.Forms
Imports PureComponents.EntrySet.Lists
Imports FirebirdSql.Data.FirebirdClient

Public Class FrmEinstReorgFBSql

    ''' <summary>
    ''' Name of the dataset table filled by the last query or chosen for export, taken from the list
    ''' selection. It stays empty until one of those handlers has run, which is why the dispose
    ''' steps check for an empty value first.
    ''' </summary>
    Private Tabname As String

    Private Sub CmdcsvOrdnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdcsvOrdnerÖffnen.Click
        ' The folder must exist before it is handed on; otherwise only a message is shown.
        If System.IO.Directory.Exists(txtSQL_FBCSVExportOrdner.Text) = False Then
            System.Windows.Forms.MessageBox.Show("Das Verzeichnis existiert nicht.")
            Exit Sub
        End If

        ' A folder path opens the folder in the file manager.
        Standardprogramm_Starten(txtSQL_FBCSVExportOrdner.Text)
    End Sub

    Private Sub FrmEinstReorgFBSql_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Stores the form fields, including export folder and limits, so they are restored by the
        ' load helper on the next opening.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Try
            ' Releases the table loaded by the last query; any error while disposing is ignored so
            ' closing goes on.
            If Tabname <> "" AndAlso Not IsNothing(FBDataset.Tables(Tabname)) Then
                FBDataset.Tables(Tabname).Dispose()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub FrmEinstReorgFBSql_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry("Modul: Einstellungen->Reorg FBSQL wurde aufgerufen", 999)
        End If

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        LBox_FBsqltabellen.Items.Clear()

        CmdCSVExportOrdner.Enabled = True
        txtSQL_FBCSVExportOrdner.Enabled = True
        LBox_FBsqltabellen.Enabled = True
        CmdcsvOrdnerÖffnen.Enabled = True
        CmdExportieren.Enabled = True

        ' The connection is set only while it is empty, so a value already present is kept and
        ' reused on later openings of the form.
        If IsNothing(FBDataBaseConnection_for_Reorg) Then
            FBDataBaseConnection_for_Reorg = FB_Tabellen
        End If

        ' Reads every relation name from the Firebird system table into the dataset table
        ' SHOWTABLES.
        FBFillDataset("SHOWTABLES", FBDataAdapter_ShowTables, "", "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS", "", FBDataBaseConnection_for_Reorg, Nothing)

        For Each drv As DataRow In FBDataset.Tables("SHOWTABLES").Rows

            ' Names containing "$" are skipped, which leaves out Firebird's own system relations
            ' such as RDB$RELATIONS, so only user tables are listed.
            If InStr(drv.Item(0).ToString.Trim, "$") = 0 Then
                LBox_FBsqltabellen.Items.Add(drv.Item(0).ToString)
            End If

        Next
        Try
            If LBox_FBsqltabellen.Items.Count > 0 Then
                ' Setting the index raises SelectedIndexChanged, which builds a "first 10" query
                ' for that table and runs it, so the grid is already filled when the form appears.
                LBox_FBsqltabellen.SelectedIndex = 0
            End If

        Catch ex As Exception

        End Try

        ' Because the selection handler above sets the limit to "10", this default of 10000 only
        ' applies when no table was listed and the stored value is empty.
        If TxtSQL_FBExportLimiter.Text = "" Then
            TxtSQL_FBExportLimiter.Text = "10000"
        End If

        ' With no stored folder, the common application data folder is proposed as the export
        ' target.
        If txtSQL_FBCSVExportOrdner.Text.Length = 0 Then
            txtSQL_FBCSVExportOrdner.Text = CommonAppDataFolder
        End If
        ' Hint for the batch tab, describing the input rules that CmdSQLStatement_Click relies on:
        ' one statement per line, @@@@@ for line breaks inside a statement, and " only inside text
        ' values.
        Meldung = "Hier haben Sie die Möglichkeit direkte SQL Abfragen an die Datenbank zu schicken." & vbCrLf
        Meldung = Meldung & "Das ist nur im äussersten Notfall - und nur nach Anfrage bei Allerex sinnvoll - denn hier kann mit einem falschen Befehl die Datenbank komplett gelöscht werden!" & vbCrLf
        Meldung = Meldung & "Mehrere SQL Befehle durch 'Zeilenumbruch' voneinander trennen!" & vbCrLf
        Meldung = Meldung & "Wenn ein Zeilenumbruch im SQL Statement vorkommt, dann muss der vorher durch 5x@ (also @@@@@ ersetzt werden!" & vbCrLf
        Meldung = Meldung & "Ein "" Zeichen darf im Text nicht vorkommen, ausser in der eigentlichen Feldzuweisung - einem einzutragenden Text beispielsweise." & vbCrLf
        Meldung = Meldung & "NUR NACH AUFFORDERUNG ANWENDEN!"
        lblSQLStatementHinweis.Text = Meldung



    End Sub

    ''' <summary>
    ''' Writes the dataset table named after the selected list entry to
    ''' "&lt;folder&gt;&lt;table&gt;.csv" with ";" as separator. The rows come from FBDataset as
    ''' already loaded, so after the default query the file holds the first 10 rows, not the whole
    ''' table.
    ''' </summary>
    Private Sub CmdExportieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExportieren.Click

        If txtSQL_FBCSVExportOrdner.Text.Length = 0 Then
            System.Windows.Forms.MessageBox.Show("Kein Zielordner angegeben.")
            Exit Sub
        End If

        If System.IO.Directory.Exists(txtSQL_FBCSVExportOrdner.Text) = False Then
            System.Windows.Forms.MessageBox.Show("Den Zielordner: " & txtSQL_FBCSVExportOrdner.Text & " gibt es nicht.")
            Exit Sub
        End If

        Tabname = LBox_FBsqltabellen.SelectedItem.ToString().Trim()
        Dim Zielordner As String = txtSQL_FBCSVExportOrdner.Text.Trim

        ' prüfen ob der Zielordner  einen gültigen Endestring hat - Sonst wird das noch gemacht
        If Microsoft.VisualBasic.Right(Zielordner, 1) <> "/" And Microsoft.VisualBasic.Right(txtSQL_FBCSVExportOrdner.Text, 1) <> "\" Then
            txtSQL_FBCSVExportOrdner.Text = txtSQL_FBCSVExportOrdner.Text & "\"
            Zielordner = txtSQL_FBCSVExportOrdner.Text
        End If

        ' aktuelle Formularwerte speichern - weil der Ordner muss gespeichert werden
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Zielordner = Zielordner & Tabname & ".csv"

        ' An existing file is deleted only after an explicit Yes (the default button is No); a
        ' failed delete ends the export.
        If System.IO.File.Exists(Zielordner) Then
            If System.Windows.Forms.MessageBox.Show("Die CSV Datei gibt es bereits - überschreiben?", "überschreiben?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, 0, False) = DialogResult.Yes Then
                Try
                    System.IO.File.Delete(Zielordner)
                Catch ex As Exception
                    Meldung = "Die Datei konnte nicht gelöscht werden: " & ex.Message
                    MessageBox.Show(Meldung)
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If


        ' The success message reports the row count of the dataset table, that is, the rows loaded
        ' by the last query.
        If ExportDataSet2CSV(FBDataset, Tabname, ";", Zielordner, True) = False Then
            Meldung = "Fehler beim Export der Tabelle."
        Else
            Meldung = "Tabelle: " & Tabname & " wurde korrekt exportiert." & vbCrLf
            Meldung = Meldung & FBDataset.Tables(Tabname).Rows.Count.ToString() & " Datensätze"
        End If

        MessageBox.Show(Meldung)

    End Sub

    ''' <summary>
    ''' Opens a folder picker preset to the current path; an unusable path is ignored, and the text
    ''' box changes only when the dialog returns OK.
    ''' </summary>
    Private Sub CmdCSVExportOrdner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCSVExportOrdner.Click
        Dim CSVExportDirectory As FolderBrowserDialog = New FolderBrowserDialog

        Cursor.Current = Cursors.WaitCursor
        CSVExportDirectory.ShowNewFolderButton = True
        If Len(txtSQL_FBCSVExportOrdner.Text) > 0 Then
            Try
                CSVExportDirectory.SelectedPath = txtSQL_FBCSVExportOrdner.Text
            Catch ex As Exception

            End Try
        End If
        Cursor.Current = Cursors.Default

        If CSVExportDirectory.ShowDialog() = DialogResult.OK Then
            txtSQL_FBCSVExportOrdner.Text = CSVExportDirectory.SelectedPath
        End If
        Try
            CSVExportDirectory.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs the query text into the dataset table named Tabname and binds it to the grid. Line
    ''' feeds become spaces and carriage returns are removed, so a multi-line query is sent as one
    ''' line. The header then shows loaded rows against the full table count, for example "KUNDEN:
    ''' 10 / 2500 Datensätze".
    ''' </summary>
    Private Sub Cmdausführen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmdausführen.Click
        Dim SQLStatement As String
        Dim Recordcount As Integer
        Dim FType As String, FName As String
        Dim FWidth As Integer

        If txtSQLQuery.Text.Trim <> "" Then
            Try
                If Tabname <> "" AndAlso Not IsNothing(FBDataset.Tables(Tabname)) Then
                    FBDataset.Tables(Tabname).Dispose()
                End If
            Catch ex As Exception

            End Try

            If IsNothing(LBox_FBsqltabellen.SelectedItem) Then
                MessageBox.Show("Bitte erst eine Tabelle aus der Liste auswählen!")
                Exit Sub
            End If

            Try
                Tabname = LBox_FBsqltabellen.SelectedItem.ToString.Trim
            Catch ex As Exception
                MessageBox.Show("Der Tabname kann nicht aufgelöst werden - es sollte eigentlich der Name aus der Liste sein: " & ex.Message)
                Exit Sub
            End Try

            Try
                ' The full count only feeds the grid header; if it fails, 0 is shown instead of
                ' aborting the query.
                Recordcount = FBGetRecordcount(Tabname, "", FBDataBaseConnection_for_Reorg)
            Catch ex As Exception
                Recordcount = 0
            End Try

            Try

                SQLStatement = txtSQLQuery.Text
                SQLStatement = Replace(SQLStatement, Chr(13), "")
                SQLStatement = Replace(SQLStatement, Chr(10), " ")

                FBFillDataset(Tabname, 999, "", SQLStatement, "", FBDataBaseConnection_for_Reorg, Nothing)
                ' When the statement failed there is no table of this name, so the user sees the
                ' flattened statement and nothing is bound.
                If IsNothing(FBDataset.Tables(Tabname)) Then
                    MessageBox.Show("Da stimmt was nicht mit dem SQL Ausdruck: " & vbCrLf & SQLStatement & vbCrLf & "Der Ausdruck hat ein 'nothing' zurückgegeben.")
                    Exit Sub
                End If

                ' Renames each column to show its type, for example an Int32 column ID becomes
                ' "ID(Int32)" and a string column NAME with MaxLength 40 becomes "NAME(String
                ' 40)".
                For Each dscol As DataColumn In FBDataset.Tables(Tabname).Columns
                    FType = dscol.DataType.ToString
                    FType = Replace(FType, "System.", "")
                    FWidth = dscol.MaxLength

                    FName = dscol.ColumnName & "("
                    FName = FName & FType
                    If FType.ToLower = "string" Then
                        FName = FName & " " & FWidth.ToString()
                    End If
                    FName = FName & ")"
                    dscol.ColumnName = FName

                Next

                DGVFBSQL.DataSource = FBDataset.Tables(Tabname)

                DGVFBSQL.AutoBinding = True
                DGVFBSQL.ShowTotalRow = False
                DGVFBSQL.ShowStatusRow = False
                DGVFBSQL.HeaderText = Tabname.Trim & ": " & FBDataset.Tables(Tabname).Rows.Count.ToString & " / " & Recordcount.ToString & " Datensätze"
            Catch ex As Exception
                MessageBox.Show("Fehler bei der Abfrage: " & ex.Message)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Splits the unlocked text into one statement per line, rewrites quotes and @@@@@ markers into
    ''' Firebird string concatenations, asks for confirmation and then executes each non-empty
    ''' statement on the reorg connection in order.
    ''' </summary>
    Private Sub CmdSQLStatement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSQLStatement.Click
        Dim STList As String()
        Dim STListIndex As Integer
        Dim SQLStatement As String

        ' The green colour is the unlock flag; only a confirmed password dialog in
        ' PanelSQLFreischaltung_DoubleClick sets it, and it lasts while the form stays open.
        If PanelSQLFreischaltung.BackColor <> Color.LightGreen Then
            MessageBox.Show("Für diese Aktion ist ein Freischaltcode von Allerex notwendig!")
            Exit Sub
        End If

        SQLStatement = RTFSQLStatement.Text.Trim()
        If SQLStatement = "" Then
            MessageBox.Show("Kein SQLStatement hinterlegt.")
            Exit Sub
        End If

        ' The appended line break means the split always ends with an empty element, which the
        ' execution loop later skips as empty.
        If SQLStatement.EndsWith(vbCrLf) = False Then
            SQLStatement = SQLStatement & vbCrLf
        End If

        STList = SQLStatement.Split(Chr(10))

        If STList.Length = 0 Then
            MessageBox.Show("Kein SQLStatement hinterlegt.")
            Exit Sub
        End If

        For STListIndex = 0 To STList.Length - 1

            ' Zeilenumbruch aus der eigentlichen Query Zeile entfernen
            STList(STListIndex) = Replace(STList(STListIndex), Chr(13), "")
            STList(STListIndex) = Replace(STList(STListIndex), Chr(10), "")
            ' Each " becomes a concatenation with ASCII_CHAR(34), so inside a text literal 'a"b'
            ' turns into 'a'|| ASCII_CHAR(34) ||'b' and the quote character is stored; this is why
            ' the hint allows " only in text values.
            STList(STListIndex) = Replace(STList(STListIndex), """", "'|| ASCII_CHAR(34) ||'")

            ' Jetzt die Zeilenumbrüche innerhalb der Query einsetzen - die werden mit @@@@@ gesetzt!
            STList(STListIndex) = Replace(STList(STListIndex), "@@@@@", "'|| ASCII_CHAR(13) || ASCII_CHAR(10) ||'")

        Next

        Meldung = "Es wurden insgesamt: " & "" & STList.Length & " SQL Abfragen gefunden." & vbCrLf
        Meldung = Meldung & "Sollen diese wirklich ausgeführt werden?"

        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry(Meldung, 999)
        End If

        ' The default button is No, so pressing Enter does not run the statements.
        If System.Windows.Forms.MessageBox.Show(Meldung, "SQL Statements ausführen?", Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2, 0, False) <> DialogResult.No Then

            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntryProcedure("SQLStatements: Ja wurde angeklickt.", 999)
            End If

            Cursor.Current = Cursors.WaitCursor
            Try

                ' Each statement is logged before it runs. An exception stops the remaining
                ' statements, but the closing message is still shown and points to the log.
                For Each SQLStatement In STList
                    If Not IsNothing(SQLStatement) AndAlso SQLStatement.Trim.Length <> 0 Then
                        Meldung = "Folgendes SQL Statement wird nun ausgeführt:" & vbCrLf & SQLStatement
                        If Not IsNothing(Protokoll) Then
                            Protokoll.WriteEntry(SQLStatement, 999)
                        End If

                        FBExecuteSQLNonQuery(SQLStatement, FBDataBaseConnection_for_Reorg, "")

                    End If
                Next

            Catch ex As Exception

            End Try

            Cursor.Current = Cursors.Default

            Meldung = "Alle SQL Statements wurden ausgeführt" & vbCrLf

            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry(Meldung, 999)
            End If

            Meldung = Meldung & "Prüfen Sie das Protokoll auf eventuelle Fehler."
            MessageBox.Show(Meldung)
        End If

    End Sub

    ''' <summary>
    ''' A new selection resets limit to 10 and skip to 0, then builds and runs a query such as
    ''' Select first 10 * from "KUNDEN". The double quotes keep the exact case of the listed table
    ''' name.
    ''' </summary>
    Private Sub LBox_FBsqltabellen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBox_FBsqltabellen.SelectedIndexChanged
        TxtSQL_FBExportLimiter.Text = "10"
        txtSQL_FBSkipLimiter.Text = "0"
        Try
            ' With no selected item, building the text fails, the exception is ignored and the
            ' previous query text is run.
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " * from """ & LBox_FBsqltabellen.SelectedItem.ToString().Trim() & """;"
        Catch ex As Exception
        End Try

        Cmdausführen.PerformClick()
    End Sub

    Private Sub DGVFBSQL_ColumnBound(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.ColumnBoundEventArgs) Handles DGVFBSQL.ColumnBound

        ' Columns whose type reads DATE get a day-month-year format with time of day.
        If DGVFBSQL.Columns(e.Column.Index).DataType.ToString.ToUpper = "DATE" Then
            DGVFBSQL.Columns(e.Column.Index).Format = "dd.MM.yyyy HH:mm:ss tt"
        End If


    End Sub

    ''' <summary>
    ''' Chooses one of three query forms from the two boxes. Both 0 selects all rows; skip 0 gives
    ''' "first N"; otherwise "first N SKIP M", so limit 10 and skip 20 return rows 21 to 30. Val
    ''' reads empty text as 0. A double click also runs the query.
    ''' </summary>
    Private Sub CmdLimiter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdLimiter.MouseDown
        If Val(TxtSQL_FBExportLimiter.Text) = 0 And Val(txtSQL_FBSkipLimiter.Text) = 0 Then
            txtSQLQuery.Text = "Select * from """ & LBox_FBsqltabellen.SelectedItem.ToString().Trim() & """;"
        ElseIf Val(txtSQL_FBSkipLimiter.Text) = 0 Then
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " * from """ & LBox_FBsqltabellen.SelectedItem.ToString().Trim() & """;"
        Else
            txtSQLQuery.Text = "Select first " & TxtSQL_FBExportLimiter.Text & " SKIP " & txtSQL_FBSkipLimiter.Text & " * from """ & LBox_FBsqltabellen.SelectedItem.ToString().Trim() & """;"
        End If


        If e.Clicks = 2 Then
            Cmdausführen.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Zeroes both boxes so that a later limiter click also builds the unlimited query; a double
    ''' click runs it at once.
    ''' </summary>
    Private Sub CmdNoLimit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CmdNoLimit.MouseDown
        TxtSQL_FBExportLimiter.Text = "0"
        txtSQL_FBSkipLimiter.Text = "0"
        txtSQLQuery.Text = "Select * from """ & LBox_FBsqltabellen.SelectedItem.ToString().Trim() & """;"

        If e.Clicks = 2 Then
            Cmdausführen.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Moves the current row by one per wheel event, downward for a negative delta and upward for a
    ''' positive one, stopping at the last or first row. A delta of 0 leaves targetLine at 0 and
    ''' jumps to the first row.
    ''' </summary>
    Private Sub DGVFBSQL_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVFBSQL.MouseWheel
        Dim actualLine As Integer
        Dim targetLine As Integer = 0
        If DGVFBSQL.Rows.Count = 0 Then
            Exit Sub
        End If

        Try
            actualLine = DGVFBSQL.CurrentRow.Index

        Catch ex As Exception
            actualLine = 0
        End Try


        If e.Delta < 0 Then

            If actualLine = DGVFBSQL.Rows.Count - 1 Then
                Exit Sub
            End If

            targetLine = actualLine + 1

        ElseIf e.Delta > 0 Then

            If actualLine = 0 Then
                Exit Sub
            End If

            targetLine = actualLine - 1

        End If

        DGVFBSQL.ScrollToRow(targetLine)
        DGVFBSQL.CurrentRow = DGVFBSQL.Rows(targetLine)


    End Sub

    Private Sub FrmEinstReorgFBSql_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry("Modul: Einstellungen->Reorg FBSQL wurde aufgerufen", 999)
        End If
        ' The charset tab is removed on every showing, so the conversion button on that page is
        ' not reachable.
        TC_FBSQL.TabPages.Remove(TP_FBCHARSET)
        TC_FBSQL.Width = Me.Width - 20

    End Sub

    ''' <summary>
    ''' A confirmed password dialog turns the panel green and unlocks batch execution. The dialog is
    ''' disposed afterwards, so the next My.Forms access creates a fresh instance.
    ''' </summary>
    Private Sub PanelSQLFreischaltung_DoubleClick(sender As Object, e As EventArgs) Handles PanelSQLFreischaltung.DoubleClick
        My.Forms.FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"
        If My.Forms.FrmPasswordInputBox.ShowDialog() = DialogResult.OK Then
            PanelSQLFreischaltung.BackColor = Color.LightGreen
        End If

        Try
            My.Forms.FrmPasswordInputBox.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After a backup confirmation, converts every listed table and its fields to UTF8 with
    ''' UNICODE_CI collation. It stops at the first failing table, and tables converted before it
    ''' stay converted.
    ''' </summary>
    Private Sub CmdCharSetChange_Click(sender As Object, e As EventArgs) Handles CmdCharSetChange.Click

        If System.Windows.Forms.MessageBox.Show("STOP - hier geht es nur weiter, wenn man bestätigt, dass man eine Datensicherung hat !!!" & vbCrLf & "Haben Sie eine Datensicherung?", "Datensicherung vorhanden?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            For Each TNam As String In LBox_FBsqltabellen.Items
                If Not FBChangeCharSet_Table_and_all_Fields(TNam.Trim(), "UTF8", "UNICODE_CI", FBDataBaseConnection_for_Reorg) Then
                    MessageBox.Show("Es gab einen Fehler beim Anpassen der Felder der Tabelle: " & TNam.Trim() & " prüfen Sie das Protokoll.")
                    Exit Sub
                End If
            Next
            MessageBox.Show("Alle Tabellen und Felder wurden angepasst.")

        End If


    End Sub

    ''' <summary>
    ''' Only the digits 0 to 9 (codes 48 to 57) and backspace (8) get through; other keys are
    ''' swallowed, so Val sees a plain number.
    ''' </summary>
    Private Sub TxtSQL_FBExportLimiter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSQL_FBExportLimiter.KeyPress
        Dim KeyAscIIx As Integer = Asc(e.KeyChar)

        If KeyAscIIx < 48 OrElse KeyAscIIx > 57 Then
            If KeyAscIIx <> 8 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same digit filter for the skip box, which feeds the SKIP part of the limiter query.
    ''' </summary>
    Private Sub TxtSQL_FBSkipLimiter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSQL_FBSkipLimiter.KeyPress
        Dim KeyAscIIx As Integer = Asc(e.KeyChar)

        If KeyAscIIx < 48 OrElse KeyAscIIx > 57 Then
            If KeyAscIIx <> 8 Then
                e.Handled = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Keeps the tab control 30 pixels narrower and 50 pixels shorter than the form.
    ''' </summary>
    Private Sub FrmEinstReorgFBSql_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        TC_FBSQL.Width = Me.Width - 30
        TC_FBSQL.Height = Me.Height - 50

    End Sub
End Class
