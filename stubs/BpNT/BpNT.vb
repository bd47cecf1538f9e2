' Ersatz (Stand-in) für die COM-Bibliothek BpNT der Warenwirtschaft büro+: nur die Klassen und
' Mitglieder, die das Programm aufruft. Es gibt hier kein büro+ und kein COM: die Daten eines
' Mandanten (Benutzer, Tabellen mit Feldern, Indizes und Sätzen) kommen aus einer XML-Datei, dem
' mitgelieferten Muster Mandant.xml (eingebettet) oder der Datei, die die Umgebungsvariable
' BPNT_DATEN nennt. Sie wird einmal je Lauf gelesen; gebuchte Änderungen (Edit/Post) bleiben bis zum
' Ende des Laufs im Speicher und gelten für alle Datasets derselben Tabelle.
Imports System.Globalization
Imports System.Xml.Linq

Namespace BpNT

    Public Enum AutoFieldType
        [String]
        [Integer]
        [Boolean]
        [Date]
        Memo
        Bytes
        AutoInc
    End Enum

    ''' <summary>Liste mit Zugriff über den Namen (Groß-/Kleinschreibung egal) und For Each.</summary>
    Public Class AutoListe(Of T)
        Implements IEnumerable(Of T)
        Private ReadOnly Elemente As List(Of T)
        Private ReadOnly Namen As New Dictionary(Of String, T)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(Liste As IEnumerable(Of T), Name As Func(Of T, String))
            Elemente = Liste.ToList
            For Each E In Elemente
                Namen(Name(E)) = E
            Next
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Elemente.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Name As String) As T
            Get
                Dim E As T
                If Not Namen.TryGetValue(Name, E) Then Throw New ArgumentException("'" & Name & "' ist nicht vorhanden.")
                Return E
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Elemente.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Elemente.GetEnumerator
        End Function
    End Class

    ''' <summary>Anwendungsobjekt: Anmeldung an einem Mandanten und dessen Tabellen.</summary>
    Public Class BpApplication
        Private Shared ReadOnly Geladen As New Dictionary(Of String, XElement)
        Private _DataSetInfos As AutoListe(Of AutoDataSetInfo)
        Private Shared ReadOnly Tabellen As New Dictionary(Of String, AutoListe(Of AutoDataSetInfo))

        Public ReadOnly Property Version As String = ""
        Public ReadOnly Property Mandant As String = ""

        Public ReadOnly Property DataSetInfos As AutoListe(Of AutoDataSetInfo)
            Get
                If _DataSetInfos Is Nothing Then Throw New InvalidOperationException("Es besteht keine Anmeldung an einem büro+ Mandanten.")
                Return _DataSetInfos
            End Get
        End Property

        ''' <summary>Meldet den Benutzer am Mandanten an; wirft bei falschen Angaben eine Ausnahme.</summary>
        Public Sub Login(Mandant As String, Benutzer As String, Passwort As String)
            Dim Pfad As String = Environment.GetEnvironmentVariable("BPNT_DATEN")
            If String.IsNullOrEmpty(Pfad) Then Pfad = "" Else Pfad = IO.Path.GetFullPath(Pfad)
            SyncLock Geladen
                If Not Geladen.ContainsKey(Pfad) Then
                    If Pfad = "" Then
                        Using S = GetType(BpApplication).Assembly.GetManifestResourceStream("Mandant.xml")
                            Geladen(Pfad) = XElement.Load(S)
                        End Using
                    Else
                        Geladen(Pfad) = XElement.Load(Pfad)
                    End If
                    Tabellen(Pfad) = New AutoListe(Of AutoDataSetInfo)(Geladen(Pfad).Elements("Tabelle").Select(Function(T) New AutoDataSetInfo(T)), Function(I) I.Name)
                End If
            End SyncLock
            Dim Daten As XElement = Geladen(Pfad)
            If Not String.Equals(Daten.@Name, Trim(Mandant), StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("Der Mandant '" & Mandant & "' ist nicht vorhanden.")
            End If
            If Not Daten.Elements("Benutzer").Any(Function(B) String.Equals(B.@Name, Trim(Benutzer), StringComparison.OrdinalIgnoreCase) AndAlso B.@Passwort = Passwort) Then
                Throw New UnauthorizedAccessException("Benutzername oder Passwort ist falsch.")
            End If
            _Version = Daten.@Version
            _Mandant = Daten.@Name
            _DataSetInfos = Tabellen(Pfad)
        End Sub
    End Class

    Public Class AutoFieldInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Info As String
        Public ReadOnly Property Size As Integer
        Public ReadOnly Property FieldType As AutoFieldType
        Friend ReadOnly Nr As Integer

        Friend Sub New(F As XElement, Nr As Integer)
            Name = F.@Name
            Info = F.@Info
            Size = CInt(If(F.@Laenge, "0"))
            FieldType = CType([Enum].Parse(GetType(AutoFieldType), F.@Typ, True), AutoFieldType)
            Me.Nr = Nr
        End Sub

        ''' <summary>Wandelt einen Wert in den Feldtyp; leere Werte sind bei Textfeldern "", sonst DBNull.</summary>
        Friend Function Wandeln(Wert As Object, Kultur As CultureInfo) As Object
            If Wert Is Nothing OrElse IsDBNull(Wert) Then Wert = ""
            If FieldType = AutoFieldType.String OrElse FieldType = AutoFieldType.Memo Then Return Convert.ToString(Wert, Kultur)
            If TypeOf Wert Is String AndAlso CStr(Wert).Trim = "" Then Return DBNull.Value
            Select Case FieldType
                Case AutoFieldType.Integer, AutoFieldType.AutoInc
                    Return Convert.ToInt32(Wert, Kultur)
                Case AutoFieldType.Boolean
                    If TypeOf Wert Is String AndAlso (CStr(Wert) = "1" Or CStr(Wert) = "0") Then Return CStr(Wert) = "1"
                    Return Convert.ToBoolean(Wert, Kultur)
                Case AutoFieldType.Date
                    Return Convert.ToDateTime(Wert, Kultur)
                Case Else
                    Return Wert
            End Select
        End Function
    End Class

    Public Class AutoIndexInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Info As String
        Public ReadOnly Property IndexFields As AutoListe(Of AutoFieldInfo)

        Friend Sub New(I As XElement, Felder As AutoListe(Of AutoFieldInfo))
            Name = I.@Name
            Info = I.@Info
            IndexFields = New AutoListe(Of AutoFieldInfo)(I.@Felder.Split(","c).Select(Function(N) Felder(N.Trim)), Function(F) F.Name)
        End Sub
    End Class

    ''' <summary>Eine Tabelle des Mandanten mit ihren Sätzen.</summary>
    Public Class AutoDataSetInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Bez As String
        Public ReadOnly Property Indices As AutoListe(Of AutoIndexInfo)
        Friend ReadOnly Felder As AutoListe(Of AutoFieldInfo)
        Friend ReadOnly Sätze As New List(Of Object())
        ''' <summary>Zählt die gebuchten Änderungen, damit offene Datasets ihre Reihenfolge erneuern.</summary>
        Friend Stand As Integer

        Friend Sub New(T As XElement)
            Name = T.@Name
            Bez = T.@Bez
            Felder = New AutoListe(Of AutoFieldInfo)(T.Elements("Feld").Select(Function(F, Nr) New AutoFieldInfo(F, Nr)), Function(F) F.Name)
            Indices = New AutoListe(Of AutoIndexInfo)(T.Elements("Index").Select(Function(I) New AutoIndexInfo(I, Felder)), Function(I) I.Name)
            For Each S In T.Elements("Satz")
                Dim Satz(Felder.Count - 1) As Object
                For Each F In Felder
                    Satz(F.Nr) = F.Wandeln("", CultureInfo.InvariantCulture)
                Next
                For Each A In S.Attributes
                    Satz(Felder(A.Name.LocalName).Nr) = Felder(A.Name.LocalName).Wandeln(A.Value, CultureInfo.InvariantCulture)
                Next
                Sätze.Add(Satz)
            Next
        End Sub

        Public Function CreateDataSet() As AutoDataSet
            Return New AutoDataSet(Me)
        End Function
    End Class

    Public Interface IAutoField
        Property Value As Object
        Property Text As String
        Property AsString As String
        Property AsInteger As Integer
        ReadOnly Property Name As String
        ReadOnly Property Info As String
        ReadOnly Property FieldType As AutoFieldType
        ReadOnly Property FieldInfo As AutoFieldInfo
    End Interface

    ''' <summary>Feld eines Datasets: liest den aktuellen Satz, schreibt in den Such- oder Editierpuffer.</summary>
    Public Class AutoField
        Implements IAutoField
        Private ReadOnly DS As AutoDataSet
        Public ReadOnly Property FieldInfo As AutoFieldInfo Implements IAutoField.FieldInfo

        Friend Sub New(DS As AutoDataSet, Info As AutoFieldInfo)
            Me.DS = DS
            FieldInfo = Info
        End Sub
        Public ReadOnly Property Name As String Implements IAutoField.Name
            Get
                Return FieldInfo.Name
            End Get
        End Property
        Public ReadOnly Property Info As String Implements IAutoField.Info
            Get
                Return FieldInfo.Info
            End Get
        End Property
        Public ReadOnly Property FieldType As AutoFieldType Implements IAutoField.FieldType
            Get
                Return FieldInfo.FieldType
            End Get
        End Property
        Public Property Value As Object Implements IAutoField.Value
            Get
                Return DS.Lesen(FieldInfo.Nr)
            End Get
            Set(Wert As Object)
                DS.Schreiben(FieldInfo, Wert)
            End Set
        End Property
        Public Property Text As String Implements IAutoField.Text
            Get
                Dim Wert As Object = Value
                Return If(IsDBNull(Wert), "", CStr(Wert))
            End Get
            Set(Wert As String)
                Value = Wert
            End Set
        End Property
        Public Property AsString As String Implements IAutoField.AsString
            Get
                Return Text
            End Get
            Set(Wert As String)
                Value = Wert
            End Set
        End Property
        Public Property AsInteger As Integer Implements IAutoField.AsInteger
            Get
                Dim Wert As Object = Value
                Return If(IsDBNull(Wert), 0, CInt(Wert))
            End Get
            Set(Wert As Integer)
                Value = Wert
            End Set
        End Property
    End Class

    ''' <summary>Index eines Datasets; Select macht ihn zur Sortierung und zum Suchschlüssel.</summary>
    Public Class AutoIndex
        Private ReadOnly DS As AutoDataSet
        Friend ReadOnly IndexInfo As AutoIndexInfo
        Friend Sub New(DS As AutoDataSet, Info As AutoIndexInfo)
            Me.DS = DS
            IndexInfo = Info
        End Sub
        Public ReadOnly Property Name As String
            Get
                Return IndexInfo.Name
            End Get
        End Property
        Public Sub [Select]()
            DS.IndexWählen(IndexInfo)
        End Sub
    End Class

    ''' <summary>
    ''' Satzzeiger auf eine Tabelle. Ohne gewählten Index gilt die Reihenfolge der Datei, sonst die
    ''' des Index. Wie bei Datasets üblich bleibt Next auf dem letzten Satz stehen und setzt Eof.
    ''' </summary>
    Public Class AutoDataSet
        Private ReadOnly DSInfo As AutoDataSetInfo
        Public ReadOnly Property Fields As AutoListe(Of AutoField)
        Public ReadOnly Property Indices As AutoListe(Of AutoIndex)
        ''' <summary>Anzahl der Indexfelder, auf die GotoKey prüft; 0 = die nach SetKey gesetzten.</summary>
        Public Property KeyFieldCount As Integer
        Private Index As AutoIndexInfo
        Private Sicht As New List(Of Object())
        Private SichtStand As Integer = -1
        Private Pos As Integer
        Private _Eof As Boolean
        Private Schlüssel As Object()      ' Suchschlüssel zwischen SetKey und GotoKey
        Private Puffer As Object()         ' Kopie des Satzes zwischen Edit und Post
        Private PufferSatz As Object()
        Private ReadOnly FeldListen As New List(Of String())

        Friend Sub New(Info As AutoDataSetInfo)
            DSInfo = Info
            Fields = New AutoListe(Of AutoField)(Info.Felder.Select(Function(F) New AutoField(Me, F)), Function(F) F.Name)
            Indices = New AutoListe(Of AutoIndex)(Info.Indices.Select(Function(I) New AutoIndex(Me, I)), Function(I) I.Name)
        End Sub

        ''' <summary>Die Sätze in der Reihenfolge des Index; nach gebuchten Änderungen neu sortiert.</summary>
        Private Function Aktuell() As List(Of Object())
            If SichtStand <> DSInfo.Stand Then
                Dim Satz As Object() = If(Pos < Sicht.Count, Sicht(Pos), Nothing)
                If Index Is Nothing Then
                    Sicht = DSInfo.Sätze.ToList
                Else
                    Sicht = DSInfo.Sätze.OrderBy(Function(S) S, Comparer(Of Object()).Create(Function(A, B) Vergleichen(A, B, Index.IndexFields.Count))).ToList
                End If
                Pos = Math.Max(0, Sicht.IndexOf(Satz))
                SichtStand = DSInfo.Stand
            End If
            Return Sicht
        End Function

        Private Function Vergleichen(A As Object(), B As Object(), Anzahl As Integer) As Integer
            For Each F In Index.IndexFields.Take(Anzahl)
                Dim X As Object = A(F.Nr), Y As Object = B(F.Nr), Erg As Integer
                If IsDBNull(X) Or IsDBNull(Y) Then
                    Erg = CInt(IsDBNull(X)) - CInt(IsDBNull(Y))
                ElseIf TypeOf X Is String Then
                    Erg = String.Compare(CStr(X), CStr(Y), StringComparison.OrdinalIgnoreCase)
                Else
                    Erg = Comparer.Default.Compare(X, Y)
                End If
                If Erg <> 0 Then Return Erg
            Next
            Return 0
        End Function

        Friend Sub IndexWählen(Info As AutoIndexInfo)
            Index = Info
            KeyFieldCount = 0
            SichtStand = -1
        End Sub

        Friend Function Lesen(Nr As Integer) As Object
            If Puffer IsNot Nothing Then Return Puffer(Nr)
            Dim S = Aktuell()
            If S.Count = 0 Then Return DBNull.Value
            Return S(Pos)(Nr)
        End Function

        Friend Sub Schreiben(F As AutoFieldInfo, Wert As Object)
            If Schlüssel IsNot Nothing Then
                Schlüssel(F.Nr) = F.Wandeln(Wert, CultureInfo.CurrentCulture)
            ElseIf Puffer IsNot Nothing Then
                Puffer(F.Nr) = F.Wandeln(Wert, CultureInfo.CurrentCulture)
            Else
                Throw New InvalidOperationException("Das Dataset " & DSInfo.Name & " ist nicht im Bearbeitungsmodus (Edit).")
            End If
        End Sub

        Private Sub Bewegen(NeuePos As Integer)
            Puffer = Nothing
            Schlüssel = Nothing
            Dim S = Aktuell()
            _Eof = S.Count = 0 Or NeuePos >= S.Count
            Pos = Math.Max(0, Math.Min(NeuePos, S.Count - 1))
        End Sub
        Public Sub First()
            Bewegen(0)
        End Sub
        Public Sub Last()
            Bewegen(Aktuell().Count - 1)
        End Sub
        Public Sub [Next]()
            Aktuell()
            Bewegen(Pos + 1)
        End Sub
        Public Sub Prior()
            Aktuell()
            Bewegen(Pos - 1)
        End Sub
        Public ReadOnly Property Eof As Boolean
            Get
                Return _Eof OrElse Aktuell().Count = 0
            End Get
        End Property
        Public ReadOnly Property RecordCount As Integer
            Get
                Return Aktuell().Count
            End Get
        End Property

        ''' <summary>Bereiche (SetRange) setzt das Programm nie; es hebt sie nur vorsorglich auf.</summary>
        Public ReadOnly Property IsRanged As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' CancelRange has an empty body in this stub and IsRanged is fixed at False, so there is
        ''' never a range to lift. In the BpNT library, SetRange limits a dataset to a key range and
        ''' CancelRange removes that limit again.
        ''' </summary>
        Public Sub CancelRange()
        End Sub

        ''' <summary>Ab hier füllen Zuweisungen an Felder den Suchschlüssel statt des Satzes.</summary>
        Public Sub SetKey()
            If Index Is Nothing Then Throw New InvalidOperationException("Kein Index gewählt: ein Schlüssel braucht einen gewählten Index.")
            Puffer = Nothing
            Schlüssel = New Object(DSInfo.Felder.Count - 1) {}
        End Sub

        ''' <summary>
        ''' Sucht im gewählten Index den ersten Satz, dessen erste KeyFieldCount Indexfelder (bei 0:
        ''' die gesetzten) dem Schlüssel gleichen, und stellt sich darauf. Ohne Treffer bleibt der
        ''' Satzzeiger stehen.
        ''' </summary>
        Public Function GotoKey() As Boolean
            If Schlüssel Is Nothing Then Throw New InvalidOperationException("GotoKey ohne SetKey.")
            Dim Muster As Object() = Schlüssel
            Schlüssel = Nothing
            Dim Anzahl As Integer = KeyFieldCount
            If Anzahl <= 0 Then Anzahl = Index.IndexFields.TakeWhile(Function(F) Muster(F.Nr) IsNot Nothing).Count
            Anzahl = Math.Min(Anzahl, Index.IndexFields.Count)
            If Anzahl = 0 Then Return False
            For Each F In Index.IndexFields.Take(Anzahl)
                If Muster(F.Nr) Is Nothing Then Muster(F.Nr) = F.Wandeln("", CultureInfo.CurrentCulture)
            Next
            Dim S = Aktuell()
            For i = 0 To S.Count - 1
                If Vergleichen(S(i), Muster, Anzahl) = 0 Then
                    Pos = i
                    _Eof = False
                    Return True
                End If
            Next
            Return False
        End Function

        Public Sub Edit()
            Dim S = Aktuell()
            If S.Count = 0 Then Throw New InvalidOperationException("Die Tabelle " & DSInfo.Name & " hat keinen Satz zum Bearbeiten.")
            Schlüssel = Nothing
            PufferSatz = S(Pos)
            Puffer = CType(PufferSatz.Clone, Object())
        End Sub

        Public Sub Post()
            If Puffer Is Nothing Then Exit Sub
            Array.Copy(Puffer, PufferSatz, Puffer.Length)
            Puffer = Nothing
            DSInfo.Stand += 1
        End Sub

        ''' <summary>Verwirft die Änderungen seit Edit.</summary>
        Public Sub Cancel()
            Puffer = Nothing
        End Sub

        ''' <summary>Meldet eine Feldliste "Name:Typ,..." an (Typ STRING/TEXT, INTEGER oder anderes = Wert).</summary>
        Public Function AcquireFieldList(Liste As String) As Integer
            FeldListen.Add(Liste.Split(","c).Select(Function(T) T.Trim).ToArray)
            For Each T In FeldListen.Last
                Dim Feld = Fields(T.Split(":"c)(0))
            Next
            Return FeldListen.Count
        End Function

        ''' <summary>Liest ab dem aktuellen Satz höchstens Anzahl Sätze der Feldliste und rückt weiter.</summary>
        Public Function ReadFieldListValuesChunk(Liste As Integer, Anzahl As Integer, ByRef Gelesen As Integer) As Object
            Dim Zeilen As New List(Of Object())
            While Zeilen.Count < Anzahl And Not Eof
                Zeilen.Add(FeldListen(Liste - 1).Select(Function(T)
                                                            Dim Teil = T.Split(":"c)
                                                            Dim Feld = Fields(Teil(0))
                                                            Select Case If(Teil.Length > 1, Teil(1).ToUpper, "")
                                                                Case "STRING", "TEXT" : Return CObj(Feld.Text)
                                                                Case "INTEGER" : Return Feld.AsInteger
                                                                Case Else : Return Feld.Value
                                                            End Select
                                                        End Function).ToArray)
                [Next]()
            End While
            Gelesen = Zeilen.Count
            Return Zeilen.ToArray
        End Function
    End Class

End Namespace
