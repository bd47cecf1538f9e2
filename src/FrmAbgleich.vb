' Builds a two-step contact sync. Step one reads contact persons, together with their address and
' Anschrift, from the BpNT business data into the N_KONTAKTE staging table. Step two ranks that
' table and uploads the top rows as contacts to the phone system's API. Each step runs on its own
' BackgroundWorker (BGWBP, BGWYS) while its click handler pumps messages until the worker
' finishes, so the steps never overlap and auto mode can chain them in order. Workers report back
' only through ReportProgress with a BGWProgress record and through e.Result codes, which the
' completed handlers turn into log text, message boxes and stored timestamps. Step two depends on
' the LTZGESAMT, STDKZ and SORT values that step one writes.
Imports BpNT

''' <summary>
''' The form relies on objects it does not declare: the BP* table cursors, FBDataset, Meldung and
''' LL_FXWert. Both the UI handlers and the worker threads read and change these objects, so a
''' change to one of them affects both steps.
''' </summary>
Public Class FrmAbgleich

    ''' <summary>
    ''' Clears the cached FBHashProgrammParameter collection and logs the end of the sync. It then
    ''' calls MenueDarstellung(True) on the main form before this form closes.
    ''' </summary>
    Private Sub ToolStripMenuItemSchliessen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSchliessen.Click

        FBHashProgrammParameter.Clear()
        Protokoll.WriteEntry("Abgleich wurden beendet", 999)

        FrmHauptForm.MenueDarstellung(True)
        Me.Close()

    End Sub
    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click

        ' The manual's path is the application's start folder plus a fixed file name, so the PDF
        ' must be deployed next to the executable.
        PDFdatei_Aufrufen(System.Windows.Forms.Application.StartupPath & "\YeastarBP Anleitung.pdf")

    End Sub
    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click

        ' Das Protokollverzeichnis öffnen
        Protokollordneröffnen()

    End Sub
    Private Sub ToolStripMenuItemMaximaleProtokollierung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMaximaleProtokollierung.Click

        ' Maps the menu item's current Checked state to a log level: checked gives 10 and
        ' unchecked gives 0.
        If Me.ToolStripMenuItemMaximaleProtokollierung.Checked = True Then
            Protokoll_Protokollierstufe = 10
        Else
            Protokoll_Protokollierstufe = 0
        End If

    End Sub
#Region "MultiThreading"
    ''' <summary>
    ''' Step one waits in this handler until BGWBP is no longer busy, so the call returns only after
    ''' the worker has finished or been cancelled. FrmAbgleich_Shown relies on this to run step one
    ''' and then step two in order. Both step buttons are disabled first because RunWorkerAsync on a
    ''' worker that is already busy throws an InvalidOperationException.
    ''' </summary>
    Private Sub CmdSchritt1_Click(sender As Object, e As EventArgs) Handles CmdSchritt1.Click

        ' ------------------------------------------
        ' Daten aus büro+ einsammeln
        ' ------------------------------------------
        Me.PanelFortschritt.Enabled = True
        Me.LblFortschritt.Text = "Einlesen von büro+ Daten gestartet..."
        Me.PBarFortschritt.Visible = True
        Me.PBarFortschritt.Value = 0

        Me.CmdSchritt1.Enabled = False
        Me.CmdSchritt2.Enabled = False
        Me.CmdSchritt2.Enabled = False
        Me.CmdAbbruch.Enabled = True

        ' New lines are put in front of the existing text, so TxtProtokoll always shows the newest
        ' entry at the top.
        Me.TxtProtokoll.Text = Format(Now(), "HH:mm:ss") & " " & "Einlesen von büro+ Daten gestartet" & vbCrLf & vbCrLf & "-------------------" & Me.TxtProtokoll.Text

        ' Ausführung Hintergrundprozess starten
        Me.BGWBP.RunWorkerAsync()

        ' warten, bis fertig
        While Me.BGWBP.IsBusy
            ' DoEvents keeps the form painting and lets ProgressChanged events and the CmdAbbruch
            ' click run while this handler waits. Without it the UI would freeze for the whole run
            ' and cancellation could never be requested.
            Application.DoEvents()
        End While

        ' The buttons are re-enabled only after the wait loop, so they come back on success, on
        ' error and on cancellation alike.
        Me.CmdSchritt1.Enabled = True
        Me.CmdSchritt2.Enabled = True
        Me.CmdSchritt2.Enabled = True
        Me.CmdAbbruch.Enabled = False

    End Sub
    Private Sub CmdAbbruch_Click(sender As Object, e As EventArgs) Handles CmdAbbruch.Click

        ' CancelAsync only sets CancellationPending. Each worker checks that flag after a record
        ' has been handled, so the stop takes effect at the next check, not in the middle of a
        ' record. The IsBusy guard limits the request to a worker that is actually running.
        If Me.BGWBP.IsBusy = True Then Me.BGWBP.CancelAsync()
        If Me.BGWYS.IsBusy = True Then Me.BGWYS.CancelAsync()

    End Sub
    ''' <summary>
    ''' Rebuilds N_KONTAKTE from scratch in stages. First it inserts one row per contact person
    ''' whose address and Anschrift both exist, then it deletes rows without any phone number. Four
    ''' passes then write the newest change date per address from Vorgang, Vorgangarchiv, Kontakte
    ''' and Kontaktearchiv, LTZGESAMT takes the latest of all seven dates, and SORT is reset. A
    ''' cancel jumps to Abbruch and leaves the table partly built. e.Result ends as 100 on both the
    ''' normal and the cancel path; the completed handler tells them apart through e.Cancelled.
    ''' </summary>
    Private Sub BGWBP_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWBP.DoWork

        Dim Datensatzzähler As Integer = 0
        Dim AnzahlAnsprechpartner As Integer
        Dim BGWProgressbericht As New BGWProgress

        ' One hashtable is reused for every contact person and cleared at the top of each loop
        ' pass. Hashtable.Add throws on an existing key, so skipping the Clear would fail on the
        ' second record.
        Dim Hashtabelle As New Hashtable

        ' Daten aus büro+ einsammeln
        ' ------------------------------------------
        Dim ID As Integer                         ' ID: Eindeutige DatensatzID in dieser Tabelle
        Dim BpADRNR As String                     ' Sollte wenn doch mal was Alpha in den Adressen ist entsprechend behandelt werden (ADRNR)
        Dim Ansnr As Integer                      ' Anschriftsnummer (Ansnr)
        Dim STDKZ As Boolean                      ' Standardkontakt ja / nein
        Dim LtzASP As Date                        ' Letzte Aktivität Ansprechpartner (als Datumswert)
        Dim Ltzadr As Date                        ' Letzte Aktivität Adresse (als Datumswert), später aus Adressdaten gelesen
        Dim LtzANS As Date                        ' Letzte Aktivität Anschrift (als Datumswert), später aus Anschriftendaten gelesen.
        Dim Sql As String
        ' ------------------------------------------

        ' Es werden alle Abgleich-Spalten aus den Feldzuweisungen gelesen und Zuweisungsergebnisse  ermittelt - diese in die
        ' entsprechenden Zieltabellen eingetragen
        ' ------------------------------------------
        Dim LLVariablen As List(Of String)         ' Sammelt die benötigten Variablen (in Datenfeldern auf denen die Variable basieren soll) aus den Listen und Etiketten, die für die Feldzuweisungen herangezogen werden. Es werden Datensätze nur dann gelesen, wenn Felder angefordert sind. Diese Liste wird je Tabelle einmalig gefüllt.
        ' ------------------------------------------

        Sql = "Select Feldname,Feldzuweisung from Feldzuweisungen;"
        ' Loads the Feldname/Feldzuweisung pairs into FBDataset before the loop. Every contact
        ' person is evaluated against this same list of formulas, one hashtable entry per
        ' non-empty formula.
        FBFillDataset("Feldzuweisungen", FBDataAdapter_Feldzuweisungen, "", Sql, "", Nothing, Nothing)
        ' ------------------------------------------


        '*******************************************
        ' Daten aktualisieren
        '*******************************************

        ' ------------------------------------------
        ' Alle Listen und Etiketten loopen um mögliche Felder einzusammeln'
        ' ------------------------------------------
        LLVariablen = GetBenötigteZuweisungsVariablen(New List(Of String) From {"KONTAKTE"}, Nothing, "", "", True, Nothing)
        ' ------------------------------------------


        ' Temptabelle leeren 
        ' ------------------------------------------
        FBDeleteTableContent("N_KONTAKTE", Nothing)
        ' Empties N_KONTAKTE and resets its ID generator before any insert. This stops rows from a
        ' previous run from mixing with the new ones and makes the IDs used for ranking in step
        ' two start over.
        FBGeneratorReset("N_KONTAKTE")
        ' ------------------------------------------

        ' Es werden alle Ansprechpartner aus den Büro-Daten eingelesen
        ' ------------------------------------------
        If BPAnsprechpartner.IsRanged = True Then BPAnsprechpartner.CancelRange()
        ' CancelRange runs before First so that the pass sees every contact person, even if an
        ' earlier range on this cursor is still active.
        BPAnsprechpartner.First()

        ' RecordCount is taken once, before the loop. It serves as the progress denominator and as
        ' the count in the final message, so it includes records that are later skipped.
        AnzahlAnsprechpartner = BPAnsprechpartner.RecordCount

        ' Every branch of the body falls through to the Next call at its end. The only exception
        ' is the cancel jump, which leaves the loop early.
        While BPAnsprechpartner.Eof <> True

            Datensatzzähler += 1

            Hashtabelle.Clear()

            ' Bei erstem Einlesen werden Daten aus Stammdatei gelesen
            ID = IntegerNotDBNull(BPAnsprechpartner.Fields.Item("ID").Value, 0)                    ' Eindeutige Datensatznummer in Ansprechpartner
            ' The address number is read as text through .Text and becomes both the lookup key for
            ' BPAdressen and the stored BPADRNR value. A null ID or AnsNR becomes 0, and a null
            ' STDKZ becomes False.
            BpADRNR = StringNOTDBNull(BPAnsprechpartner.Fields.Item("AdrNR").Text, "")            ' Entsprechende Adressennummer zu diesem Ansprechpartner
            Ansnr = IntegerNotDBNull(BPAnsprechpartner.Fields.Item("AnsNR").Value, 0)             ' Entsprechende Anschriftsnummer zu diesem Ansprechpartner
            STDKZ = BooleanNotDBnull(BPAnsprechpartner.Fields.Item("STDKZ").Value, False)         ' Standardkontakt ja wahr (YES true) / nein falsch (false)
            ' ------------------------------------------

            ' Den Kontakt aufgrund der Feldzuweisungen modellieren
            LL_GetVariables_From_BP("ANSPRECHPARTNER", "ANSPRECHPARTNER", True, LLVariablen, False, True)

            ' Letzte Datensatzänderung lesen
            LtzASP = DateNOTDBNull(BPAnsprechpartner.Fields.Item("LtzAend").Value, #1/1/1900#)

            ' Den zu diesem Ansprechpartner gehörende Anschrift ermitteln - dies nach dem
            ' Schlüsselset 2 - ADRNR+ANSNR um eine 100% Eindeutigkeit zu gewährleisten'

            ' die Adresse mit BPADRNR aufsuchen
            ' ------------------------------------------
            If BPAdressen.IsRanged = True Then BPAdressen.CancelRange()
            ' Key lookup order matters. First select the index, then call SetKey to enter key-edit
            ' mode, then assign the key field, and only then call GotoKey, which returns whether
            ' an exact match was found. Assigning the field before SetKey would change the current
            ' record instead of the search key.
            BPAdressen.First()
            BPAdressen.Indices.Item("Nr").Select()
            BPAdressen.SetKey()
            BPAdressen.Fields.Item("AdrNr").AsString = BpADRNR
            ' When the address is missing, the contact is logged and skipped. There is no insert,
            ' no progress report and no cancel check, but Datensatzzähler has already counted it.
            If BPAdressen.GotoKey() <> True Then
                'Fehlerprotokollierung '
                Protokoll.WriteErrorEntry("Es gibt ein Problem: Beim Ansprechpartner mit der ID: " & ID.ToString & " ist die Adressenummer: " & BpADRNR & " hinterlegt - diese existiert aber nicht. Datenbankreorganisation durchführen!")
                ' nicht tun, was noch kommt
            Else

                ' ------------------------------------------
                ' Datensammlung für variable Felder in Adressen aufgrund Feldzuweisung'
                ' -------------------------------------------'
                LL_GetVariables_From_BP("ADRESSEN", "ADRESSEN", False, LLVariablen, False, True)
                ' Letzte Datensatzänderung lesen bei Adresse 
                Ltzadr = DateNOTDBNull(BPAdressen.Fields.Item("LtzAend").Value, #1/1/1900#)

                ' Und jetzt die entsprechende Anschrift aufsuchen (ADRNR + ANSNR)
                ' ------------------------------------------
                If BPAnschriften.IsRanged = True Then BPAnschriften.CancelRange()
                ' The Anschrift is found through the two-field index AdrNrAnsNr, so an Anschrift
                ' number is matched only within its own address. For example, AdrNr "1000" with
                ' AnsNr 2 finds the second Anschrift of address 1000 and never AnsNr 2 of another
                ' address.
                BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften.Fields.Item("AdrNR").AsString = BpADRNR
                BPAnschriften.Fields.Item("AnsNr").AsInteger = Ansnr
                ' A missing Anschrift is handled like a missing address: an error entry is
                ' written, no row is inserted and the loop moves on to the next contact person.
                If BPAnschriften.GotoKey() <> True Then
                    'Fehlerprotokollierung '
                    Protokoll.WriteErrorEntry("Es gibt ein Problem: Beim Ansprechpartner mit der ID: " & ID.ToString & " ist die Adressenummer: " & BpADRNR & " hinterlegt (die gibt es) aber die Anschriftnummer: " & Ansnr.ToString & " existiert nicht. Datenbankreorganisation durchführen!")
                    ' nicht tun, was noch kommt
                Else

                    ' ------------------------------------------
                    ' Datensammlung für variable Felder in Anschriften aufgrund Feldzuweisung'
                    ' -------------------------------------------'
                    LL_GetVariables_From_BP("ANSCHRIFTEN", "ANSCHRIFTEN", False, LLVariablen, False, True)
                    ' Letzte Datensatzänderung lesen bei Anschrift
                    LtzANS = DateNOTDBNull(BPAnschriften.Fields.Item("LtzAend").Value, #1/1/1900#)

                    ' Nun wechselt die Werteermittlung und Aufbereitung'
                    ' ------------------------------------------
                    For Each Zeile As DataRow In FBDataset.Tables("Feldzuweisungen").Rows
                        ' Variablendefinition löschen
                        LL_FXWert.Fehler_erhalten = False
                        ' LL_FXWert is shared and reused for every field of every contact.
                        ' Fehler_erhalten is cleared before the emptiness check so that an error
                        ' from the previous formula never blocks this one. The field type is
                        ' always STRING.
                        LL_FXWert.FeldTyp = "STRING"
                        ' A formula that is empty or only whitespace skips the field entirely, so
                        ' that column gets no key in the hashtable and is left out of the insert.
                        LL_FXWert.FXFormel = Zeile.Item("Feldzuweisung").ToString
                        ' Prüfen auf Leer - dann nix
                        If LL_FXWert.FXFormel.Trim <> "" Then
                            LL_FXWert.FXWert = ""
                            LL_FXWert.Meldung = ""
                            LL_FXWert.Zieltabelle = "KONTAKTE"
                            LL_FXWert.Zieldataset = Nothing
                            ' The upper-cased Feldname becomes the hashtable key. Two assignment
                            ' rows whose names differ only in case would therefore collide,
                            ' Hashtable.Add would throw, and the worker would end through e.Error.
                            LL_FXWert.Feldname = Zeile.Item("Feldname").ToString.ToUpper

                            ' Die Formel auflösen und den Wert holen
                            LL_FXWert = LL_GetFXValue(LL_FXWert)

                            ' Den Wert in den Hash schreiben (alle Fehler sind unkritisch) - dabei bleiben die Werte von LL_FXWErt erhalten, weil Functions PerByRef übergeben werden die als letzten Parameter alle weiteren Werte aus der Funktion zurückgeben - also den übergebenen Wert überschreiben.
                            ' ------------------------------------------
                            If LL_FXWert.Fehler_erhalten = False Then
                                ' Only values whose evaluation reported no error are stored. A
                                ' failing formula simply leaves its column out of the insert for
                                ' this contact person.
                                Hashtabelle.Add(LL_FXWert.Feldname, LL_FXWert.FXWert.ToString)
                            End If
                            ' ------------------------------------------

                        End If
                    Next

                    ' Zu Vergleichszwecken die Ansprechpartnerdatenfelder mit übernehmen'
                    ' ------------------------------------------
                    Hashtabelle.Add("ASPID", IntegerNotDBNull(BPAnsprechpartner.Fields.Item("ID").Value, 0))
                    ' These fixed keys are read back by later SQL as N_KONTAKTE columns: BPADRNR
                    ' drives the activity passes, the three LTZ values feed LTZGESAMT, and STDKZ
                    ' splits the ranking in step two. A Feldzuweisung named like one of these keys
                    ' would make Add throw.
                    Hashtabelle.Add("BPADRNR", BpADRNR)
                    Hashtabelle.Add("BPANSNR", Ansnr)
                    Hashtabelle.Add("LTZASP", LtzASP)
                    Hashtabelle.Add("LTZANS", LtzANS)
                    Hashtabelle.Add("LTZADR", Ltzadr)
                    Hashtabelle.Add("STDKZ", STDKZ)
                    ' ------------------------------------------

                    ' Insert ausführen
                    ' ------------------------------------------
                    FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "N_KONTAKTE", Hashtabelle, "")

                    ' Fortschrittsanzeige melden
                    ' ------------------------------------------
                    BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    ' Counter is the position in the contact-person table, skipped records
                    ' included. For example, the 250th of 500 records puts the bar at the halfway
                    ' mark.
                    BGWProgressbericht.Counter = Datensatzzähler
                    BGWProgressbericht.Datensatzanzahl = AnzahlAnsprechpartner
                    BGWProgressbericht.Labeltext = "Ansprechpartner"
                    ' The percent argument is always 0. The progress handler uses Counter and
                    ' Datensatzanzahl from the BGWProgress record instead.
                    Me.BGWBP.ReportProgress(0, BGWProgressbericht)
                    ' ------------------------------------------


                    ' Prüfung ob abgebrochen wurde
                    ' ------------------------------------------
                    If Me.BGWBP.CancellationPending = True Then
                        ' e.Cancel makes the completed handler take its Cancelled branch. The jump
                        ' skips every later stage, so N_KONTAKTE keeps only the rows inserted so
                        ' far, with no phone cleanup, activity dates or sort value.
                        e.Cancel = True
                        GoTo Abbruch
                    End If
                    ' ------------------------------------------

                End If

            End If

            ' Advancing here covers all three outcomes of a record: inserted, missing address, and
            ' missing Anschrift.
            BPAnsprechpartner.Next()         ' nächster Datensatz AnsprechpartnerGrundlage

        End While
        ' ------------------------------------------

        ' Fortschrittsanzeige melden
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        ' The last report forces Counter to the total so the bar ends full even when the final
        ' records were skipped and never reported.
        BGWProgressbericht.Counter = AnzahlAnsprechpartner
        BGWProgressbericht.Datensatzanzahl = AnzahlAnsprechpartner
        BGWProgressbericht.Labeltext = "Ansprechpartner"
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        ' The number in this message is the table's RecordCount, so contact persons skipped for a
        ' missing address or Anschrift are counted too.
        BGWProgressbericht.Meldung = "Es wurden " & AnzahlAnsprechpartner.ToString & " Ansprechpartner eingelesen."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)


        ' Im N_KONTAKTE die Ansprechpartner finden, die keine einzige telefonnummer haben
        ' nach denen nur im SQL direkter suchen UND dann löschen 
        ' ------------------------------------------
        Sql = "DELETE FROM N_KONTAKTE"
        ' A row is deleted only when all nine phone columns are empty or null. A row with nothing
        ' but MOBILE2 filled, for example, stays. Step two checks the same nine fields again after
        ' its number correction.
        Sql = Sql & " where"
        Sql = Sql & " (n_kontakte.BUSINESSNUM='' or n_kontakte.BUSINESSNUM is null) AND"
        Sql = Sql & " (n_kontakte.BUSINESSNUM2='' or n_kontakte.BUSINESSNUM2 is null) AND"
        Sql = Sql & " (n_kontakte.MOBILE='' or n_kontakte.MOBILE is null) AND"
        Sql = Sql & " (n_kontakte.MOBILE2='' or n_kontakte.mobile2 is null) AND"
        Sql = Sql & " (n_kontakte.HOMENUM='' or n_kontakte.HOMENUM is null) AND"
        Sql = Sql & " (n_kontakte.HOMENUM2='' or n_kontakte.HOMENUM2 is null) AND"
        Sql = Sql & " (n_kontakte.BUSINESSFAX='' or n_kontakte.BUSINESSFAX is null) AND"
        Sql = Sql & " (n_kontakte.HOMEFAX='' or n_kontakte.HOMEFAX is null) and"
        Sql = Sql & " (n_kontakte.OTHERNUM='' or n_kontakte.OTHERNUM is null) ;"
        ' This delete runs before the activity passes, so those passes never spend lookups on
        ' contacts that could not be uploaded anyway.
        FBExecuteSQLNonQuery(Sql, Nothing, "")
        ' ------------------------------------------

        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Alle Ansprechpartner, die keinerlei Telefonnummer hinterlegt haben wurden wieder entfernt."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)
        ' ------------------------------------------


        ' Letzte Aktivitäten von Vorgängen herauslesen und bei Kontakten eintragen
        ' ====================================================================================
        Dim KontaktBP As DataRow
        Dim DtVorgang As Date
        ' Holds the address numbers already handled in the current pass. It is cleared before each
        ' of the four passes so that every pass looks up each address once.
        Dim listKontakteABGELESEN As New List(Of String)          ' enthält die BP Adressnummern, die schon mal gelesen wurden - dadurch wird das mehrfache Lesen vom gleichen Vorgang verhindert
        Dim AktuelleAdrNr As String
        Dim AnzahlKontakte As Integer
        ' ------------------------------------------

        ' Adressnummern der Kontakte lesen
        ' ------------------------------------------
        Sql = "SELECT N_KONTAKTE.BPADRNR FROM N_KONTAKTE;"
        ' Reads the address number of every remaining row into the FBDataset table "N_Kontakte".
        ' All four passes iterate over this same snapshot.
        FBFillDataset("N_Kontakte", FBDataAdapter_NKontakte, "", Sql, "", Nothing, Nothing)
        listKontakteABGELESEN.Clear()
        Datensatzzähler = 0
        AnzahlKontakte = FBDataset.Tables("N_Kontakte").Rows.Count
        ' ------------------------------------------

        ' Letzte Vorgangaktivitäten suchen
        ' ------------------------------------------
        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Es werden: " & AnzahlKontakte.ToString & " Kontakte bearbeitet. Vorgänge zu den Kontakten werden gesucht."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)

        ' Several contact persons can share one address. For example, with three rows for AdrNr
        ' "1000", the first row triggers the lookup and an UPDATE that sets the date on all three
        ' rows, while the second and third rows only advance the progress count.
        For Each KontaktBP In FBDataset.Tables("N_Kontakte").Rows

            ' Alle Kontakte durchgehen - wenn noch nicht gemacht, dann nach Vorgängen suchen'
            ' ------------------------------------------
            Datensatzzähler = Datensatzzähler + 1

            AktuelleAdrNr = KontaktBP.Item("BPADRNR").ToString

            ' Wenn Kontakt noch nicht geprüft, dann gleich das Datum aller Vorgangsaktivitäten suchen und hochschreiben
            ' ------------------------------------------
            If listKontakteABGELESEN.Contains(AktuelleAdrNr) = False Then

                ' Datum zurücksetzen auf 0
                ' ------------------------------------------
                DtVorgang = "01.01.1800"
                ' ------------------------------------------

                ' Vorgang durchgehen nach Vorgängen zu Adressen suchen
                ' ------------------------------------------
                If BPVorgang.IsRanged = True Then BPVorgang.CancelRange()
                ' KeyFieldCount = 1 makes GotoKey compare only the first field of the ADRNR index.
                ' The cursor therefore lands at the first Vorgang of this address, and the
                ' following loop walks forward from there.
                BPVorgang.Indices.Item("ADRNR").Select()           ' Index auf ADRNR setzen
                BPVorgang.SetKey()                                   ' Suchset anmelden
                BPVorgang.Fields.Item("AdrNR").AsString = KontaktBP.Item("BPADRNR").ToString    ' Suchset befüllen

                ' keine NOKEY Prüfung, weil es ja nicht sein kann, dass ein Kontakt keinen aktuellen Vorgang hat
                BPVorgang.KeyFieldCount = 1         ' auf 1 prüfen (also auf die Adressennummer)
                BPVorgang.GotoKey()                 ' nach Schlüssel suchen

                ' DtVorgang starts at 1800, below the 1900 fallback DateNOTDBNull uses for null
                ' values, so any matching record, even one with a null LtzAend, raises it. The
                ' loop condition re-checks the address number and stops at the first record of
                ' another address.
                While BPVorgang.Eof <> True And BPVorgang.Fields.Item("AdrNr").AsString = AktuelleAdrNr

                    ' Aktuelles Änderungsdatum prüfen
                    ' ------------------------------------------
                    If DateNOTDBNull(BPVorgang.Fields.Item("LtzAend").Value, #1/1/1900#) > DtVorgang Then
                        ' DtVorgang neu füllen
                        DtVorgang = DateNOTDBNull(BPVorgang.Fields.Item("LtzAend").Value, #1/1/1900#)
                    End If
                    ' ------------------------------------------

                    BPVorgang.Next()               ' nächsten Datensatz rausholen
                End While
                ' ------------------------------------------

                ' Datum speichern 
                ' ------------------------------------------
                Sql = "Update N_KONTAKTE set LTZVORGANG='" & DtVorgang & "' where n_kontakte.bpadrnr='" & AktuelleAdrNr.Replace("'", "''") & "';"
                ' The UPDATE filters on bpadrnr, so every N_KONTAKTE row of this address gets the
                ' same date. Single quotes in the address number are doubled so they do not end
                ' the SQL string literal early.
                FBExecuteSQLNonQuery(Sql, Nothing, "")
                ' ------------------------------------------

                ' eintragen, dass KontaktBP gelesen wurde
                ' ------------------------------------------
                listKontakteABGELESEN.Add(AktuelleAdrNr)
                ' ------------------------------------------

            End If
            ' ------------------------------------------

            ' Fortschrittsmeldung
            ' ------------------------------------------
            BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' Progress is reported for every row, including rows whose address was already
            ' handled, so the counter always reaches AnzahlKontakte.
            BGWProgressbericht.Counter = Datensatzzähler
            BGWProgressbericht.Datensatzanzahl = AnzahlKontakte
            BGWProgressbericht.Labeltext = "Vorgang"
            Me.BGWBP.ReportProgress(0, BGWProgressbericht)
            ' ------------------------------------------
            ' Prüfung ob abgebrochen wurde
            ' ------------------------------------------
            If Me.BGWBP.CancellationPending = True Then
                ' A cancel here leaves the later LTZ columns unset and skips the LTZGESAMT and
                ' SORT updates at the end.
                e.Cancel = True
                GoTo Abbruch
            End If
            ' ------------------------------------------

        Next

        ' Letzte Vorgangarchivaktivitäten suchen
        ' ------------------------------------------
        listKontakteABGELESEN.Clear()

        ' The counters are reset because each pass reports its own progress from 1 to the row
        ' count of the same snapshot.
        Datensatzzähler = 0
        AnzahlKontakte = FBDataset.Tables("N_Kontakte").Rows.Count

        ' ------------------------------------------
        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Es werden: " & AnzahlKontakte.ToString & " Kontakte bearbeitet. Vorgangarchiveinträge zu den Kontakten werden gesucht."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)


        ' This pass repeats the Vorgang pass against the archive cursor and writes
        ' LTZVORGANGARCHIV. The deduplication list was cleared just before, so every address is
        ' looked up again.
        For Each KontaktBP In FBDataset.Tables("N_Kontakte").Rows

            ' Alle Kontakte durchgehen - wenn noch nicht gemacht, dann nach Vorgangarchiven suchen'
            ' ------------------------------------------
            Datensatzzähler += 1

            AktuelleAdrNr = KontaktBP.Item("BPADRNR").ToString

            ' Wenn Kontakt von Vorgangarchiv noch nicht geprüft, dann gleich das Datum aller Vorgangararchivaktivitäten suchen und hochschreiben
            ' ------------------------------------------
            If listKontakteABGELESEN.Contains(AktuelleAdrNr) = False Then

                ' Datum zurücksetzen
                ' ------------------------------------------
                DtVorgang = "01.01.1800"
                ' ------------------------------------------

                ' Vorgangarchiv durchgehen nach Vorgängen zu Adressen suchen
                ' ------------------------------------------
                If BPVorgangArchiv.IsRanged = True Then BPVorgangArchiv.CancelRange()   ' keine Bereichsbeschränkung anmelden
                BPVorgangArchiv.Indices.Item("ADRNR").Select()                       ' Index auf ADRNR setzen
                BPVorgangArchiv.SetKey()                        ' Suchset anmelden
                BPVorgangArchiv.Fields.Item("AdrNR").AsString = KontaktBP.Item("BPADRNR").ToString    ' Suchset befüllen

                ' keine NOKEY Prüfung, weil es ja nicht sein kann, dass ein Kontakt keinen aktuellen Vorgangarchiv hat
                BPVorgangArchiv.KeyFieldCount = 1         ' auf 1 prüfen (also auf die Adressennummer)
                ' As in the Vorgang pass, the key compares only the address number, and the loop
                ' below compares the field's .Text with the current address number to detect the
                ' end of the group.
                BPVorgangArchiv.GotoKey()                 ' nach Schlüssel suchen

                While BPVorgangArchiv.Eof <> True And BPVorgangArchiv.Fields.Item("AdrNr").Text = AktuelleAdrNr

                    ' Aktuelles Änderungsdatum prüfen
                    ' ------------------------------------------
                    If DateNOTDBNull(BPVorgangArchiv.Fields.Item("LtzAend").Value, #1/1/1900#) > DtVorgang Then
                        ' aktuelles Änderungsdatum merken
                        ' ------------------------------------------
                        DtVorgang = DateNOTDBNull(BPVorgangArchiv.Fields.Item("LtzAend").Value, #1/1/1900#)
                        ' ------------------------------------------
                    End If
                    ' ------------------------------------------

                    BPVorgangArchiv.Next()               ' nächsten Datensatz rausholen
                End While
                ' ------------------------------------------

                ' Datum speichern 
                ' ------------------------------------------
                Sql = "Update N_KONTAKTE set LTZVORGANGARCHIV='" & DtVorgang & "' where n_kontakte.bpadrnr='" & AktuelleAdrNr.Replace("'", "''") & "';"
                ' An address with no archive entries keeps the 1800 start value in
                ' LTZVORGANGARCHIV. This value can never win the latest-date comparison against a
                ' real date.
                FBExecuteSQLNonQuery(Sql, Nothing, "")
                ' ------------------------------------------

                ' eintragen, dass KontaktBP gelesen wurde
                ' ------------------------------------------
                listKontakteABGELESEN.Add(AktuelleAdrNr)
                ' ------------------------------------------

            End If
            ' ------------------------------------------

            ' Fortschrittsmeldung
            ' ------------------------------------------
            BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            BGWProgressbericht.Counter = Datensatzzähler
            BGWProgressbericht.Datensatzanzahl = AnzahlKontakte
            BGWProgressbericht.Labeltext = "Vorgangarchiv"
            Me.BGWBP.ReportProgress(0, BGWProgressbericht)
            ' ------------------------------------------
            ' Prüfung ob abgebrochen wurde
            ' ------------------------------------------
            If Me.BGWBP.CancellationPending = True Then
                e.Cancel = True
                GoTo Abbruch
            End If
            ' ------------------------------------------

        Next

        ' Letzte Kontaktaktivitäten suchen
        ' ------------------------------------------
        listKontakteABGELESEN.Clear()
        Datensatzzähler = 0
        AnzahlKontakte = FBDataset.Tables("N_Kontakte").Rows.Count
        ' ------------------------------------------

        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Es werden: " & AnzahlKontakte.ToString & " Kontakte bearbeitet. Kontaktetabelle wird geprüft."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)

        ' This pass reads the Kontakte table, whose records are linked through a two-field key: a
        ' table marker and a number. The marker is fixed to "Adressen" so that only Kontakte
        ' belonging to addresses are counted.
        For Each KontaktBP In FBDataset.Tables("N_Kontakte").Rows

            ' Alle Kontakte durchgehen - wenn noch nicht gemacht, dann nach Kontakten suchen'
            ' ------------------------------------------
            Datensatzzähler = Datensatzzähler + 1

            AktuelleAdrNr = KontaktBP.Item("BPADRNR").ToString

            ' Wenn Kontakt noch nicht geprüft, dann gleich das Datum aller Kontaktaktivitäten suchen und hochschreiben
            ' ------------------------------------------
            If listKontakteABGELESEN.Contains(AktuelleAdrNr) = False Then

                ' Datum zurücksetzen auf 0
                ' ------------------------------------------
                DtVorgang = "01.01.1800"
                ' ------------------------------------------

                ' Vorgang durchgehen nach Aktivitäten von Adressen suchen
                ' ------------------------------------------
                If BPKontakte.IsRanged = True Then BPKontakte.CancelRange()    ' keine Einschränkung von Datensätzen auf 0
                ' First runs before the index is chosen so that the cursor starts from a defined
                ' position after the range has been cancelled.
                BPKontakte.First()
                BPKontakte.Indices.Item("DBBkzBezNr").Select()           ' Index auf DBBkzBez+NR setzen
                BPKontakte.SetKey()                                   ' Suchset anmelden
                BPKontakte.Fields.Item("DBBkzBez").AsString = "Adressen"
                ' Both key fields must be set so GotoKey lands on the first Kontakt whose marker
                ' is "Adressen" and whose number is this address number.
                BPKontakte.Fields.Item("Nr").AsString = AktuelleAdrNr
                ' keine NOKEY Prüfung, weil es ja nicht sein kann, dass ein Kontakt keinen aktuellen Vorgang hat
                BPKontakte.GotoKey()                 ' nach Schlüssel suchen

                ' The loop ends as soon as either key field changes. A Kontakt of a different
                ' table type that has the same number is therefore not counted.
                While BPKontakte.Eof <> True And BPKontakte.Fields.Item("DBBkzBez").Text = "Adressen" And BPKontakte.Fields.Item("Nr").Text = AktuelleAdrNr

                    ' Aktuelles Änderungsdatum prüfen
                    ' ------------------------------------------
                    If DateNOTDBNull(BPKontakte.Fields.Item("LtzAend").Value, #1/1/1900#) > DtVorgang Then
                        ' DtVorgang neu füllen
                        DtVorgang = DateNOTDBNull(BPKontakte.Fields.Item("LtzAend").Value, #1/1/1900#)
                        ' ------------------------------------------
                    End If
                    ' ------------------------------------------

                    BPKontakte.Next()               ' nächsten Datensatz rausholen
                End While
                ' ------------------------------------------

                ' Datum speichern 
                ' ------------------------------------------
                Sql = "Update N_KONTAKTE set LTZKONTAKT='" & DtVorgang & "' where n_kontakte.bpadrnr='" & AktuelleAdrNr.Replace("'", "''") & "';"
                ' The result goes into LTZKONTAKT for every N_KONTAKTE row of this address.
                FBExecuteSQLNonQuery(Sql, Nothing, "")
                ' ------------------------------------------

                ' eintragen, dass KontaktBP gelesen wurde
                ' ------------------------------------------
                listKontakteABGELESEN.Add(AktuelleAdrNr)
                ' ------------------------------------------

            End If
            ' ------------------------------------------

            ' Fortschrittsmeldung
            ' ------------------------------------------
            BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            BGWProgressbericht.Counter = Datensatzzähler
            BGWProgressbericht.Datensatzanzahl = AnzahlKontakte
            BGWProgressbericht.Labeltext = "Kontakte"
            Me.BGWBP.ReportProgress(0, BGWProgressbericht)
            ' ------------------------------------------
            ' Prüfung ob abgebrochen wurde
            ' ------------------------------------------
            If Me.BGWBP.CancellationPending = True Then
                e.Cancel = True
                GoTo Abbruch
            End If
            ' ------------------------------------------


        Next

        ' Letzte Kontaktarchivaktivitäten suchen
        ' ------------------------------------------
        listKontakteABGELESEN.Clear()
        Datensatzzähler = 0

        AnzahlKontakte = FBDataset.Tables("N_Kontakte").Rows.Count
        ' ------------------------------------------

        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Es werden: " & AnzahlKontakte.ToString & " Kontakte bearbeitet. Kontaktearchivtabelle wird geprüft."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)

        ' This pass is the same as the Kontakte pass, run against the archive cursor, and it
        ' writes LTZKONTAKTARCHIV.
        For Each KontaktBP In FBDataset.Tables("N_Kontakte").Rows

            ' Alle Kontakte durchgehen - wenn noch nicht gemacht, dann nach Kontaktarchivaktivitäten suchen'
            ' ------------------------------------------
            Datensatzzähler = Datensatzzähler + 1

            AktuelleAdrNr = KontaktBP.Item("BPADRNR").ToString

            ' Wenn Kontakt noch nicht geprüft, dann gleich das Datum aller Kontaktarchivaktivitäten suchen und hochschreiben
            ' ------------------------------------------
            If listKontakteABGELESEN.Contains(AktuelleAdrNr) = False Then
                ' ------------------------------------------

                ' Datum zurücksetzen auf 0
                ' ------------------------------------------
                DtVorgang = "01.01.1800"
                ' ------------------------------------------

                ' Vorgang durchgehen nach Aktivitäten von Adressen suchen
                ' ------------------------------------------
                If BPKontakteArchiv.IsRanged = True Then BPKontakteArchiv.CancelRange()    ' keine Einschränkung von Datensätzen auf 0
                BPKontakteArchiv.Indices.Item("DBBkzBezNr").Select()           ' Index auf DBBkzBez+NR setzen
                BPKontakteArchiv.SetKey()                                   ' Suchset anmelden
                ' The same two-field key as in the Kontakte pass is used here, so only archived
                ' Kontakte linked to addresses are considered.
                BPKontakteArchiv.Fields.Item("DBBkzBez").AsString = "Adressen"
                BPKontakteArchiv.Fields.Item("Nr").AsString = AktuelleAdrNr
                ' keine NOKEY Prüfung, weil es ja nicht sein kann, dass ein Kontakt keinen aktuellen Vorgang hat
                BPKontakteArchiv.GotoKey()                 ' nach Schlüssel suchen


                While BPKontakteArchiv.Eof <> True And BPKontakteArchiv.Fields.Item("DBBkzBez").Text = "Adressen" And BPKontakteArchiv.Fields.Item("Nr").Text = AktuelleAdrNr

                    ' Aktuelles Änderungsdatum prüfen
                    ' ------------------------------------------
                    If DateNOTDBNull(BPKontakteArchiv.Fields.Item("LtzAend").Value, #1/1/1900#) > DtVorgang Then
                        ' DtVorgang neu füllen
                        DtVorgang = DateNOTDBNull(BPKontakteArchiv.Fields.Item("LtzAend").Value, #1/1/1900#)
                        ' ------------------------------------------
                    End If
                    ' ------------------------------------------

                    BPKontakteArchiv.Next()               ' nächsten Datensatz rausholen
                End While
                ' ------------------------------------------

                ' Datum speichern 
                ' ------------------------------------------
                Sql = "Update N_KONTAKTE set LTZKONTAKTARCHIV='" & DtVorgang & "' where n_kontakte.bpadrnr='" & AktuelleAdrNr.Replace("'", "''") & "';"
                ' After this update each surviving row holds all seven LTZ values needed for the
                ' LTZGESAMT calculation below.
                FBExecuteSQLNonQuery(Sql, Nothing, "")
                ' ------------------------------------------

                ' eintragen, dass KontaktBP gelesen wurde
                ' ------------------------------------------
                listKontakteABGELESEN.Add(AktuelleAdrNr)
                ' ------------------------------------------

            End If
            ' ------------------------------------------

            ' Fortschrittsmeldung
            ' ------------------------------------------
            BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            BGWProgressbericht.Counter = Datensatzzähler
            BGWProgressbericht.Datensatzanzahl = AnzahlKontakte
            BGWProgressbericht.Labeltext = "Kontaktearchiv"
            Me.BGWBP.ReportProgress(0, BGWProgressbericht)
            ' ------------------------------------------
            ' Prüfung ob abgebrochen wurde
            ' ------------------------------------------
            If Me.BGWBP.CancellationPending = True Then
                e.Cancel = True
                GoTo Abbruch
            End If
            ' ------------------------------------------

        Next

        ' ------------------------------------------

        ' die jüngste Aktivität ermitteln
        ' ------------------------------------------
        Sql = "update n_kontakte set n_kontakte.ltzgesamt = maxvalue (n_kontakte.LTZADR, n_kontakte.LTZANS,n_kontakte.ltzasp,n_kontakte.ltzkontakt,n_kontakte.ltzkontaktarchiv,n_kontakte.ltzvorgang,n_kontakte.ltzvorgangarchiv) ;"
        ' LTZGESAMT takes the latest of the three dates stored at insert time and the four dates
        ' from the passes. For example, if LTZVORGANG is the newest of the seven, LTZGESAMT takes
        ' its value. Step two ranks contacts by this column, newest first.
        FBExecuteSQLNonQuery(Sql, Nothing, "")
        ' ------------------------------------------

        ' Fortschrittsmeldung
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Das jeweils jüngste Datum, wann der Ansprechpartner Aktivitäten hatte wurde vorgemerkt"
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        ' Two MELDUNG reports in a row add two separate lines to the log, and the second one ends
        ' the reading phase.
        BGWProgressbericht.Meldung = "Alle Ansprechpartner eingelesen."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)
        ' ------------------------------------------

        ' Sortierung reintragen
        ' ------------------------------------------
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Sortierung wird eingetragen."
        Me.BGWBP.ReportProgress(0, BGWProgressbericht)

        ' Every row gets 100000 as its baseline. Step two overwrites this with 1, 2, 3 and so on
        ' for the rows it ranks, so any row it does not reach keeps 100000 and sorts last.
        Sql = "Update n_kontakte set sort=100000;"
        FBExecuteSQLNonQuery(Sql, Nothing, "")
        ' ------------------------------------------

Abbruch:
        ' -----------------------------------
        e.Result = 100
        ' -----------------------------------


    End Sub
    ''' <summary>
    ''' Runs on the UI thread, so it may touch controls directly. A negative total or counter is
    ''' replaced by 100 before it reaches the bar. For example, Counter -1 with total 50 becomes
    ''' 100, which is then limited to a bar value of 50 while the label shows "100 / 50".
    ''' </summary>
    Private Sub BGWBP_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWBP.ProgressChanged
        Dim f As BGWProgress = e.UserState

        If f.Datensatzanzahl < 0 Then f.Datensatzanzahl = 100
        If f.Counter < 0 Then f.Counter = 100

        Select Case f.Art

            ' Minimum is set before Maximum so the range starts at 0 before the value is assigned.
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Fortschrittsanzeige bei etwas das mehr als 3 Sekunden braucht
                Me.PBarFortschritt.Minimum = 0
                Me.PBarFortschritt.Maximum = f.Datensatzanzahl
                ' Value may not exceed Maximum, so it is clamped while the label still shows the
                ' raw numbers. Example: Counter 120 with Datensatzanzahl 100 puts the bar at 100 and
                ' the label at "120 / 100".
                If f.Counter > f.Datensatzanzahl Then
                    Me.PBarFortschritt.Value = f.Datensatzanzahl
                Else
                    Me.PBarFortschritt.Value = f.Counter
                End If
                Me.LblFortschritt.Text = f.Labeltext & ": " & f.Counter.ToString & " / " & f.Datensatzanzahl.ToString

            Case BGWProgressArt.MELDUNG

                ' Messages are placed above the existing log text, in the same newest-first order
                ' as the click handlers use.
                Me.TxtProtokoll.Text = f.Meldung & vbCrLf & Me.TxtProtokoll.Text

            ' FEHLER reports are accepted but produce no output.
            Case BGWProgressArt.FEHLER
                ' Nur um es der Vollständigkeit halber hier vorzusehen

        End Select
    End Sub
    ''' <summary>
    ''' The order of checks is required. RunWorkerCompletedEventArgs.Result throws if the worker
    ''' ended with an exception or was cancelled, so e.Error and e.Cancelled must be tested before
    ''' Result is read. StatistikFüllen runs after every outcome.
    ''' </summary>
    Private Sub BGWBP_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWBP.RunWorkerCompleted

        Me.LblFortschritt.Text = "Ansprechpartner eingelesen."

        If Not e.Error Is Nothing Then
            ' The shared Meldung variable collects the exception's message, stack trace, source
            ' and inner exception. The same text goes both to the log file and to the message box.
            Meldung = "Ein Fehler ist bei Ansprechpartnereinlesen aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Meldung += vbCrLf
            Meldung = Meldung & "Message: " & e.Error.Message & vbCrLf
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbCrLf
            Meldung = Meldung & "Source: " & e.Error.Source & vbCrLf
            If (Not IsNothing(e.Error.InnerException)) Then Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbCrLf

            ' This timestamp is built from Hour, Minute and Second without padding, so it reads
            ' for example "9:5:3", unlike the "HH:mm:ss" format used elsewhere.
            Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Fehler beim Einlesen der büro+ Daten" & vbCrLf & TxtProtokoll.Text

            Protokoll.WriteErrorEntry("BGWBP_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf e.Cancelled Then
            ' the backgroundworker Has been canceled
            Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Abbruch beim Einlesen der büro+ Daten" & vbCrLf & TxtProtokoll.Text
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)

        Else

            ' The worker sets 100 at its end label, so on a non-cancelled, error-free run this
            ' branch always succeeds.
            If CInt(e.Result) = 100 Then
                ' Es wurde einwandfrei eingelesen und alles bearbeitet
                Protokoll.WriteEntryProcedure("FERTIG", 999)
                Me.TxtProtokoll.Text = Format(Now(), "HH:mm:ss") & " Einlesen der büro+ Daten beendet!" & vbCrLf & TxtProtokoll.Text
                ' BPLTZDATUM is written only after a successful read. StatistikFüllen shows it as
                ' the time the staging table was last filled.
                FBSetProgrammParameter("BPLTZDATUM", FBProgramParameterType.DATE, Now(), "APPPARAMETER", Nothing)
            Else
                Meldung = "Ein Fehler ist bei Ansprechpartnereinlesen aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Fehler beim Einlesen!" & vbCrLf & TxtProtokoll.Text
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        End If

        ' Statistik anstoßen
        StatistikFüllen()

    End Sub
    ''' <summary>
    ''' Checks the source data once, before anything can be started. Contact persons, addresses and
    ''' Anschriften must each have at least one record, and their LtzAend must be readable as a
    ''' date. The four activity tables may be empty, but if they have records, their LtzAend must be
    ''' readable too.
    ''' </summary>
    Private Sub FrmAbgleich_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim FehlerMeldung As String = ""

        ' Formular gintgeranzeigt (einmalig ablaufen lassen - zur Überprüfung vor dem Einlesen
        ' -------------------------------------------------
        Me.TxtProtokoll.Text = ""
        ' Testzugriff auf alle Felder machen
        ' ------------------------------------------
        ' Sich das Feld LtzAend holen um zu prüfen, ob Teilnehmer existieren
        If BPAnsprechpartner.IsRanged = True Then BPAnsprechpartner.CancelRange()
        ' The checks are nested, so an empty table sets the error text and skips every later
        ' check.
        If BPAnsprechpartner.RecordCount = 0 Then
            FehlerMeldung = "Bitte legen Sie mind. 1 Ansprechpartner im büro+ an - anderfalls kann das hier nicht funktionieren."
        Else
            BPAnsprechpartner.First()
            Try
                ' Assigning the field to a Date forces a conversion. A missing field or a value
                ' that cannot be converted throws here. The value itself is discarded.
                Dim d As Date = BPAnsprechpartner.Fields.Item("LtzAend").Value
            Catch ex As Exception
                FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' beim Ansprechpartner zuzugreifen." & vbCrLf & ex.Message
                ' A failed read jumps straight past all remaining checks, so only the first
                ' problem found is reported.
                GoTo Fehlerpunkt
            End Try

            If BPAdressen.IsRanged = True Then BPAdressen.CancelRange()
            If BPAdressen.RecordCount = 0 Then
                FehlerMeldung = "Bitte legen Sie mind. 1 Adresse im büro+ an - anderfalls kann das hier nicht funktionieren."
            Else
                BPAdressen.First()
                Try
                    Dim d As Date = BPAdressen.Fields.Item("LtzAend").Value
                Catch ex As Exception
                    FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Adressen zuzugreifen." & vbCrLf & ex.Message
                    GoTo Fehlerpunkt
                End Try

                If BPAnschriften.IsRanged = True Then BPAnschriften.CancelRange()
                If BPAnschriften.RecordCount = 0 Then
                    FehlerMeldung = "Bitte legen Sie mind. 1 Anschrift im büro+ an - anderfalls kann das hier nicht funktionieren."
                Else
                    BPAnschriften.First()
                    Try
                        Dim d As Date = BPAnschriften.Fields.Item("LtzAend").Value
                    Catch ex As Exception
                        FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Anschriften zuzugreifen." & vbCrLf & ex.Message
                        GoTo Fehlerpunkt
                    End Try

                    If BPVorgang.IsRanged = True Then BPVorgang.CancelRange()
                    If BPVorgang.RecordCount > 0 Then
                        BPVorgang.First()
                        Try
                            Dim d As Date = BPVorgang.Fields.Item("LtzAend").Value
                        Catch ex As Exception
                            FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Vorgang zuzugreifen." & vbCrLf & ex.Message
                            GoTo Fehlerpunkt
                        End Try
                    End If

                    If BPVorgangArchiv.IsRanged = True Then BPVorgangArchiv.CancelRange()
                    If BPVorgangArchiv.RecordCount > 0 Then
                        BPVorgangArchiv.First()
                        Try
                            Dim d As Date = BPVorgangArchiv.Fields.Item("LtzAend").Value
                        Catch ex As Exception
                            FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Vorgangarchiv zuzugreifen." & vbCrLf & ex.Message
                            GoTo Fehlerpunkt
                        End Try
                    End If

                    If BPKontakte.IsRanged = True Then BPKontakte.CancelRange()
                    If BPKontakte.RecordCount > 0 Then
                        BPKontakte.First()
                        Try
                            Dim d As Date = BPKontakte.Fields.Item("LtzAend").Value
                        Catch ex As Exception
                            FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Kontakte zuzugreifen." & vbCrLf & ex.Message
                            GoTo Fehlerpunkt
                        End Try
                    End If

                    If BPKontakteArchiv.IsRanged = True Then BPKontakteArchiv.CancelRange()
                    If BPKontakteArchiv.RecordCount > 0 Then
                        BPKontakteArchiv.First()
                        Try
                            Dim d As Date = BPKontakteArchiv.Fields.Item("LtzAend").Value
                        Catch ex As Exception
                            FehlerMeldung = "Fehler beim Versuch auf das Feld 'LtzAend' bei Kontaktearchiv zuzugreifen." & vbCrLf & ex.Message
                            GoTo Fehlerpunkt
                        End Try
                    End If


                    If FehlerMeldung = "" Then
                        ' The success entry is written only when every check passed.
                        Protokoll.WriteEntry("Es konnte problemlos auf die notwendigen Felder im büro+ zugegriffen werden.", 999)
                    End If
                End If
            End If
        End If

Fehlerpunkt:
        ' With no error, the statistics labels are filled right away, so both steps show their
        ' last timestamps before anything runs.
        If FehlerMeldung = "" Then
            ' Statistik anzeigen
            StatistikFüllen()

            ' The start parameter is compared case-insensitively. In auto mode step one and step
            ' two run back to back and the program then exits. This works because each click
            ' handler returns only after its worker has finished. Step two starts whatever step
            ' one's result was.
            If ProgrammStartParameter.ToLower = "auto" Then
                Call CmdSchritt1_Click(Nothing, Nothing)
                Call CmdSchritt2_Click(Nothing, Nothing)
                Programm_beenden()
            End If

        Else
            ' A failed check disables both steps for the lifetime of the form, and the reason is
            ' logged and shown.
            CmdSchritt1.Enabled = False
            CmdSchritt2.Enabled = False
            Protokoll.WriteEntry(FehlerMeldung, 999)
            MessageBox.Show(FehlerMeldung)
        End If


    End Sub
    ''' <summary>
    ''' Runs step two with the same pattern as step one: disable the step buttons, start the worker,
    ''' pump messages until BGWYS is idle, then re-enable the buttons.
    ''' </summary>
    Private Sub CmdSchritt2_Click(sender As Object, e As EventArgs) Handles CmdSchritt2.Click

        ' ---------------------
        ' Daten in Telefonanlage übertragen
        ' ---------------------
        Me.PanelFortschritt.Enabled = True
        Me.LblFortschritt.Text = "Kontakte werden übertragen..."
        Me.PBarFortschritt.Visible = True
        Me.PBarFortschritt.Value = 0

        Me.CmdSchritt1.Enabled = False
        Me.CmdSchritt2.Enabled = False
        Me.CmdSchritt2.Enabled = False
        Me.CmdAbbruch.Enabled = True

        ' Blank lines and a separator are prepended so this run's messages stand apart from the
        ' output of step one.
        Me.TxtProtokoll.Text = vbCrLf & vbCrLf & vbCrLf & "-----------------------" & Me.TxtProtokoll.Text

        ' Ausführung Hintergrundprozess starten und warten, bis fertig
        Me.BGWYS.RunWorkerAsync()
        ' DoEvents keeps progress updates and the CmdAbbruch click flowing while this handler
        ' waits for the upload to end.
        While Me.BGWYS.IsBusy = True
            Application.DoEvents()
        End While

        Me.CmdSchritt1.Enabled = True
        Me.CmdSchritt2.Enabled = True
        Me.CmdSchritt2.Enabled = True
        Me.CmdAbbruch.Enabled = False

    End Sub
    ''' <summary>
    ''' Mirrors BGWBP_ProgressChanged, including the replacement of negative values and the limit on
    ''' the bar value, because both workers send the same BGWProgress record format.
    ''' </summary>
    Private Sub BGWYS_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWYS.ProgressChanged

        Dim f As BGWProgress = e.UserState

        If f.Datensatzanzahl < 0 Then f.Datensatzanzahl = 100
        If f.Counter < 0 Then f.Counter = 100

        Select Case f.Art

            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Fortschrittsanzeige bei etwas das mehr als 3 Sekunden braucht
                Me.PBarFortschritt.Minimum = 0
                Me.PBarFortschritt.Maximum = f.Datensatzanzahl
                If f.Counter > f.Datensatzanzahl Then
                    Me.PBarFortschritt.Value = f.Datensatzanzahl
                Else
                    Me.PBarFortschritt.Value = f.Counter
                End If
                Me.LblFortschritt.Text = f.Labeltext & ": " & f.Counter.ToString & " / " & f.Datensatzanzahl.ToString

            Case BGWProgressArt.MELDUNG
                Me.TxtProtokoll.Text = f.Meldung & vbCrLf & Me.TxtProtokoll.Text

            Case BGWProgressArt.FEHLER
                ' nur um der Vollständigkeit halber hier vorzusehen

        End Select

    End Sub
    ''' <summary>
    ''' As in step one, e.Error and e.Cancelled are tested before e.Result is read, because reading
    ''' Result after an error or cancel throws. The worker's result codes are 100 for success, 99
    ''' for no data, 98 for a failed delete whose text is in Meldung, and 66 for the contact limit.
    ''' Any other code, such as 50, falls into the generic error branch.
    ''' </summary>
    Private Sub BGWYS_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWYS.RunWorkerCompleted

        Me.LblFortschritt.Text = "Adressen übertragen."

        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist beim Übertragen von Adressen in die Yeastar aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Meldung += vbCrLf
            Meldung = Meldung & "Message: " & e.Error.Message & vbCrLf
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString() & vbCrLf
            Meldung = Meldung & "Source: " & e.Error.Source & vbCrLf
            If (Not IsNothing(e.Error.InnerException)) Then Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString() & vbCrLf

            Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Fehler beim Übertragen von Adressen in die Yeastar" & vbCrLf & TxtProtokoll.Text

            Protokoll.WriteErrorEntry("BGWYS_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

        ElseIf e.Cancelled Then
            ' the backgroundworker Has been canceled
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            Me.LblFortschritt.Text = "Abbruch bei Übertragen der Adressen..."
            ' The bar's value at cancel time is the last Counter reported, which tells the user
            ' how many rows were processed before the stop.
            Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString &
                                       "ABBRUCH !!!" & vbCrLf &
                                       Me.PBarFortschritt.Value.ToString & " / " & Me.PBarFortschritt.Maximum.ToString & " Datensätze übertragen." & vbCrLf & vbCrLf & Me.TxtProtokoll.Text

            ' Fortschrittsanzeiger auf Maximum setzen
            Me.PBarFortschritt.Value = Me.PBarFortschritt.Maximum

        Else


            ' Es wurde vom Programm auch ein Wert zurückerhalten welcher Aufschluss über die Akura oder Fehlerhaftigkeit gibt
            If CInt(e.Result) = 100 Then

                ' Only a full run sets the bar to maximum, stores YSLTZDATUM and logs FERTIG.
                Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Alle Kontakte wurden in die Yeastar übertragen." & vbCrLf & vbCrLf & Me.TxtProtokoll.Text
                ' Fortschrittsanzeiger auf Maximum setzen
                Me.PBarFortschritt.Value = Me.PBarFortschritt.Maximum
                Me.LblFortschritt.Text = "Alle Kontakte angelegt."

                ' StatistikFüllen shows YSLTZDATUM as the time of the last upload.
                FBSetProgrammParameter("YSLTZDATUM", FBProgramParameterType.DATE, Now(), "APPPARAMETER", Nothing)
                Protokoll.WriteEntryProcedure("FERTIG", 999)

            ElseIf CInt(e.Result) = 99 Then
                ' keine Daten geladen - hier abbrechen
                Me.TxtProtokoll.Text = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Es konnten keine Daten geladen werden - hier wird abgebrochen." & vbCrLf & TxtProtokoll.Text
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ElseIf CInt(e.Result) = 98 Then

                ' Meldung holds the delete call's answer, which the worker stored before it
                ' returned 98.
                Me.TxtProtokoll.Text = Meldung & vbCrLf & vbCrLf & TxtProtokoll.Text

            ElseIf CInt(e.Result) = 66 Then

                ' Code 66 means the upload stopped when the phone system reported its contact
                ' limit. The log shows how many rows were sent before that.
                Meldung = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & "Die maximale Anzahl an Datensätzen in der Anlage wurde erreicht." & vbCrLf
                Meldung = Meldung & "Im Protokoll ist ersichtlich, wieviele Datensätze übertragen wurden."
                Me.TxtProtokoll.Text = Meldung & vbCrLf & vbCrLf & TxtProtokoll.Text

            Else

                ' This branch also receives code 50, which the worker sets when the staging table
                ' could not be loaded.
                Meldung = "Ein Fehler ist beim Übertragen von Adressen in die Yeastar aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Meldung = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & " " & Meldung & vbCrLf
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

        End If
        ' Statistik anstoßen
        ' ------------------------------------------
        StatistikFüllen()
    End Sub
    ''' <summary>
    ''' Ranks N_KONTAKTE, reads the best rows up to the configured limit, deletes all contacts on
    ''' the phone system and then uploads each row as a new contact. Standard contacts rank before
    ''' non-standard ones, and within each group newer LTZGESAMT comes first.
    ''' </summary>
    Private Sub BGWYS_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWYS.DoWork

        ' ausgelesene Felder leeren
        ' -------------------------
        Dim Kontakt As YeastarAPIContacts_Struktur
        Dim Sql As String
        Dim Antwort As String
        Dim Tel As String
        Dim i As Integer = 0
        Dim Anzahl As Integer
        Dim BGWProgressbericht As New BGWProgress
        Dim Sortierung As Integer = 1             ' 2020-07-27 sortieren'

        ' The contact limit comes from a stored program parameter read as a string.
        Dim StrMaxKontakteVorgabe As String = FBGetProgrammParameter("YeastarAnzahlKontakte", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim MaxKontakte As Integer
        Try
            ' Val reads the leading number of the string. For example, "800" gives 800, while an
            ' empty or non-numeric value gives 0, which the next line turns into 1000.
            MaxKontakte = Val(StrMaxKontakteVorgabe)
        Catch ex As Exception
            MaxKontakte = 1000          ' Maximum der Yeastar ist 1000
        End Try
        If MaxKontakte = 0 Then MaxKontakte = 1000

        ' Datensätze sortieren'
        ' --------------------
        Sql = "SELECT " & """" & "id" & """" & " FROM N_KONTAKTE where stdkz=1 ORDER BY N_KONTAKTE.LTZGESAMT DESC;"
        ' Standard contacts (stdkz=1) are numbered 1, 2, 3 and so on in order of LTZGESAMT, newest
        ' first. Each row gets its own UPDATE by ID.
        FBFillDataset("N_Kontakte", FBDataAdapter_NKontakte, "", Sql, "", Nothing, Nothing)
        For Each Zeile As DataRow In FBDataset.Tables("N_Kontakte").Rows
            ' The column name id is written in double quotes, so it is sent as a delimited
            ' identifier.
            Sql = "Update n_kontakte set sort=" & Sortierung.ToString & " where n_kontakte." & """" & "id" & """" & " = " & Zeile.Item("ID").ToString & ";"
            FBExecuteSQLNonQuery(Sql, Nothing, "")
            Sortierung += 1
        Next

        ' Non-standard contacts are numbered only if the counter is still below the limit. For
        ' example, with a limit of 1000 and 300 standard contacts, the counter stands at 301 and
        ' non-standard rows continue from 301. With 1200 standard contacts they are skipped and
        ' keep 100000.
        If Sortierung < MaxKontakte Then
            Sql = "SELECT " & """" & "id" & """" & " FROM N_KONTAKTE where stdkz=0 ORDER BY N_KONTAKTE.LTZGESAMT DESC;"
            FBFillDataset("N_Kontakte", FBDataAdapter_NKontakte, "", Sql, "", Nothing, Nothing)
            For Each Zeile As DataRow In FBDataset.Tables("N_Kontakte").Rows
                Sql = "Update n_kontakte set sort=" & Sortierung.ToString & " where n_kontakte." & """" & "id" & """" & " = " & Zeile.Item("ID").ToString & ";"
                FBExecuteSQLNonQuery(Sql, Nothing, "")
                Sortierung += 1
            Next

        End If

        ' Untermenge aus der Tabelle lesen - kommen vom Körper wieder rein
        ' --------------------
        Sql = "SELECT first " & MaxKontakte - 1 & " * FROM N_KONTAKTE ORDER BY N_KONTAKTE.SORT ASC;"
        ' The query takes the first MaxKontakte minus one rows by ascending SORT, which is 999
        ' rows for a limit of 1000. Standard contacts come first, then non-standard ones, then any
        ' rows still at 100000.
        FBFillDataset("N_Kontakte", FBDataAdapter_NKontakte, "", Sql, "", Nothing, Nothing)

        ' Steuerung wenn keine Daten vorhanden sind'
        ' --------------------
        If IsNothing(FBDataset.Tables("N_KONTAKTE")) = True Then
            ' If the table could not be filled, the worker returns 50, which the completed handler
            ' reports as a generic error.
            e.Result = 50
            Exit Sub
        End If

        ' The row count becomes the progress denominator for the upload loop.
        Anzahl = FBDataset.Tables("N_KONTAKTE").Rows.Count


        ' Contacts über die API hochladen
        ' ___________________________________________

        ' Löschen der alten Kontakte'
        ' --------------------
        Antwort = YeastarAPI_Contact_Delete("")
        ' All contacts on the phone system are deleted before the upload. A non-empty answer is
        ' treated as error text: it is stored in Meldung, nothing is uploaded, and 98 is returned.
        ' Because the delete comes first, a later stop through cancel or limit leaves only the
        ' contacts uploaded so far.
        If Antwort <> "" Then
            Meldung = Antwort
            e.Result = 98
            Exit Sub
        End If
        BGWProgressbericht.Art = BGWProgressArt.MELDUNG
        BGWProgressbericht.Meldung = "Die Kontaktdaten in der Yeastar wurden zunächst alle gelöscht."
        Me.BGWYS.ReportProgress(0, BGWProgressbericht)

        ' Fortschrittsmeldung'
        ' --------------------
        BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        BGWProgressbericht.Counter = 0
        BGWProgressbericht.Labeltext = "Kontakte werden übertragen..."
        BGWProgressbericht.Datensatzanzahl = Anzahl
        Me.BGWYS.ReportProgress(0, BGWProgressbericht)

        ' Every field of the contact record is assigned on every iteration, so no value from the
        ' previous row can carry over into this one.
        For Each Zeile As DataRow In FBDataset.Tables("N_Kontakte").Rows
            ' Hochladen sammeln'
            ' --------------------
            i += 1
            ' Each record is logged with its address and Anschrift numbers before upload, so the
            ' log shows how far the upload got after a limit stop.
            Protokoll.WriteEntry("Datensatz Nummer: " & i.ToString & " folgt: AdrNR:" & StringNOTDBNull(Zeile.Item("bpadrnr"), "") & " - AnsNr:" & StringNOTDBNull(Zeile.Item("BPAnsNr"), ""), 999)

            ' Each of the nine phone fields is trimmed. A non-empty number goes through the
            ' phone-number correction routine, and an empty one is sent as an empty string.
            Tel = StringNOTDBNull(Zeile.Item("businessfax"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.businessfax = Tel
            Else
                Kontakt.businessfax = ""
            End If

            Tel = StringNOTDBNull(Zeile.Item("businessnum"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.businessnum = Tel
            Else
                Kontakt.businessnum = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("businessnum2"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.businessnum2 = Tel
            Else
                Kontakt.businessnum2 = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("homefax"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.homefax = Tel
            Else
                Kontakt.homefax = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("homenum"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.homenum = Tel
            Else
                Kontakt.homenum = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("homenum2"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.homenum2 = Tel
            Else
                Kontakt.homenum2 = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("mobile"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.mobile = Tel
            Else
                Kontakt.mobile = ""
            End If

            Tel = StringNOTDBNull(Zeile.Item("mobile2"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.mobile2 = Tel
            Else
                Kontakt.mobile2 = ""
            End If


            Tel = StringNOTDBNull(Zeile.Item("othernum"), "").Trim
            If Tel.Length > 0 Then
                Tel = Yeastar_Rufnummernkorrektur(Tel)
                Kontakt.othernum = Tel
            Else
                Kontakt.othernum = ""
            End If


            ' Sql is reused here as a scratch string for the text fields. Each non-empty value
            ' goes through CheckForInvalidChars with that field's allowed characters: digits,
            ' letters including umlauts and ß, and space.
            Sql = StringNOTDBNull(Zeile.Item("city"), "").Trim
            If Sql <> "" Then
                Kontakt.city = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.city = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("company"), "").Trim
            If Sql <> "" Then
                Kontakt.company = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.company = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("country"), "").Trim
            If Sql <> "" Then
                Kontakt.country = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.country = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("email"), "").Trim
            If Sql <> "" Then
                ' The allowed set for email adds @, the dot and the other listed symbols on top of
                ' the letters and digits used for the other text fields.
                Kontakt.email = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ@.-! #$%&'*+-/=? ^_`{|}~", Nothing)
            Else
                Kontakt.email = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("firstname"), "").Trim
            If Sql = "" Then
                ' An empty first name becomes a fixed placeholder, so every uploaded contact has a
                ' first name.
                Sql = "VORNAMEDUMMY"
            Else
                Sql = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            End If
            Kontakt.firstname = Sql

            Sql = StringNOTDBNull(Zeile.Item("lastname"), "").Trim
            If Sql = "" Then
                ' The same rule applies to an empty last name: it is replaced by its own
                ' placeholder.
                Sql = "NACHNAMEDUMMY"
            Else
                Sql = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            End If
            Kontakt.lastname = Sql

            Sql = StringNOTDBNull(Zeile.Item("state"), "").Trim
            If Sql <> "" Then
                Kontakt.state = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.state = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("street"), "").Trim
            If Sql <> "" Then
                Kontakt.street = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.street = ""
            End If

            Sql = StringNOTDBNull(Zeile.Item("zipcode"), "").Trim
            If Sql <> "" Then
                Kontakt.zipcode = CheckForInvalidChars(Sql, "0123456789abcdefghijklmnopqrstuvwxyzäöüßABCDEFGHIJKLMNOPQRSTUVWXYZÖÄÜ ", Nothing)
            Else
                Kontakt.zipcode = ""
            End If

            ' The phone check is repeated after trimming and correction, because a number that was
            ' only whitespace in the table ends up empty here. Such a contact is logged and
            ' skipped, but the jump still reaches the progress report and the cancel check.
            If Kontakt.businessnum = "" And Kontakt.businessnum2 = "" And Kontakt.mobile = "" And Kontakt.mobile2 = "" And Kontakt.homenum = "" And Kontakt.homenum2 = "" And Kontakt.businessfax = "" And Kontakt.homefax = "" And Kontakt.othernum = "" Then
                Meldung = "Keine einzige Rufnummer ist bei diesem Kontakt hinterlegt - dieser Kontakt wird übersprungen." & vbCrLf
                Meldung = Meldung & Kontakt.firstname & " - " & Kontakt.lastname
                Protokoll.WriteEntry(Meldung, 999)
                GoTo Fortschritt
            End If

            ' Eine vollständige Adresse weitergeben'
            ' --------------------
            Antwort = YeastarAPI_Contact_Add(Kontakt)

            ' Any non-empty answer is added to the on-screen log. Only the maximum-contacts text
            ' stops the worker with 66; any other failure skips this contact and the loop
            ' continues.
            If Antwort <> "" Then
                ' Meldung im Protokoll schreiben'
                BGWProgressbericht.Art = BGWProgressArt.MELDUNG
                BGWProgressbericht.Meldung = Antwort
                Me.BGWYS.ReportProgress(0, BGWProgressbericht)
                If Antwort.Contains("Die maximale Anzahl an Firmenkontakten ist erreicht!") Then
                    ' kein Funktionen mehr  ausführen
                    e.Result = 66
                    Exit Sub
                End If
            End If

Fortschritt:
            ' Fortschrittsanzeige bei etwas das mehr als 3 Sekunden braucht
            BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' Counter is the row number, including skipped rows, so the bar moves steadily across
            ' the whole selection.
            BGWProgressbericht.Counter = i
            BGWProgressbericht.Labeltext = "Kontakte werden übertragen:"
            BGWProgressbericht.Datensatzanzahl = Anzahl
            Me.BGWYS.ReportProgress(0, BGWProgressbericht)

            ' Prüfung ob abgebrochen wurde
            ' --------------------
            If Me.BGWYS.CancellationPending = True Then
                ' Setting e.Cancel routes the completed handler to its Cancelled branch, so the 50
                ' set next is never read there.
                e.Cancel = True
                e.Result = 50
                Exit Sub
            End If

        Next

        ' Fortschrittsanzeige bei etwas das mehr als 3 Sekunden braucht
        BGWProgressbericht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        ' The final report sets the counter to the total so the bar ends full.
        BGWProgressbericht.Counter = Anzahl
        BGWProgressbericht.Labeltext = "Kontakte wurden übertragen:"
        BGWProgressbericht.Datensatzanzahl = Anzahl
        Me.BGWYS.ReportProgress(0, BGWProgressbericht)

        ' Return-Wert definieren
        ' --------------------
        e.Result = 100          ' Alles OK

        ' Muss, da SL-Datenbank aufgemacht'
        ' --------------------
        System.Windows.Forms.Cursor.Current = Me.DefaultCursor

    End Sub
    ''' <summary>
    ''' Fills the two status labels from stored data: the BPLTZDATUM parameter and the current row
    ''' count of N_KONTAKTE for step one, and the YSLTZDATUM parameter for step two. It runs when
    ''' the form is shown and after both completed handlers. It uses the shared Meldung variable as
    ''' scratch space, overwriting whatever was there.
    ''' </summary>
    Sub StatistikFüllen()

        Dim DtLtz As Date
        Dim Datensatzanzahl As Integer

        ' Datumsdaten ausgeben
        ' ------------------------------------------
        DtLtz = FBGetProgrammParameter("BPLTZDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
        ' The row count is read live from the table, so after a cancelled step one it shows the
        ' partial number of rows.
        Datensatzanzahl = FBGetRecordcount("N_KONTAKTE", "", Nothing)

        Meldung = "In der aktuellen Zwischentabelle sind " & Datensatzanzahl.ToString & " Ansprechpartnerdatensätze - die Tabelle wurde zuletzt am " & DtLtz.ToString & " eingelesen"
        Me.LblSchritt1Statistik.Text = Meldung

        ' Datumsdaten ausgeben
        ' ------------------------------------------
        DtLtz = FBGetProgrammParameter("YSLTZDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
        Meldung = "Die Daten wurden zuletzt am " & DtLtz.ToString & " in die Yeastar Anlage hochgeladen."
        Me.LblSchritt2Statistik.Text = Meldung
        ' ------------------------------------------
    End Sub
#End Region
End Class
