''' <summary>
''' Settings window that shows one settings page at a time inside itself as an MDI parent and swaps
''' the page when a button is clicked. Each button handler calls Open_MDIForm_by_Name, which closes
''' the page held in the shared Einstform variable, creates the requested form by name and docks it
''' to fill this window. On load the shared reference is cleared and the Yeastar API page opens as
''' the first view. The database view page is blocked until the password dialog, opened by
''' double-clicking the picture box, returns OK. Closing this window closes the current page,
''' reloads the main form's background and shows the main form again.
''' </summary>
Public Class FrmEinstAllgemein

    ''' <summary>
    ''' Set to True only by the password dialog; the shown code never resets it.
    ''' </summary>
    Dim SQLFreischaltung As Boolean = False

    Private Sub CmdExit_Click(sender As Object, e As EventArgs)
        Me.Close()

    End Sub

    Private Sub FrmEinstAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Each step has its own Try, so a failure closing the page or reloading the background
        ' still lets the main form become visible.
        Try
            Einstform.Close()
        Catch Ex As Exception
        End Try
        Try
            FrmHauptForm.Hintergrundbild_laden()
        Catch Ex As Exception

        End Try

        FrmHauptForm.Visible = True

    End Sub


    Private Sub FrmEinst_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' With Einstform cleared, the first Open_MDIForm_by_Name call neither skips as "already
        ' open" nor closes a leftover page.
        Einstform = Nothing
        LblDemo.Visible = YeastarBPLizenz.Keine_Lizenzdatei_gefunden
        ' Called directly with Nothing arguments because the handler does not use them.
        CmdYeastarAPI_Click(Nothing, Nothing)
    End Sub

    Private Sub CmdYeastarAPI_Click(sender As Object, e As EventArgs) Handles CmdYeastarAPI.Click
        Open_MDIForm_by_Name("FrmEinstYeastarAPI")
    End Sub

    Private Sub CmdMail_Click(sender As Object, e As EventArgs) Handles cmdMail.Click
        Open_MDIForm_by_Name("FrmEinstAllgMail")

    End Sub

    Private Sub CmdFeldzuweisungen_Click(sender As Object, e As EventArgs) Handles CmdFeldzuweisungen.Click
        Open_MDIForm_by_Name("FrmEinstSync", "KONTAKTE")

    End Sub


    Private Sub CmdFBDBView_Click(sender As Object, e As EventArgs) Handles cmdFBDBView.Click
        ' Returns before any page switch, so the currently shown page stays open.
        If SQLFreischaltung = False Then
            MessageBox.Show("Für diesen Zugriff ist eine Freischaltung notwendig - bitte Allerex kontaktieren!")
            Exit Sub
        End If
        FBDataBaseConnection_for_Reorg = Nothing

        Open_MDIForm_by_Name("FrmEinstReorgFBSql")
        If SQLFreischaltung Then
            ' The cast relies on Open_MDIForm_by_Name having stored the new FrmEinstReorgFBSql in
            ' Einstform.
            CType(Einstform, FrmEinstReorgFBSql).PanelSQLFreischaltung.BackColor = Color.LightGreen
        Else
            CType(Einstform, FrmEinstReorgFBSql).PanelSQLFreischaltung.BackColor = Color.LightPink
        End If

    End Sub

    Private Sub PBoxCS_DoubleClick(sender As Object, e As EventArgs) Handles PBoxCS.DoubleClick
        FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"
        If FrmPasswordInputBox.ShowDialog = DialogResult.OK Then
            SQLFreischaltung = True
        End If
        ' Disposing the default instance means the next double-click gets a freshly created
        ' dialog.
        FrmPasswordInputBox.Dispose()
    End Sub

    Private Sub CmdPrüfungen_Click(sender As Object, e As EventArgs) Handles cmdPrüfungen.Click
        Open_MDIForm_by_Name("FrmEinstReorgWartung")

    End Sub

    ''' <summary>
    ''' Names are compared ignoring case. A non-empty EinstFormularname forces a reopen and sets
    ''' EinstFormName. For example, ("FrmEinstSync", "KONTAKTE") always recreates the page in
    ''' KONTAKTE mode, while ("frmeinstyeastarapi") returns at once if FrmEinstYeastarAPI is already
    ''' shown.
    ''' </summary>
    Public Sub Open_MDIForm_by_Name(Formularname As String, Optional EinstFormularname As String = "")
        Dim formlist = Reflection.Assembly.GetExecutingAssembly().GetTypes()
        If Not IsNothing(Einstform) And EinstFormularname = "" Then
            If Einstform.Name.ToUpper = Formularname.ToUpper Then
                Exit Sub
            End If
        End If
        Try
            ' Errors while closing the old page are ignored so the new one can still open.
            If Not IsNothing(Einstform) Then Einstform.Close()
        Catch ex As Exception
        End Try
        Cursor.Current = Cursors.WaitCursor
        Select Case EinstFormularname
            Case "KONTAKTE"
                EinstFormName = EinstFormluarAufrufName.KONTAKTE
            Case Else
                EinstFormName = EinstFormluarAufrufName.NICHT_BENANNT
        End Select
        Try ' nur bei MDI Programm
            Einstform = ObjectFinder.CreateForm(Formularname)
            Einstform.MdiParent = Me
            Einstform.Dock = DockStyle.Fill
            Einstform.FormBorderStyle = FormBorderStyle.None
            Einstform.AutoScroll = True
            Einstform.Show()
        Catch ex As Exception

            ' After a failed first attempt, only types whose direct base is Form are scanned. A
            ' type whose name matches ignoring case is retried with its exact spelling, so
            ' "frmeinstsync" becomes "FrmEinstSync".
            For Each formtype In formlist
                If UCase(formtype.BaseType.ToString) = "SYSTEM.WINDOWS.FORMS.FORM" Then
                    If formtype.Name.ToUpper = Formularname.ToUpper Then
                        Formularname = formtype.Name
                        Try
                            Einstform = ObjectFinder.CreateForm(Formularname)
                            Einstform.MdiParent = Me
                            Einstform.Dock = DockStyle.Fill
                            Einstform.FormBorderStyle = FormBorderStyle.None
                            Einstform.AutoScroll = True
                            Einstform.Show()
                            ' Jumps past the error report once the retry succeeds.
                            GoTo FormularGeoeffnet
                        Catch ex1 As Exception

                        End Try
                    End If
                End If
            Next
            Cursor.Current = Cursors.Default
            ' Reached when no type matched or every retry failed; the message carries the
            ' exception from the first attempt.
            Meldung = "Das eingebettete MDI Formular: " + Formularname + " konnte nicht geöffnet werden - stimmt die Schreibweise?" + vbCrLf + ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
            Exit Try
        End Try
FormularGeoeffnet:
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub CmdBPFelder_Click(sender As Object, e As EventArgs) Handles CmdBPFelder.Click

        Open_MDIForm_by_Name("FrmEinstAllgBPFelder")


    End Sub

    Private Sub ToolStripMenuItemSchliessen_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemSchliessen.Click
        ' Clears the cached program parameters before the main form's status bar and menu are
        ' refreshed.
        FBHashProgrammParameter.Clear()
        Protokoll.WriteEntry("Einstellungen wurden beendet", 999)
        FrmHauptForm.Statusbar_Eintragen()
        FrmHauptForm.MenueDarstellung(True)
        Me.Close()

    End Sub

    Private Sub ToolStripMenuItemMaximaleProtokollierung_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemMaximaleProtokollierung.Click
        If ToolStripMenuItemMaximaleProtokollierung.Checked Then
            ' The checked state maps to log level 10, and unchecked maps to 0.
            Protokoll_Protokollierstufe = 10
        Else
            Protokoll_Protokollierstufe = 0
        End If
    End Sub

    Private Sub CmdBPTabellen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdBPTabellen.Click

        Open_MDIForm_by_Name("FrmEinstReorgBPTabellen")

    End Sub

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click

        ' The manual is expected in the application's startup folder.
        PDFdatei_Aufrufen(Application.StartupPath + "\" + "YeastarBP Anleitung" + ".pdf")

    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

End Class
