' Ersatz (Stand-in) für die Telefonanlage Yeastar S-Serie mit ihrer HTTPS-API v2.0.0 (login,
' deviceinfo/query, companycontacts/add|query|delete, cdr/get_random, cdr/download) und, wenn ein
' Ordner angegeben ist, für den Update-Webserver des Herstellers (GET liefert Dateien aus dem Ordner).
' Aufruf: mono YeastarStandIn.exe PORT APIBENUTZER APIKENNWORT KONTAKTLIMIT [CDR-DATEI] [ORDNER]
' Lauscht auf https://127.0.0.1:PORT mit einem beim Start erzeugten selbstsignierten Zertifikat
' (openssl) und meldet "bereit https://127.0.0.1:PORT", sobald es Anfragen annimmt.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Module YeastarStandIn
    Private ReadOnly Felder As String() = {"lastname", "firstname", "company", "email", "businessnum", "businessnum2", "mobile", "mobile2",
        "homenum", "homenum2", "businessfax", "homefax", "othernum", "zipcode", "street", "city", "state", "country"}
    Private Benutzer, KennwortMD5, CdrDatei, Ordner As String
    Private Limit As Integer
    Private Zertifikat As X509Certificate2
    Private ReadOnly Startzeit As Date = Now
    Private ReadOnly Sperre As New Object
    Private ReadOnly Tokens As New HashSet(Of String)
    Private ReadOnly Zufallswerte As New HashSet(Of String)
    Private ReadOnly Kontakte As New SortedDictionary(Of Integer, JObject)
    Private NaechsteID As Integer = 1

    Sub Main(args As String())
        Dim Port As Integer = CInt(args(0))
        Benutzer = args(1)
        KennwortMD5 = BitConverter.ToString(System.Security.Cryptography.MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(args(2)))).Replace("-", "").ToLower
        Limit = CInt(args(3))
        CdrDatei = If(args.Length > 4 AndAlso args(4) <> "", args(4), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cdr.csv"))
        Ordner = If(args.Length > 5, args(5), Nothing)
        Zertifikat = ZertifikatErstellen()
        Dim Lauscher As New TcpListener(IPAddress.Loopback, Port)
        Lauscher.Start()
        Console.WriteLine("bereit https://127.0.0.1:" & Port)
        Do
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Bearbeiten, Lauscher.AcceptTcpClient())
        Loop
    End Sub

    ''' <summary>Selbstsigniertes Zertifikat über openssl in einem Temp-Ordner.</summary>
    Private Function ZertifikatErstellen() As X509Certificate2
        Dim Temp As String = Path.Combine(Path.GetTempPath(), "YeastarStandIn_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Temp)
        For Each Befehl In {"req -x509 -newkey rsa:2048 -nodes -days 2 -subj /CN=127.0.0.1 -keyout k.pem -out c.pem",
                            "pkcs12 -export -inkey k.pem -in c.pem -out c.pfx -passout pass:standin -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1"}
            Dim P As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("openssl", Befehl) With {.WorkingDirectory = Temp, .UseShellExecute = False, .RedirectStandardError = True})
            P.StandardError.ReadToEnd()
            P.WaitForExit()
            If P.ExitCode <> 0 Then Throw New Exception("openssl " & Befehl & " fehlgeschlagen")
        Next
        Dim Z As New X509Certificate2(File.ReadAllBytes(Path.Combine(Temp, "c.pfx")), "standin")
        Directory.Delete(Temp, True)
        Return Z
    End Function

    ''' <summary>Eine Verbindung: TLS, eine HTTP-Anfrage lesen, antworten, schließen.</summary>
    Private Sub Bearbeiten(Zustand As Object)
        Try
            Using Client As TcpClient = CType(Zustand, TcpClient), Ssl As New SslStream(Client.GetStream())
                Ssl.AuthenticateAsServer(Zertifikat, False, System.Security.Authentication.SslProtocols.Tls12, False)
                Dim Kopf As New StringBuilder
                Do Until Kopf.ToString.EndsWith(vbCrLf & vbCrLf)
                    Dim B As Integer = Ssl.ReadByte()
                    If B < 0 Then Return
                    Kopf.Append(ChrW(B))
                Loop
                Dim Zeilen As String() = Kopf.ToString.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim Methode As String = Zeilen(0).Split(" "c)(0), Ziel As String = Zeilen(0).Split(" "c)(1)
                Dim Laenge As Integer = 0
                For Each Z In Zeilen
                    If Z.ToLower.StartsWith("content-length:") Then Laenge = CInt(Z.Substring(15).Trim)
                Next
                Dim Rumpf(Laenge - 1) As Byte, Gelesen As Integer = 0
                While Gelesen < Laenge
                    Dim N As Integer = Ssl.Read(Rumpf, Gelesen, Laenge - Gelesen)
                    If N <= 0 Then Exit While
                    Gelesen += N
                End While

                Dim Pfad As String = Ziel.Split("?"c)(0)
                Dim Abfrage As New Dictionary(Of String, String)
                If Ziel.Contains("?") Then
                    For Each Teil In Ziel.Substring(Ziel.IndexOf("?"c) + 1).Split("&"c)
                        Dim KW As String() = Teil.Split({"="c}, 2)
                        Abfrage(KW(0)) = Uri.UnescapeDataString(If(KW.Length > 1, KW(1), "").Replace("+", " "))
                    Next
                End If
                Dim Status As Integer = 200, Typ As String = "application/json;charset=utf-8", Antwort As Byte()
                If Pfad.StartsWith("/api/v2.0.0/") Then
                    SyncLock Sperre
                        Antwort = Encoding.UTF8.GetBytes(Api(Methode, Pfad.Substring(12), Abfrage, Encoding.UTF8.GetString(Rumpf), Typ))
                    End SyncLock
                Else
                    Dim Datei As String = If(Ordner Is Nothing, "", Path.Combine(Ordner, Uri.UnescapeDataString(Pfad).TrimStart("/"c)))
                    If File.Exists(Datei) Then
                        Antwort = File.ReadAllBytes(Datei)
                        Select Case Path.GetExtension(Datei).ToLower
                            Case ".htm", ".html" : Typ = "text/html;charset=utf-8"
                            Case ".txt", ".csv" : Typ = "text/plain;charset=utf-8"
                            Case ".xml" : Typ = "text/xml;charset=utf-8"
                            Case Else : Typ = "application/octet-stream"
                        End Select
                    Else
                        Status = 404
                        Typ = "text/plain;charset=utf-8"
                        Antwort = Encoding.UTF8.GetBytes("nicht gefunden: " & Pfad)
                    End If
                End If
                Dim Antwortkopf As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & If(Status = 200, " OK", " Not Found") & vbCrLf &
                    "Content-Type: " & Typ & vbCrLf & "Content-Length: " & Antwort.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Ssl.Write(Antwortkopf, 0, Antwortkopf.Length)
                Ssl.Write(Antwort, 0, Antwort.Length)
                Ssl.Flush()
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("Anfrage abgebrochen: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Beantwortet einen API-Aufruf aus Anfrage und Zustand (läuft unter Sperre).</summary>
    Private Function Api(Methode As String, Endpunkt As String, Abfrage As Dictionary(Of String, String), Rumpf As String, ByRef Typ As String) As String
        Dim Anfrage As JObject = Nothing
        Try
            Anfrage = JsonConvert.DeserializeObject(Of JObject)(Rumpf, New JsonSerializerSettings With {.DateParseHandling = DateParseHandling.None})
        Catch ex As Exception
        End Try
        If Anfrage Is Nothing Then Anfrage = New JObject
        If Endpunkt = "login" Then
            If CStr(Anfrage("username")) <> Benutzer OrElse CStr(Anfrage("password")) <> KennwortMD5 Then Return Fehler(20003)
            Dim Token As String = Guid.NewGuid.ToString("N")
            ' Tokens stay valid until this process ends and are never aged out, whereas a real
            ' S-Series device lets a token expire unless it is refreshed.
            Tokens.Add(Token)
            Return Erfolg(New JObject From {{"token", Token}})
        End If
        If Not Abfrage.ContainsKey("token") OrElse Not Tokens.Contains(Abfrage("token")) Then Return Fehler(20004)
        If Endpunkt = "cdr/download" Then Return CdrDownload(Abfrage, Typ)
        If Methode <> "POST" Then Return Fehler(20001)

        Select Case Endpunkt
            ' Device name, serial number, hardware and firmware versions and extension status are
            ' fixed here, while a real device reports its own. Only systemtime and uptime (counted
            ' from Startzeit) change.
            Case "deviceinfo/query"
                Dim Laufzeit As TimeSpan = Now - Startzeit
                Return Erfolg(New JObject From {{"deviceinfo", New JObject From {
                    {"devicename", "S20-Ersatz"}, {"sn", "3631ERSATZ01"}, {"hardwarever", "40.2.1.2"}, {"firmwarever", 36},
                    {"systemtime", Now.ToString("yyyy-MM-dd HH:mm:ss")},
                    {"uptime", String.Format("{0} days {1} hours {2} minutes", Laufzeit.Days, Laufzeit.Hours, Laufzeit.Minutes)},
                    {"extensionstatus", "1001/Idle,1002/Idle"}}}})
            Case "companycontacts/add"
                ' The contact limit comes from the command line, so 10142 can be provoked after a
                ' few contacts; a real device has its own fixed capacity.
                If Kontakte.Count >= Limit Then Return Fehler(10142)
                Dim Kontakt As New JObject From {{"id", CStr(NaechsteID)}}
                For Each Feld In Felder
                    Kontakt(Feld) = If(CStr(Anfrage(Feld)), "")
                Next
                If CStr(Kontakt("email")) <> "" AndAlso Not RegularExpressions.Regex.IsMatch(CStr(Kontakt("email")), "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then Return Fehler(10140, "email")
                Kontakte.Add(NaechsteID, Kontakt)
                NaechsteID += 1
                Return Erfolg(New JObject From {{"id", Kontakt("id")}})
            Case "companycontacts/query", "companycontacts/delete"
                If Endpunkt.EndsWith("delete") AndAlso Kontakte.Count = 0 Then Return Fehler(10141)
                Dim ID As String = CStr(Anfrage("id")), Nr As Integer
                Dim Auswahl As List(Of JObject)
                If ID = "all" Then
                    Auswahl = Kontakte.Values.ToList
                ElseIf Integer.TryParse(ID, Nr) AndAlso Kontakte.ContainsKey(Nr) Then
                    Auswahl = New List(Of JObject) From {Kontakte(Nr)}
                Else
                    Return Fehler(10138)
                End If
                If Endpunkt.EndsWith("query") Then Return Erfolg(New JObject From {{"companycontacts", New JArray(Auswahl)}})
                For Each Kontakt In Auswahl
                    Kontakte.Remove(CInt(Kontakt("id")))
                Next
                Return Erfolg(New JObject)
            Case "cdr/get_random"
                Dim Zeit As Date
                If Not Zeitwert(CStr(Anfrage("starttime")), Zeit) OrElse Not Zeitwert(CStr(Anfrage("endtime")), Zeit) Then Return Fehler(20019)
                Dim Zufall As String = Guid.NewGuid.ToString("N")
                Zufallswerte.Add(Zufall)
                Return Erfolg(New JObject From {{"number", If(CStr(Anfrage("number")), "all")}, {"starttime", Anfrage("starttime")},
                                                {"endtime", Anfrage("endtime")}, {"random", Zufall}})
        End Select
        Return Fehler(10003)
    End Function

    ''' <summary>Die Gesprächsdaten zwischen starttime und endtime (und zur Nummer, außer "all") als CSV.</summary>
    Private Function CdrDownload(Abfrage As Dictionary(Of String, String), ByRef Typ As String) As String
        If Not Abfrage.ContainsKey("random") OrElse Not Zufallswerte.Remove(Abfrage("random")) Then Return Fehler(20020)
        Dim Von, Bis, Zeit As Date
        If Not Abfrage.ContainsKey("starttime") OrElse Not Abfrage.ContainsKey("endtime") OrElse
           Not Zeitwert(Abfrage("starttime"), Von) OrElse Not Zeitwert(Abfrage("endtime"), Bis) Then Return Fehler(20019)
        Dim Nummer As String = If(Abfrage.ContainsKey("number"), Abfrage("number"), "all")
        If Not File.Exists(CdrDatei) Then Return Fehler(20021)
        Dim Zeilen As String() = File.ReadAllLines(CdrDatei)
        Dim Spalten As List(Of String) = Zeilen(0).Split(","c).ToList
        Dim Ergebnis As New StringBuilder(Zeilen(0) & vbCrLf)
        For Each Zeile In Zeilen.Skip(1)
            Dim W As String() = Zeile.Split(","c)
            If W.Length = Spalten.Count AndAlso Zeitwert(W(Spalten.IndexOf("timestart")), Zeit) AndAlso Zeit >= Von AndAlso Zeit <= Bis AndAlso
               (Nummer = "all" OrElse W(Spalten.IndexOf("callfrom")) = Nummer OrElse W(Spalten.IndexOf("callto")) = Nummer) Then
                Ergebnis.Append(Zeile & vbCrLf)
            End If
        Next
        Typ = "text/csv;charset=utf-8"
        Return Ergebnis.ToString
    End Function

    Private Function Zeitwert(Text As String, ByRef Zeit As Date) As Boolean
        Return Date.TryParseExact(Text, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, Zeit)
    End Function

    Private Function Erfolg(Daten As JObject) As String
        Dim J As New JObject From {{"status", "Success"}}
        J.Merge(Daten)
        Return J.ToString(Formatting.None)
    End Function

    ''' <summary>{"status":"Failed","errcode":N} und bei Feldfehlern der Feldname in "errmsg".</summary>
    Private Function Fehler(Code As Integer, Optional Feld As String = Nothing) As String
        Dim J As New JObject From {{"status", "Failed"}, {"errcode", Code}}
        If Feld IsNot Nothing Then J("errmsg") = Feld
        Return J.ToString(Formatting.None)
    End Function
End Module
