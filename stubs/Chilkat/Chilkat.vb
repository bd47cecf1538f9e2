' Ersatz (Stand-in) für die HTTP/JSON-Bibliothek Chilkat: nur die Klassen und Mitglieder, die das
' Programm aufruft. HTTP über .NET HttpWebRequest, JSON über Newtonsoft.Json. Wie die echte
' Bibliothek in ihrer Grundeinstellung prüft Http keine Serverzertifikate, und Fehler werfen keine
' Ausnahme, sondern setzen LastMethodSuccess = False und LastErrorText.
Imports System.Net
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Chilkat

    Public Class Http
        Implements IDisposable

        ''' <summary>Zeit in Sekunden bis die Verbindung (und der Antwortkopf) stehen muss.</summary>
        Public Property ConnectTimeout As Integer = 30
        Public Property LastMethodSuccess As Boolean
        Public Property LastErrorText As String = ""

        ''' <summary>Sendet das JSON-Objekt per POST und liefert die Antwort (Nothing bei Fehler).</summary>
        Public Function PostJson3(url As String, contentType As String, json As JsonObject) As HttpResponse
            Return Senden("POST", url, contentType, Text.Encoding.UTF8.GetBytes(json.Emit()))
        End Function

        ''' <summary>Lädt die Adresse per GET in die Datei localPath; False bei Fehler oder Statuscode außerhalb 2xx.</summary>
        Public Function Download(url As String, localPath As String) As Boolean
            Dim Antwort As HttpResponse = Senden("GET", url, Nothing, Nothing)
            If Antwort Is Nothing Then Return False
            LastMethodSuccess = False
            If Antwort.StatusCode < 200 OrElse Antwort.StatusCode > 299 Then
                LastErrorText = "Download: Statuscode " & Antwort.StatusCode & vbCrLf & Antwort.BodyStr
                Return False
            End If
            Try
                IO.File.WriteAllBytes(localPath, Antwort.Body)
            Catch ex As Exception
                LastErrorText = "Download: " & ex.Message
                Return False
            End Try
            LastMethodSuccess = True
            Return True
        End Function

        Private Function Senden(Methode As String, url As String, contentType As String, Daten As Byte()) As HttpResponse
            LastMethodSuccess = False
            LastErrorText = ""
            Try
                Dim Anfrage As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
                Anfrage.Method = Methode
                Anfrage.Timeout = ConnectTimeout * 1000
                Anfrage.KeepAlive = False
                Anfrage.ServerCertificateValidationCallback = Function(s, z, k, f) True
                If Daten IsNot Nothing Then
                    Anfrage.ContentType = contentType
                    Anfrage.ContentLength = Daten.Length
                    Using Strom = Anfrage.GetRequestStream()
                        Strom.Write(Daten, 0, Daten.Length)
                    End Using
                End If
                Dim Antwort As HttpWebResponse
                Try
                    Antwort = CType(Anfrage.GetResponse(), HttpWebResponse)
                Catch ex As WebException When ex.Response IsNot Nothing
                    Antwort = CType(ex.Response, HttpWebResponse) ' auch 4xx/5xx sind eine Antwort
                End Try
                Using Antwort
                    Dim Ergebnis As New HttpResponse With {.StatusCode = CInt(Antwort.StatusCode), .Header = Antwort.Headers.ToString()}
                    Using Puffer As New IO.MemoryStream
                        Antwort.GetResponseStream().CopyTo(Puffer)
                        Ergebnis.Body = Puffer.ToArray()
                    End Using
                    LastMethodSuccess = True
                    Return Ergebnis
                End Using
            Catch ex As Exception
                LastErrorText = Methode & ": " & ex.Message & If(ex.InnerException Is Nothing, "", vbCrLf & ex.InnerException.Message)
                Return Nothing
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HttpResponse
        Public Property StatusCode As Integer
        Public Property Header As String = ""
        Friend Body As Byte() = {}

        Public ReadOnly Property BodyStr As String
            Get
                Return Text.Encoding.UTF8.GetString(Body)
            End Get
        End Property

        ''' <summary>Schreibt den Antworttext in sb (vorheriger Inhalt wird ersetzt).</summary>
        Public Function GetBodySb(sb As StringBuilder) As Boolean
            sb.Inhalt.Clear().Append(BodyStr)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' JSON-Objekt mit Chilkat-Pfaden wie "deviceinfo.sn" oder "companycontacts[i].id"; [i] steht
    ''' für den Wert der Eigenschaft I.
    ''' </summary>
    Public Class JsonObject
        Private Wurzel As New JObject
        Public Property I As Integer
        Public Property LastErrorText As String = ""

        Public Sub Clear()
            Wurzel = New JObject
        End Sub

        Public Function LoadSb(sb As StringBuilder) As Boolean
            Try
                ' Zeitangaben bleiben Text (kein Umwandeln in Date)
                Wurzel = JsonConvert.DeserializeObject(Of JObject)(sb.ToString, New JsonSerializerSettings With {.DateParseHandling = DateParseHandling.None})
                If Wurzel Is Nothing Then Throw New JsonException("Kein JSON-Objekt")
                LastErrorText = ""
                Return True
            Catch ex As Exception
                Wurzel = New JObject
                LastErrorText = "LoadSb: " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Setzt den Text am Pfad; fehlende Objekte auf dem Weg werden angelegt.</summary>
        Public Function UpdateString(jsonPath As String, value As String) As Boolean
            Dim Teile As String() = jsonPath.Split("."c)
            Dim Obj As JObject = Wurzel
            For n = 0 To Teile.Length - 2
                If Not TypeOf Obj(Teile(n)) Is JObject Then Obj(Teile(n)) = New JObject
                Obj = CType(Obj(Teile(n)), JObject)
            Next
            Obj(Teile(Teile.Length - 1)) = value
            Return True
        End Function

        ''' <summary>Text am Pfad, Nothing wenn der Pfad fehlt oder kein einfacher Wert ist.</summary>
        Public Function StringOf(jsonPath As String) As String
            Dim Wert As JToken = Knoten(jsonPath)
            If Wert Is Nothing OrElse TypeOf Wert Is JContainer Then
                LastErrorText = "StringOf: Pfad nicht gefunden: " & jsonPath
                Return Nothing
            End If
            Return If(Wert.Type = JTokenType.String, Wert.ToString(), Wert.ToString(Formatting.None))
        End Function

        Public Function IntOf(jsonPath As String) As Integer
            Dim Zahl As Integer
            Integer.TryParse(StringOf(jsonPath), Zahl)
            Return Zahl
        End Function

        ''' <summary>Anzahl der Elemente des Arrays am Pfad, -1 wenn dort kein Array ist.</summary>
        Public Function SizeOfArray(jsonPath As String) As Integer
            Dim Wert As JToken = Knoten(jsonPath)
            Return If(TypeOf Wert Is JArray, CType(Wert, JArray).Count, -1)
        End Function

        Public Function Emit() As String
            Return Wurzel.ToString(Formatting.None)
        End Function

        Private Function Knoten(jsonPath As String) As JToken
            Try
                Return Wurzel.SelectToken(jsonPath.Replace("[i]", "[" & I & "]"))
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

    Public Class StringBuilder
        Friend ReadOnly Inhalt As New Text.StringBuilder

        Public Overrides Function ToString() As String
            Return Inhalt.ToString
        End Function
    End Class

End Namespace
