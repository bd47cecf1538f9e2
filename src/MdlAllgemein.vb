Imports System.IO
Imports System.Text

''' <summary>
''' Allgemeine Hilfsfunktionen des Programms: Protokoll, Meldungen, Startparameter, Ordner und
''' Dateien öffnen, Umwandlungen von Datenbankwerten.
''' </summary>
Module MdlAllgemein

    ''' <summary>
    ''' Holds the text of the last message. Routines set it before logging or showing it, and
    ''' callers such as FrmLogin read it after a False return.
    ''' </summary>
    Public Meldung As String = ""

    '*********************************************************
    '* Protokollierstufe: 999 wird immer geschrieben, alle
    '* anderen Stufen nur bis zur eingestellten Stufe (10 =
    '* maximale Protokollierung)
    '*********************************************************
    Public Protokoll_Protokollierstufe As Integer = 0
    ''' <summary>
    ''' Shared by every module. Until Protokolldatei_erstellen sets Dateiname, each entry is
    ''' silently dropped.
    ''' </summary>
    Public Protokoll As New Protokolldatei

    ''' <summary>
    ''' Stays "" until StartParameterCheck runs. The start entry in the log contains it only if that
    ''' call came first.
    ''' </summary>
    Public ProgrammStartParameter As String = ""

    Public Class Protokolldatei
        Public Dateiname As String = ""

        Public Sub WriteEntry(ByVal Text As String, Optional ByVal Stufe As Integer = 0)
            ' An entry is written if its level is 999 or does not exceed the configured level.
            ' With the default of 0, only levels 0 and 999 are written; with 10, a level-10 entry
            ' is also written.
            If Stufe <> 999 And Stufe > Protokoll_Protokollierstufe Then Exit Sub
            Schreiben(Text)
        End Sub

        Public Sub WriteErrorEntry(ByVal Text As String)
            ' Error entries skip the level filter and are always written once a file name exists.
            Schreiben("FEHLER: " & Text)
        End Sub

        Public Sub WriteEntryProcedure(ByVal Text As String, Optional ByVal Stufe As Integer = 0)
            WriteEntry("  > " & Text, Stufe)
        End Sub

        ''' <summary>
        ''' Every write method ends here, so the missing-file check and the lock cover all entries.
        ''' </summary>
        Private Sub Schreiben(ByVal Text As String)
            If Dateiname = "" Then Exit Sub
            ' The lock on this instance serializes appends from background workers. A failed write
            ' is swallowed, so logging does not throw into the caller.
            SyncLock Me
                Try
                    ' Each line gets a day-first timestamp, and the file is opened and closed for
                    ' each entry.
                    File.AppendAllText(Dateiname, Format(Now, "dd.MM.yyyy HH:mm:ss") & " " & Text & vbCrLf)
                Catch ex As Exception
                End Try
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' Der gemeinsame Datenordner des Programms (Lizenz, Protokoll, Downloads).
    ''' </summary>
    Public ReadOnly Property CommonAppDataFolder As String
        Get
            ' A per-machine folder rather than a per-user one, shared by all users of the
            ' computer.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "YeastarBP")
        End Get
    End Property

    Public Sub Protokolldatei_erstellen()
        Dim Ordner As String = Path.Combine(CommonAppDataFolder, "Protokoll")
        Try
            Directory.CreateDirectory(Ordner)
            ' The name uses the start date, so a run that passes midnight keeps writing to the
            ' previous day's file, and a second start on the same day appends to the same file.
            Protokoll.Dateiname = Path.Combine(Ordner, "YeastarBP_" & Format(Now, "yyyyMMdd") & ".log")
            Protokoll.WriteEntry("Programmstart " & GetProgrammversion(False) & " Parameter: " & ProgrammStartParameter, 999)
        Catch ex As Exception
            ' If the folder cannot be created, Dateiname stays "" and every later entry is
            ' dropped.
            MessageBox.Show("Die Protokolldatei konnte nicht erstellt werden: " & ex.Message)
        End Try
    End Sub

    Public Sub Protokollordneröffnen()
        Datei_oder_Ordner_öffnen(Path.Combine(CommonAppDataFolder, "Protokoll"))
    End Sub

    Public Sub PDFdatei_Aufrufen(ByVal Dateiname As String)
        ' Stored paths with backslashes become valid on Unix; on Windows the text is unchanged.
        Dateiname = Dateiname.Replace("\"c, Path.DirectorySeparatorChar)
        If Not File.Exists(Dateiname) Then
            Meldung = "Die Datei: " & Dateiname & " wurde nicht gefunden."
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        Datei_oder_Ordner_öffnen(Dateiname)
    End Sub

    Public Sub Webshopadresse_im_Browser_Öffnen(ByVal Adresse As String)
        Datei_oder_Ordner_öffnen(Adresse)
    End Sub

    ''' <summary>
    ''' Any error from starting the target becomes a log entry and a message box, and Meldung is
    ''' overwritten.
    ''' </summary>
    Private Sub Datei_oder_Ordner_öffnen(ByVal Ziel As String)
        Try
            Standardprogramm_Starten(Ziel)
        Catch ex As Exception
            Meldung = "Fehler beim Versuch " & Ziel & " zu öffnen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            MessageBox.Show(Meldung)
        End Try
    End Sub

    ''' <summary>
    ''' Öffnet Datei, Ordner oder Adresse mit dem Standardprogramm. Mono gibt sie nicht selbst an
    ''' xdg-open weiter, daher wird es unter Unix direkt aufgerufen.
    ''' </summary>
    Public Sub Standardprogramm_Starten(ByVal Ziel As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The target is quoted so a path with spaces reaches xdg-open as one argument.
            Process.Start("xdg-open", """" & Ziel.Replace("\"c, "/"c) & """")
        Else
            Process.Start(Ziel)
        End If
    End Sub

    ''' <summary>
    ''' Übernimmt den ersten Startparameter ohne führendes / oder - (aus "/auto" wird "auto").
    ''' </summary>
    Public Sub StartParameterCheck()
        ' Element 0 is the program itself, so index 1 is the first real parameter; any further
        ' parameters are ignored.
        Dim Argumente As String() = Environment.GetCommandLineArgs()
        ProgrammStartParameter = ""
        ' TrimStart removes every leading slash or dash, so "--auto" also becomes "auto".
        If Argumente.Length > 1 Then ProgrammStartParameter = Argumente(1).TrimStart("/"c, "-"c)
    End Sub

    Public Function GetProgrammversion(ByVal MitRevision As Boolean) As String
        Dim V As Version = Reflection.Assembly.GetExecutingAssembly().GetName().Version
        GetProgrammversion = "Version: " & V.Major & "." & V.Minor & "." & V.Build
        If MitRevision Then GetProgrammversion &= "." & V.Revision
    End Function

    Public Function IsIde() As Boolean
        ' True whenever any debugger is attached, not only when run from the development
        ' environment.
        Return Debugger.IsAttached
    End Function

    Public Sub Programm_beenden()
        ' Logged before End because End stops the process at once.
        Protokoll.WriteEntry("Programmende", 999)
        End
    End Sub

    Public Function FormIsLoaded(ByVal Formularname As String) As Boolean
        For Each Formular As Form In Application.OpenForms
            ' Compares each form's Name property without regard to case; any one open instance is
            ' enough.
            If Formular.Name.ToUpper = Formularname.ToUpper Then Return True
        Next
        Return False
    End Function

    Public Function StringNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As String) As String
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Vorgabe
        Return CStr(Wert)
    End Function

    Public Function IntegerNotDBNull(ByVal Wert As Object, ByVal Vorgabe As Integer) As Integer
        ' Non-numeric values give the default. CInt rounds halves to even: "2.5" gives 2 and "3.5"
        ' gives 4. A numeric value outside the Integer range throws OverflowException.
        If IsNothing(Wert) OrElse IsDBNull(Wert) OrElse Not IsNumeric(Wert) Then Return Vorgabe
        Return CInt(Wert)
    End Function

    Public Function BooleanNotDBnull(ByVal Wert As Object, ByVal Vorgabe As Boolean) As Boolean
        ' CBool accepts "True"/"False" and numbers (0 is False, any other number True). Text such
        ' as "ja" throws inside the Try and returns Vorgabe.
        If IsNothing(Wert) OrElse IsDBNull(Wert) OrElse CStr(Wert).Trim = "" Then Return Vorgabe
        Try
            Return CBool(Wert)
        Catch ex As Exception
            Return Vorgabe
        End Try
    End Function

    Public Function DateNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As Date) As Date
        ' IsDate and CDate both use the current culture, so the same text can parse differently on
        ' another system.
        If IsNothing(Wert) OrElse IsDBNull(Wert) OrElse Not IsDate(Wert) Then Return Vorgabe
        Return CDate(Wert)
    End Function

    Public Function Replacestr(ByVal Text As String, ByVal Suchen As String, ByVal Ersetzen As String) As String
        If IsNothing(Text) Then Return ""
        Return Text.Replace(Suchen, Ersetzen)
    End Function

    ''' <summary>
    ''' Entfernt jedes Zeichen, das nicht in Erlaubt steht (oder ersetzt es durch Ersatz, wenn
    ''' angegeben).
    ''' </summary>
    Public Function CheckForInvalidChars(ByVal Text As String, ByVal Erlaubt As String, ByVal Ersatz As String) As String
        Dim Ergebnis As New StringBuilder
        For Each Zeichen As Char In Text
            ' The match is case-sensitive. With Erlaubt "ab" and Ersatz "_", "a-b!" becomes
            ' "a_b_"; with Ersatz Nothing it becomes "ab".
            If Erlaubt.IndexOf(Zeichen) >= 0 Then
                Ergebnis.Append(Zeichen)
            ElseIf Not IsNothing(Ersatz) Then
                Ergebnis.Append(Ersatz)
            End If
        Next
        Return Ergebnis.ToString
    End Function

    ''' <summary>
    ''' Liefert den Rechnernamen einer Adresse: "https://192.168.1.5:8088/api" wird "192.168.1.5".
    ''' </summary>
    Public Function ExtractDomainfromURL(ByVal Adresse As String) As String
        Dim Rest As String = Adresse.Trim
        ' Everything up to the first "://" is dropped. Without a scheme, "server.local/pfad" still
        ' gives "server.local".
        If Rest.Contains("://") Then Rest = Rest.Substring(Rest.IndexOf("://") + 3)
        Return Rest.Split("/"c, ":"c)(0)
    End Function

    ''' <summary>
    ''' Schreibt die Tabelle Tabellenname des DataSets in die Datei Zieldatei (mit Kopfzeile der
    ''' Spaltennamen, wenn MitKopfzeile True ist). False bei einem Fehler.
    ''' </summary>
    Public Function ExportDataSet2CSV(ByVal Daten As DataSet, ByVal Tabellenname As String, ByVal Trennzeichen As String, ByVal Zieldatei As String, ByVal MitKopfzeile As Boolean) As Boolean
        Try
            ' An unknown table name yields Nothing, so the next access throws and the function
            ' returns False.
            Dim Tabelle As DataTable = Daten.Tables(Tabellenname)
            Dim Inhalt As New StringBuilder
            If MitKopfzeile Then Inhalt.AppendLine(String.Join(Trennzeichen, Tabelle.Columns.Cast(Of DataColumn).Select(Function(Spalte) Spalte.ColumnName)))
            For Each Zeile As DataRow In Tabelle.Rows
                ' The separator, CR and LF inside values are replaced by spaces, so each row stays
                ' on one line with a fixed column count. With ";" as separator, "a;b" becomes "a
                ' b". Values are not quoted.
                Inhalt.AppendLine(String.Join(Trennzeichen, Zeile.ItemArray.Select(Function(Wert) StringNOTDBNull(Wert, "").Replace(Trennzeichen, " ").Replace(vbCr, " ").Replace(vbLf, " "))))
            Next
            ' Encoding.UTF8 writes a byte order mark at the start of the file.
            File.WriteAllText(Zieldatei, Inhalt.ToString, Encoding.UTF8)
            Protokoll.WriteEntry(Tabelle.Rows.Count & " Datensätze nach " & Zieldatei & " exportiert.", 999)
            Return True
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Fehler beim Export nach " & Zieldatei & ": " & ex.Message)
            Return False
        End Try
    End Function

    '*********************************************************
    '* Fortschrittsbericht der BackgroundWorker (FrmAbgleich)
    '*********************************************************
    Public Enum BGWProgressArt
        FORTSCHRITTSANZEIGE
        MELDUNG
        FEHLER
    End Enum

    ''' <summary>
    ''' Eine Struktur: ReportProgress erhält bei jedem Aufruf eine eigene Kopie, auch wenn der
    ''' Hintergrundprozess denselben Bericht gleich weiter beschreibt.
    ''' </summary>
    Public Structure BGWProgress
        Public Art As BGWProgressArt
        Public Counter As Integer
        Public Datensatzanzahl As Integer
        Public Labeltext As String
        Public Meldung As String
    End Structure

    ''' <summary>
    ''' Erzeugt ein Formular dieses Programms aus seinem Klassennamen (genaue Schreibweise).
    ''' </summary>
    Public Class ObjectFinder
        Public Shared Function CreateForm(ByVal Formularname As String) As Form
            ' The namespace prefix is added, so pass "FrmInfo", not "YeastarBP.FrmInfo". The
            ' lookup is case-sensitive, and an unknown name throws TypeLoadException.
            Dim Typ As Type = Reflection.Assembly.GetExecutingAssembly().GetType("YeastarBP." & Formularname, True)
            ' This needs a public parameterless constructor. A type that is not a Form makes CType
            ' throw.
            Return CType(Activator.CreateInstance(Typ), Form)
        End Function
    End Class

End Module
