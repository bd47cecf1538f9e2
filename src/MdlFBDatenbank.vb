Imports System.Globalization
Imports System.IO
Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Isql

''' <summary>
''' Zugriff auf die Firebird-Datenbank des Programms: Programmparameter (APPPARAMETER), das
''' gemeinsame FBDataset, SQL-Befehle und Tabellenpflege. Jeder Aufruf ohne eigene Verbindung
''' öffnet eine Verbindung aus dem Pool (My.Settings) und schließt sie wieder, so dass auch die
''' Hintergrundprozesse des Abgleichs gefahrlos darauf zugreifen.
''' </summary>
Module MdlFBDatenbank

    Public Enum FBProgramParameterType
        [STRING]
        [INTEGER]
        [BOOLEAN]
        PASSWORD
        [DATE]
    End Enum

    Public Enum FBSQLUorI_ENUM
        UPDATE
        INSERT
    End Enum

    Public Enum FBFeldtypen
        [STRING]
        [INTEGER]
        [BOOLEAN]
    End Enum

    '*********************************************************
    '* Zwischenspeicher der Programmparameter (Name -> Wert);
    '* Clear() erzwingt das erneute Lesen aus der Datenbank
    '*********************************************************
    Public FBHashProgrammParameter As New Hashtable

    '*********************************************************
    '* gemeinsames DataSet: FBFillDataset legt die Tabellen hier ab
    '*********************************************************
    Public FBDataset As New DataSet

    ''' <summary>Je DataAdapter-Nummer (MdlGlobal.FBDataAdapter_*) der zuletzt gefüllte Tabellenname.</summary>
    Private FBAdapterTabellen As New Dictionary(Of Integer, String)

    Private Function FBVerbindungstext() As String
        Dim Verbindung As New FbConnectionStringBuilder
        Verbindung.DataSource = My.Settings.FBServer
        Verbindung.Database = My.Settings.FBDatenbank
        Verbindung.UserID = My.Settings.FBUser
        Verbindung.Password = My.Settings.FBPassword
        Verbindung.Charset = "UTF8"
        Return Verbindung.ToString
    End Function

    ''' <summary>
    ''' Eine (noch geschlossene) Verbindung zu den Tabellen des Programms.
    ''' </summary>
    Public ReadOnly Property FB_Tabellen As FbConnection
        Get
            Return New FbConnection(FBVerbindungstext)
        End Get
    End Property

    ''' <summary>
    ''' Führt die Aktion mit der gegebenen Verbindung aus (oder mit einer eigenen, wenn Nothing);
    ''' was hier geöffnet wurde, wird danach wieder geschlossen.
    ''' </summary>
    Private Function FBMitVerbindung(Of T)(Verbindung As FbConnection, Aktion As Func(Of FbConnection, T)) As T
        Dim Eigene As Boolean = IsNothing(Verbindung)
        If Eigene Then Verbindung = New FbConnection(FBVerbindungstext)
        Dim WarOffen As Boolean = Verbindung.State = ConnectionState.Open
        Try
            If Not WarOffen Then Verbindung.Open()
            Return Aktion(Verbindung)
        Finally
            If Not WarOffen Then Verbindung.Close()
            If Eigene Then Verbindung.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Öffnet die Datenbank aus den Einstellungen. Fehlt die Datei, wird sie angelegt und das
    ''' mitgelieferte Schema ausgeführt. Bei einem Fehler: False, Text in Meldung und im Protokoll.
    ''' </summary>
    Public Function FBDatenbank_Oeffnen() As Boolean
        Try
            Try
                FBMitVerbindung(Of Boolean)(Nothing, Function(Con) True)
            Catch ex As FbException When Not File.Exists(My.Settings.FBDatenbank)
                Protokoll.WriteEntry("Die Datenbank " & My.Settings.FBDatenbank & " wird angelegt.", 999)
                FbConnection.CreateDatabase(FBVerbindungstext, 16384, True, False)
                Dim Schema As New FbScript(File.ReadAllText(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Datenbank", "YeastarBP.sql")))
                Schema.Parse()
                FBMitVerbindung(Nothing, Function(Con)
                                             Dim Ausfuehrung As New FbBatchExecution(Con)
                                             Ausfuehrung.AppendSqlStatements(Schema)
                                             Ausfuehrung.Execute(True)
                                             Return True
                                         End Function)
            End Try
            Return True
        Catch ex As Exception
            Meldung = "Die Datenbank " & My.Settings.FBServer & ":" & My.Settings.FBDatenbank & " kann nicht geöffnet werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return False
        End Try
    End Function

#Region "Programmparameter"

    ''' <summary>
    ''' Liest einen Parameter (Name ohne Beachtung der Groß-/Kleinschreibung). Fehlt er, kommt
    ''' "", 0, False bzw. der 01.01.1900 zurück. PASSWORD-Werte sind verschlüsselt gespeichert.
    ''' </summary>
    Public Function FBGetProgrammParameter(Name As String, Typ As FBProgramParameterType, Tabelle As String, Verbindung As FbConnection) As Object
        Dim Wert As Object = Nothing
        Try
            Wert = FBMitVerbindung(Verbindung, Function(Con)
                                                   Using Befehl As New FbCommand("SELECT WERT FROM " & Tabelle & " WHERE NAME = @NAME", Con)
                                                       Befehl.Parameters.AddWithValue("@NAME", Name.ToUpper)
                                                       Return Befehl.ExecuteScalar()
                                                   End Using
                                               End Function)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBGetProgrammParameter(" & Name & "): " & ex.Message)
        End Try

        Select Case Typ
            Case FBProgramParameterType.INTEGER
                Return IntegerNotDBNull(Wert, 0)
            Case FBProgramParameterType.BOOLEAN
                Return BooleanNotDBnull(Wert, False)
            Case FBProgramParameterType.DATE
                Dim Datum As Date
                If Date.TryParseExact(StringNOTDBNull(Wert, ""), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, Datum) Then Return Datum
                Return #1/1/1900#
            Case FBProgramParameterType.PASSWORD
                If StringNOTDBNull(Wert, "") = "" Then Return ""
                Return Passwort_Entschluesseln(Wert.ToString)
            Case Else
                Return StringNOTDBNull(Wert, "")
        End Select
    End Function

    ''' <summary>
    ''' Schreibt einen Parameter (legt ihn an, wenn es ihn noch nicht gibt).
    ''' </summary>
    Public Function FBSetProgrammParameter(Name As String, Typ As FBProgramParameterType, Wert As Object, Tabelle As String, Verbindung As FbConnection) As Boolean
        Dim Text As String
        Select Case Typ
            Case FBProgramParameterType.INTEGER
                Text = IntegerNotDBNull(Wert, 0).ToString(CultureInfo.InvariantCulture)
            Case FBProgramParameterType.BOOLEAN
                Text = BooleanNotDBnull(Wert, False).ToString
            Case FBProgramParameterType.DATE
                Text = DateNOTDBNull(Wert, #1/1/1900#).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Case FBProgramParameterType.PASSWORD
                Text = Passwort_Verschluesseln(StringNOTDBNull(Wert, ""))
            Case Else
                Text = StringNOTDBNull(Wert, "")
        End Select

        SyncLock FBHashProgrammParameter
            FBHashProgrammParameter.Remove(Name.ToUpper)
        End SyncLock

        Try
            FBMitVerbindung(Verbindung, Function(Con)
                                            Using Befehl As New FbCommand("UPDATE OR INSERT INTO " & Tabelle & " (NAME, WERT) VALUES (@NAME, @WERT) MATCHING (NAME)", Con)
                                                Befehl.Parameters.AddWithValue("@NAME", Name.ToUpper)
                                                Befehl.Parameters.AddWithValue("@WERT", Text)
                                                Return Befehl.ExecuteNonQuery()
                                            End Using
                                        End Function)
            Return True
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBSetProgrammParameter(" & Name & "): " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Wie FBGetProgrammParameter aus APPPARAMETER, aber über den Zwischenspeicher FBHashProgrammParameter.
    ''' </summary>
    Public Function FBHashGetProgrammParameter(Name As String, Typ As FBProgramParameterType) As Object
        SyncLock FBHashProgrammParameter
            If Not FBHashProgrammParameter.ContainsKey(Name.ToUpper) Then
                FBHashProgrammParameter(Name.ToUpper) = FBGetProgrammParameter(Name, Typ, "APPPARAMETER", Nothing)
            End If
            Return FBHashProgrammParameter(Name.ToUpper)
        End SyncLock
    End Function

#End Region

#Region "SQL"

    ''' <summary>
    ''' Füllt die Tabelle Tabellenname in FBDataset mit dem Ergebnis der Abfrage (ersetzt eine
    ''' gleichnamige Tabelle und die zuletzt über dieselbe DataAdapter-Nummer gefüllte). Der
    ''' Primärschlüssel kommt aus der Datenbank oder aus Primaerschluessel (Spaltenname).
    ''' Parameter: Name -> Wert für die @-Parameter der Abfrage. Bei einem Fehler fehlt die Tabelle.
    ''' </summary>
    Public Function FBFillDataset(Tabellenname As String, DataAdapterNr As Integer, Primaerschluessel As String, SQL As String, ByRef Fehlerrueckgabe As String, Verbindung As FbConnection, Parameter As Hashtable) As Boolean
        SyncLock FBDataset
            If FBAdapterTabellen.ContainsKey(DataAdapterNr) AndAlso FBDataset.Tables.Contains(FBAdapterTabellen(DataAdapterNr)) Then
                FBDataset.Tables.Remove(FBAdapterTabellen(DataAdapterNr))
            End If
            If FBDataset.Tables.Contains(Tabellenname) Then FBDataset.Tables.Remove(Tabellenname)
            FBAdapterTabellen(DataAdapterNr) = Tabellenname
        End SyncLock

        Try
            Dim Tabelle As New DataTable(Tabellenname)
            FBMitVerbindung(Verbindung, Function(Con)
                                            Using Befehl As New FbCommand(SQL, Con), Adapter As New FbDataAdapter(Befehl)
                                                If Not IsNothing(Parameter) Then
                                                    For Each Eintrag As DictionaryEntry In Parameter
                                                        Befehl.Parameters.AddWithValue(Eintrag.Key.ToString, Eintrag.Value)
                                                    Next
                                                End If
                                                Adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
                                                Return Adapter.Fill(Tabelle)
                                            End Using
                                        End Function)
            If Primaerschluessel <> "" Then Tabelle.PrimaryKey = {Tabelle.Columns(Primaerschluessel)}
            SyncLock FBDataset
                FBDataset.Tables.Add(Tabelle)
            End SyncLock
            Return True
        Catch ex As Exception
            Fehlerrueckgabe = ex.Message
            Protokoll.WriteErrorEntry("FBFillDataset(" & Tabellenname & "): " & ex.Message & " SQL: " & SQL)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Führt einen SQL-Befehl ohne Ergebnismenge aus; ein Fehler landet im Protokoll und in Fehlerrueckgabe.
    ''' </summary>
    Public Function FBExecuteSQLNonQuery(SQL As String, Verbindung As FbConnection, ByRef Fehlerrueckgabe As String) As Boolean
        Try
            FBMitVerbindung(Verbindung, Function(Con)
                                            Using Befehl As New FbCommand(SQL, Con)
                                                Return Befehl.ExecuteNonQuery()
                                            End Using
                                        End Function)
            Return True
        Catch ex As Exception
            Fehlerrueckgabe = ex.Message
            Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & ex.Message & " SQL: " & SQL)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Führt einen fertigen Befehl mit seinen Parametern auf einer eigenen Verbindung aus. Die
    ''' Arbeit ist beim Rückgabewert schon getan, .Result blockiert also nicht.
    ''' </summary>
    Public Function FBExecuteQueryWithParameter(Befehl As FbCommand) As Task(Of Boolean)
        Try
            FBMitVerbindung(Befehl.Connection, Function(Con)
                                                   Befehl.Connection = Con
                                                   Return Befehl.ExecuteNonQuery()
                                               End Function)
            Return Task.FromResult(True)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBExecuteQueryWithParameter: " & ex.Message & " SQL: " & Befehl.CommandText)
            Return Task.FromResult(False)
        End Try
    End Function

    ''' <summary>
    ''' Anzahl der Datensätze einer Tabelle (Name wie in der Datenbank), wahlweise mit Bedingung (ohne WHERE); 0 bei einem Fehler.
    ''' </summary>
    Public Function FBGetRecordcount(Tabelle As String, Bedingung As String, Verbindung As FbConnection) As Integer
        Dim SQL As String = "SELECT COUNT(*) FROM """ & Tabelle.Trim & """"
        If Bedingung <> "" Then SQL &= " WHERE " & Bedingung
        Try
            Return FBMitVerbindung(Verbindung, Function(Con)
                                                   Using Befehl As New FbCommand(SQL, Con)
                                                       Return CInt(Befehl.ExecuteScalar())
                                                   End Using
                                               End Function)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBGetRecordcount: " & ex.Message & " SQL: " & SQL)
            Return 0
        End Try
    End Function

    Public Function FBDeleteTableContent(Tabelle As String, Verbindung As FbConnection) As Boolean
        Return FBExecuteSQLNonQuery("DELETE FROM " & Tabelle, Verbindung, "")
    End Function

    ''' <summary>
    ''' Setzt den Generator GEN_Tabelle_ID zurück: die nächste ID ist wieder 1.
    ''' </summary>
    Public Function FBGeneratorReset(Tabelle As String) As Boolean
        Return FBExecuteSQLNonQuery("ALTER SEQUENCE GEN_" & Tabelle & "_ID RESTART WITH 0", Nothing, "")
    End Function

    ''' <summary>
    ''' INSERT (oder UPDATE mit der Bedingung, ohne WHERE) der Werte einer Hashtable: Schlüssel =
    ''' Spaltenname, Wert = Parameter.
    ''' </summary>
    Public Function FBSQL_UpdateOrInsert_Hash(Art As FBSQLUorI_ENUM, Tabelle As String, Werte As Hashtable, Bedingung As String) As Boolean
        Dim Spalten As New List(Of String)
        Dim Platzhalter As New List(Of String)
        Dim Befehl As New FbCommand()
        For Each Eintrag As DictionaryEntry In Werte
            Platzhalter.Add("@P" & Spalten.Count)
            Spalten.Add(Eintrag.Key.ToString)
            ' Wahrheitswerte stehen in SMALLINT-Spalten (1 / 0)
            Befehl.Parameters.AddWithValue(Platzhalter.Last, If(TypeOf Eintrag.Value Is Boolean, If(CBool(Eintrag.Value), 1, 0), Eintrag.Value))
        Next

        If Art = FBSQLUorI_ENUM.INSERT Then
            Befehl.CommandText = "INSERT INTO " & Tabelle & " (" & String.Join(", ", Spalten) & ") VALUES (" & String.Join(", ", Platzhalter) & ")"
        Else
            Befehl.CommandText = "UPDATE " & Tabelle & " SET " & String.Join(", ", Spalten.Select(Function(Spalte, i) Spalte & " = " & Platzhalter(i)))
            If Bedingung <> "" Then Befehl.CommandText &= " WHERE " & Bedingung
        End If

        Using Befehl
            Return FBExecuteQueryWithParameter(Befehl).Result
        End Using
    End Function

#End Region

#Region "Tabellenpflege"

    ''' <summary>
    ''' Gibt es das Feld in der Tabelle? Grossschreibung: die Namen wie unquotierte Bezeichner in
    ''' Großbuchstaben suchen.
    ''' </summary>
    Public Function FBExistsField(Tabelle As String, Feldname As String, Verbindung As FbConnection, Grossschreibung As Boolean) As Boolean
        If Grossschreibung Then
            Tabelle = Tabelle.ToUpper
            Feldname = Feldname.ToUpper
        End If
        Try
            Return FBMitVerbindung(Verbindung, Function(Con)
                                                   Using Befehl As New FbCommand("SELECT COUNT(*) FROM RDB$RELATION_FIELDS WHERE RDB$RELATION_NAME = @TABELLE AND RDB$FIELD_NAME = @FELD", Con)
                                                       Befehl.Parameters.AddWithValue("@TABELLE", Tabelle)
                                                       Befehl.Parameters.AddWithValue("@FELD", Feldname)
                                                       Return CInt(Befehl.ExecuteScalar()) > 0
                                                   End Using
                                               End Function)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBExistsField(" & Tabelle & "." & Feldname & "): " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fügt der Tabelle ein Feld hinzu. STRING wird VARCHAR(Feldlaenge), BOOLEAN ein SMALLINT
    ''' mit Vorgabe 0. Meldung_anzeigen: einen Fehler auch am Bildschirm melden.
    ''' </summary>
    Public Function FBCreateTableField(Tabelle As String, Feldname As String, Feldtyp As FBFeldtypen, Nullwerte_erlaubt As Boolean, Feldlaenge As Integer, Meldung_anzeigen As Boolean, Verbindung As FbConnection) As Boolean
        Dim SQL As String = "ALTER TABLE " & Tabelle & " ADD " & Feldname
        Select Case Feldtyp
            Case FBFeldtypen.STRING
                SQL &= " VARCHAR(" & If(Feldlaenge > 0, Feldlaenge, 255) & ")"
            Case FBFeldtypen.INTEGER
                SQL &= " INTEGER"
            Case FBFeldtypen.BOOLEAN
                SQL &= " SMALLINT DEFAULT 0"
        End Select
        If Not Nullwerte_erlaubt Then SQL &= " NOT NULL"

        Dim Fehlerrueckgabe As String = ""
        If FBExecuteSQLNonQuery(SQL, Verbindung, Fehlerrueckgabe) Then Return True
        If Meldung_anzeigen Then MessageBox.Show("Das Feld " & Tabelle & "." & Feldname & " kann nicht angelegt werden: " & Fehlerrueckgabe)
        Return False
    End Function

    ''' <summary>
    ''' Stellt alle CHAR- und VARCHAR-Felder der Tabelle auf den Zeichensatz und die Sortierung um.
    ''' Firebird ändert beides nur über eine Domäne (D_Zeichensatz_Sortierung_C|V Länge, wird bei
    ''' Bedarf angelegt); Felder eines Schlüssels lehnt Firebird ab: sie kommen ins Protokoll und
    ''' das Ergebnis ist False. Textblobs lassen sich nicht umstellen und bleiben, wie sie sind.
    ''' </summary>
    Public Function FBChangeCharSet_Table_and_all_Fields(Tabelle As String, Zeichensatz As String, Sortierung As String, Verbindung As FbConnection) As Boolean
        Dim Felder As New DataTable
        Try
            FBMitVerbindung(Verbindung, Function(Con)
                                            Using Befehl As New FbCommand("SELECT TRIM(RF.RDB$FIELD_NAME), F.RDB$FIELD_TYPE, F.RDB$CHARACTER_LENGTH, TRIM(RF.RDB$FIELD_SOURCE) FROM RDB$RELATION_FIELDS RF JOIN RDB$FIELDS F ON F.RDB$FIELD_NAME = RF.RDB$FIELD_SOURCE WHERE RF.RDB$RELATION_NAME = @TABELLE AND F.RDB$FIELD_TYPE IN (14, 37) AND F.RDB$COMPUTED_BLR IS NULL", Con), Adapter As New FbDataAdapter(Befehl)
                                                Befehl.Parameters.AddWithValue("@TABELLE", Tabelle)
                                                Return Adapter.Fill(Felder)
                                            End Using
                                        End Function)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FBChangeCharSet_Table_and_all_Fields(" & Tabelle & "): " & ex.Message)
            Return False
        End Try

        Dim Ergebnis As Boolean = True
        For Each Feld As DataRow In Felder.Rows
            Dim Typ As String = If(CInt(Feld(1)) = 14, "CHAR", "VARCHAR") & "(" & Feld(2).ToString & ")"
            Dim Domaene As String = ("D_" & Zeichensatz & "_" & Sortierung & "_" & Typ.Substring(0, 1) & Feld(2).ToString).ToUpper
            If Feld(3).ToString = Domaene Then Continue For
            Ergebnis = FBExecuteSQLNonQuery("EXECUTE BLOCK AS BEGIN IF (NOT EXISTS(SELECT 1 FROM RDB$FIELDS WHERE RDB$FIELD_NAME = '" & Domaene & "')) THEN EXECUTE STATEMENT 'CREATE DOMAIN " & Domaene & " AS " & Typ & " CHARACTER SET " & Zeichensatz & " COLLATE " & Sortierung & "'; END", Verbindung, "") _
                AndAlso FBExecuteSQLNonQuery("ALTER TABLE """ & Tabelle & """ ALTER COLUMN """ & Feld(0).ToString & """ TYPE " & Domaene, Verbindung, "") AndAlso Ergebnis
        Next
        Return Ergebnis
    End Function

#End Region

End Module
