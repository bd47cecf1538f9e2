Imports combit.ListLabel19

''' <summary>
''' List &amp; Label: das gemeinsame Objekt LL, die Variablen aus den büro+ Datensätzen (Name TABELLE.Feld,
''' z.B. ANSPRECHPARTNER.VNA), die Auswertung der Feldzuweisungen und der Formeleditor.
''' </summary>
Module LL19

    Public LL As ListLabel

    ''' <summary>Eine Feldzuweisung: Formel und Ziel hinein, Wert bzw. Fehler heraus (LL_GetFXValue).</summary>
    Public Structure LL_FXWert_Struktur
        Dim Fehler_erhalten As Boolean
        ''' <summary>Feldtyp des Zielfelds (STRING, INTEGER, DOUBLE, DATE, BOOLEAN), siehe LL_GET_Feldtyp.</summary>
        Dim FeldTyp As String
        Dim FXFormel As String
        Dim FXWert As Object
        ''' <summary>Bei einem Fehler "FEHLER:" und die Meldung von List &amp; Label.</summary>
        Dim Meldung As String
        Dim Zieltabelle As String
        Dim Zieldataset As DataSet
        Dim Feldname As String
    End Structure

    Public LL_FXWert As LL_FXWert_Struktur

    ''' <summary>Beim Programmstart (FrmSplashScreen) aufgerufen.</summary>
    Public Sub LL_Initialisieren()
        LL = New ListLabel
        AddHandler LL.VariableHelpText, AddressOf LL_VariableHelpText
    End Sub

    ''' <summary>Standard-Hilfetext: der Name der Variablen.</summary>
    Public Sub LL_VariableHelpText(sender As Object, e As VariableHelpTextEventArgs)
        e.HelpText = e.Name
    End Sub

    ''' <summary>Hilfetext einer büro+ Variablen (TABELLE.Feld): die Beschreibung des Felds aus büro+.</summary>
    Public Sub LL_VariableHelpText_BP(sender As Object, e As VariableHelpTextEventArgs)
        Dim Teile() As String = e.Name.Split("."c)
        Dim BPDataset As BpNT.AutoDataSet = BPDatasetZurTabelle(Teile(0))
        Try
            e.HelpText = "büro+ " & Teile(0) & "." & Teile(1) & ": " & BPDataset.Fields(Teile(1)).Info
        Catch ex As Exception
            LL_VariableHelpText(sender, e)
        End Try
    End Sub

    Private Function BPDatasetZurTabelle(Tabelle As String) As BpNT.AutoDataSet
        Select Case Tabelle.ToUpper
            Case "ANSPRECHPARTNER" : Return BPAnsprechpartner
            Case "ADRESSEN" : Return BPAdressen
            Case "ANSCHRIFTEN" : Return BPAnschriften
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Lädt die Felder des aktuellen Datensatzes der büro+ Tabelle als Variablen Präfix.FELD (bzw. als
    ''' Felder, wenn AlsVariablen False ist). Mit Leeren werden die vorhandenen zuerst gelöscht; ist
    ''' Variablenliste angegeben, werden nur die darin genannten Namen geladen; KeinDatensatz lädt sie leer.
    ''' </summary>
    Public Sub LL_GetVariables_From_BP(Tabelle As String, Präfix As String, Leeren As Boolean, Variablenliste As List(Of String), KeinDatensatz As Boolean, AlsVariablen As Boolean)
        Dim Ziel As VariableCollection = If(AlsVariablen, LL.Variables, LL.Fields)
        If Leeren Then Ziel.Clear()
        Dim BPDataset As BpNT.AutoDataSet = BPDatasetZurTabelle(Tabelle)
        If BPDataset Is Nothing Then
            Protokoll.WriteErrorEntry("LL_GetVariables_From_BP: die büro+ Tabelle " & Tabelle & " ist nicht vorgesehen.")
            Exit Sub
        End If
        For Each Feld In BPDataset.Fields
            Dim Name As String = Präfix & "." & CStr(Feld.Name).ToUpper
            If Variablenliste IsNot Nothing AndAlso Not Variablenliste.Contains(Name, StringComparer.OrdinalIgnoreCase) Then Continue For
            If KeinDatensatz Then
                Ziel.Add(Name, "")
            ElseIf Convert.GetTypeCode(Feld.Value) >= TypeCode.SByte AndAlso Convert.GetTypeCode(Feld.Value) <= TypeCode.Decimal Then
                ' Zahlen bleiben Zahlen, damit "+" sie addiert
                Ziel.Add(Name, Feld.Value)
            Else
                Ziel.Add(Name, StringNOTDBNull(Feld.Text, ""))
            End If
        Next
    End Sub

    ''' <summary>Wertet FXFormel aus und setzt FXWert (im Typ von FeldTyp) oder Fehler_erhalten und Meldung.</summary>
    Public Function LL_GetFXValue(ByVal FXWert As LL_FXWert_Struktur) As LL_FXWert_Struktur
        Try
            FXWert.FXWert = Convert.ChangeType(LL.EvaluateExpression(FXWert.FXFormel, LL.Fields.Count > 0), LL_GET_Feldtyp(FXWert.FeldTyp.ToUpper))
        Catch ex As Exception
            FXWert.Fehler_erhalten = True
            FXWert.Meldung = "FEHLER:" & ex.Message
            Protokoll.WriteEntry("LL_GetFXValue " & FXWert.Zieltabelle & "." & FXWert.Feldname & " (" & FXWert.FXFormel & "): " & ex.Message, 10)
        End Try
        Return FXWert
    End Function

    ''' <summary>Der .NET-Typ zum Feldtyp einer Feldzuweisung; ein unbekannter Feldtyp wirft eine Ausnahme.</summary>
    Public Function LL_GET_Feldtyp(Feldtyp As String) As Type
        Select Case Feldtyp
            Case "STRING" : Return GetType(String)
            Case "INTEGER" : Return GetType(Integer)
            Case "DOUBLE" : Return GetType(Double)
            Case "DATE" : Return GetType(Date)
            Case "BOOLEAN" : Return GetType(Boolean)
        End Select
        Throw New ArgumentException("Unbekannter Feldtyp.")
    End Function

    ''' <summary>Die in der Formel benutzten Namen, getrennt durch ";" (Spalte USEDIDENTIFIERS).</summary>
    Public Function LL_Get_UsedIdentifierslist(Formel As String) As String
        Return String.Join(";", LL.GetUsedIdentifiers(Formel))
    End Function

    ''' <summary>
    ''' Die Variablen, die die gespeicherten USEDIDENTIFIERS der Feldzuweisungen dieser Zieltabellen
    ''' brauchen (ohne Doppelte), angehängt an Variablen (Nothing: neue Liste). UpOrDown und Feldname
    ''' schränken die Zeilen ein, wenn nicht leer.
    ''' </summary>
    Public Function GetBenötigteZuweisungsVariablen(Zieltabellen As List(Of String), Variablen As List(Of String), UpOrDown As String, Feldname As String, Protokollieren As Boolean, FBVerbindung As FirebirdSql.Data.FirebirdClient.FbConnection) As List(Of String)
        If Variablen Is Nothing Then Variablen = New List(Of String)
        ' Eigene Tabelle im FBDataset: "Feldzuweisungen" hält der Aufrufer (FrmAbgleich) gerade
        If Not FBFillDataset("LL_USEDIDENTIFIERS", FBDataAdapter_UsedIdentifiers, "", "Select ZIELTABELLE,UPORDOWN,FELDNAME,USEDIDENTIFIERS from FELDZUWEISUNGEN;", "", FBVerbindung, Nothing) Then Return Variablen
        For Each Zeile As DataRow In FBDataset.Tables("LL_USEDIDENTIFIERS").Rows
            If Not Zieltabellen.Contains(StringNOTDBNull(Zeile("ZIELTABELLE"), ""), StringComparer.OrdinalIgnoreCase) Then Continue For
            If UpOrDown <> "" AndAlso StringNOTDBNull(Zeile("UPORDOWN"), "").ToUpper <> UpOrDown.ToUpper Then Continue For
            If Feldname <> "" AndAlso StringNOTDBNull(Zeile("FELDNAME"), "").ToUpper <> Feldname.ToUpper Then Continue For
            For Each Name As String In StringNOTDBNull(Zeile("USEDIDENTIFIERS"), "").Split(";"c)
                If Name.Trim <> "" AndAlso Not Variablen.Contains(Name.Trim, StringComparer.OrdinalIgnoreCase) Then Variablen.Add(Name.Trim)
            Next
        Next
        If Protokollieren Then Protokoll.WriteEntry("Benötigte Variablen (" & String.Join(",", Zieltabellen) & "): " & String.Join(";", Variablen), 999)
        Return Variablen
    End Function

    ''' <summary>Formeleditor (für den FX-Knopf): True und die neue Formel, wenn mit OK geschlossen.</summary>
    Public Function LL_FormelEditor(ByRef Formel As String) As Boolean
        Using Editor As New ExpressionDialog(LL, Formel)
            If Editor.ShowDialog() <> DialogResult.OK Then Return False
            Formel = Editor.Expression
            Return True
        End Using
    End Function

End Module
