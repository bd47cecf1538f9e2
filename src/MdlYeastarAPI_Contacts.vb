''' <summary>
''' Each function logs in through YeastarAPI_GetToken, posts one JSON request and returns "" on
''' success or the error text on failure. The shared ChilKatHTTP and ChilkatJSON objects are held
''' through ChilkatSperre from building the request until the answer has been read.
''' </summary>
Module MdlYeastarAPI_Contacts
    ''' <summary>
    ''' Holds one contact for YeastarAPI_Contact_Add. Each field is sent under a JSON key spelled
    ''' exactly like the field name, so the key strings in that function must match this field list.
    ''' YeastarAPI_Contact_Query does not use this structure. It copies response keys with the same
    ''' names into a Hashtable instead.
    ''' </summary>
    Public Structure YeastarAPIContacts_Struktur
        ''' <summary>
        ''' lastname and firstname are written into every add request, even when empty. Every field
        ''' after them is left out of the request when it is empty.
        ''' </summary>
        Dim lastname As String
        Dim firstname As String
        ''' <summary>
        ''' From here on every field is optional. The add function only sends it when it differs
        ''' from "", and a Nothing string counts as equal to "" in Visual Basic.
        ''' </summary>
        Dim company As String
        Dim email As String
        ''' <summary>
        ''' businessnum, mobile and homenum each have a variant ending in 2. The shorter key is a
        ''' prefix of the longer one, so the error matching in the add function tests the variant
        ''' ending in 2 first.
        ''' </summary>
        Dim businessnum As String
        Dim businessnum2 As String
        Dim mobile As String
        Dim mobile2 As String
        Dim homenum As String
        Dim homenum2 As String
        Dim businessfax As String
        Dim homefax As String
        Dim othernum As String
        Dim zipcode As String
        Dim street As String
        Dim city As String
        Dim state As String
        Dim country As String
    End Structure
    ''' <summary>
    ''' Fügt einen Kontakt in die Telefonanlage ein
    ''' </summary>
    ''' <param name="YeastarKontakt">siehe YeastarAPIContacts_Struktur</param>
    ''' <returns>"" Wenn alles ok ist, sonst die Fehlermeldung</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function YeastarAPI_Contact_Add(ByVal YeastarKontakt As YeastarAPIContacts_Struktur) As String

        Dim S_Fehlermeldung As String '  Rückgabe des Funktions, enthält im Fehlerfall den Fehlertext           
        Dim SB1 As New Chilkat.StringBuilder ' Stringbuilder zum empfang der HTTP Response
        Dim hResponse As Chilkat.HttpResponse ' HTTP Response zum Empfang der Antowrt vom Web
        Dim TokenFehler As String ' Fehlertext der Tokenabfrage (leer, wenn das Token vorliegt)
        Dim Adresse As String ' Senderadresse (URL)

        ' ===> Yeastaradresse aus dem Hashe ziehen
        Dim Yeastaradresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString
        ' Both settings are read on every call. They are only joined into a URL inside the lock
        ' below, as address, a colon, the port, then the API path.
        Dim YeastarPort As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString

        ' ===> PCX Login ausführen um das Token zu erhalten
        TokenFehler = YeastarAPI_GetToken()
        ' The token is requested before ChilkatSperre is taken. The URL built inside the lock
        ' reads YeastarToken, so this call has to come first. When it fails, no request is sent
        ' and the token error text is appended to the message.
        If TokenFehler <> "" Then
            S_Fehlermeldung = "YeastarAPI_Contact_Add: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
            GoTo Fehler
        End If

        ' Any GoTo Fehler inside this block leaves the SyncLock, which releases ChilkatSperre.
        ' Logging and the return at Fehler therefore run without holding the lock.
        SyncLock ChilkatSperre
            ' ===> Das Chilkat-Objekt mit den Daten zum Versand füllen
            ChilkatJSON.Clear()
            ' Both name keys are always present in the request body, even as empty strings. Each
            ' value is trimmed before it is stored.
            ChilkatJSON.UpdateString("lastname", StringNOTDBNull(YeastarKontakt.lastname, "").Trim)
            ChilkatJSON.UpdateString("firstname", StringNOTDBNull(YeastarKontakt.firstname, "").Trim)
            ' Each optional key is added only for a non-empty value and is trimmed after the
            ' check. Example: a company of "  " passes the <> "" test and is sent as "" after
            ' Trim, while a company of "" or Nothing is not sent at all.
            If YeastarKontakt.company <> "" Then ChilkatJSON.UpdateString("company", StringNOTDBNull(YeastarKontakt.company, "").Trim)
            If YeastarKontakt.email <> "" Then ChilkatJSON.UpdateString("email", StringNOTDBNull(YeastarKontakt.email, "").Trim)
            If YeastarKontakt.zipcode <> "" Then ChilkatJSON.UpdateString("zipcode", StringNOTDBNull(YeastarKontakt.zipcode, "").Trim)
            If YeastarKontakt.street <> "" Then ChilkatJSON.UpdateString("street", StringNOTDBNull(YeastarKontakt.street, "").Trim)
            If YeastarKontakt.city <> "" Then ChilkatJSON.UpdateString("city", StringNOTDBNull(YeastarKontakt.city, "").Trim)
            If YeastarKontakt.state <> "" Then ChilkatJSON.UpdateString("state", StringNOTDBNull(YeastarKontakt.state, "").Trim)
            If YeastarKontakt.country <> "" Then ChilkatJSON.UpdateString("country", StringNOTDBNull(YeastarKontakt.country, "").Trim)
            If YeastarKontakt.businessnum <> "" Then ChilkatJSON.UpdateString("businessnum", StringNOTDBNull(YeastarKontakt.businessnum, "").Trim)
            If YeastarKontakt.businessnum2 <> "" Then ChilkatJSON.UpdateString("businessnum2", StringNOTDBNull(YeastarKontakt.businessnum2, "").Trim)
            If YeastarKontakt.mobile <> "" Then ChilkatJSON.UpdateString("mobile", StringNOTDBNull(YeastarKontakt.mobile, "").Trim)
            If YeastarKontakt.mobile2 <> "" Then ChilkatJSON.UpdateString("mobile2", StringNOTDBNull(YeastarKontakt.mobile2, "").Trim)
            If YeastarKontakt.homenum <> "" Then ChilkatJSON.UpdateString("homenum", StringNOTDBNull(YeastarKontakt.homenum, "").Trim)
            If YeastarKontakt.homenum2 <> "" Then ChilkatJSON.UpdateString("homenum2", StringNOTDBNull(YeastarKontakt.homenum2, "").Trim)
            If YeastarKontakt.businessfax <> "" Then ChilkatJSON.UpdateString("businessfax", StringNOTDBNull(YeastarKontakt.businessfax, "").Trim)
            If YeastarKontakt.homefax <> "" Then ChilkatJSON.UpdateString("homefax", StringNOTDBNull(YeastarKontakt.homefax, "").Trim)
            If YeastarKontakt.othernum <> "" Then ChilkatJSON.UpdateString("othernum", StringNOTDBNull(YeastarKontakt.othernum, "").Trim)

            ' ===> Dann das JSON Objekt für den Post Befehl übergeben
            ' The token is carried in the query string. Yeastaradresse must not end with a slash or a
            ' port, since ":" and YeastarPort are appended directly.
            Adresse = Yeastaradresse & ":" & YeastarPort & "/api/v2.0.0/companycontacts/add?token=" & YeastarToken
            ' PostJson3 sends the current content of the shared ChilkatJSON as the body. The
            ' result can be Nothing when the transfer itself fails, which the first branch below
            ' checks before any BodyStr access.
            hResponse = ChilKatHTTP.PostJson3(Adresse, "application/json;charset=utf-8", ChilkatJSON)
            ' The logged URL is built again without the token part, so the token does not reach
            ' the log at this point.
            Protokoll.WriteEntry("Webaufruf: " & Yeastaradresse & ":" & YeastarPort & "/api/v2.0.0/companycontacts/add", 10)
            ' Emit still shows the request here, because ChilkatJSON is only cleared after the
            ' response arrives. This log entry is the only record of the exact request that was
            ' sent.
            Protokoll.WriteEntry("JSON:" & ChilkatJSON.Emit, 10)

            ' ===> Test ob beim Versand an die Gegenstelle was nicht passt.
            If ChilKatHTTP.LastMethodSuccess = False Then
                ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch einen Firmenkontakt in der Telefonanlage anzulegen: " & vbNewLine
                ' Without a response object there is no body to search. The message then carries
                ' only the address and the Chilkat error text. Note that the address includes the
                ' token in the query string.
                If IsNothing(hResponse) Then
                    S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                ElseIf hResponse.BodyStr.Contains("email") Then
                    S_Fehlermeldung = S_Fehlermeldung & "falsche Mailadresse: *" & YeastarKontakt.email & "*" & vbNewLine
                Else
                    ' businessnum2 is tested before businessnum because any body containing
                    ' businessnum2 also contains businessnum. Reversing the order would blame the
                    ' wrong field.
                    If hResponse.BodyStr.Contains("businessnum2") Then
                        S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum2 Telefonnummer: " & YeastarKontakt.businessnum2 & vbNewLine
                    Else
                        If hResponse.BodyStr.Contains("businessnum") Then
                            S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum Telefonnummer: " & YeastarKontakt.businessnum & vbNewLine
                        Else
                            If hResponse.BodyStr.Contains("businessfax") Then
                                S_Fehlermeldung = S_Fehlermeldung & "falsche businessfax Telefonnummer: " & YeastarKontakt.businessfax & vbNewLine
                            Else
                                If hResponse.BodyStr.Contains("city") Then
                                    S_Fehlermeldung = S_Fehlermeldung & "falsche city: " & YeastarKontakt.city & vbNewLine
                                Else
                                    If hResponse.BodyStr.Contains("company") Then
                                        S_Fehlermeldung = S_Fehlermeldung & "falsche company: " & YeastarKontakt.company & vbNewLine
                                    Else
                                        If hResponse.BodyStr.Contains("country") Then
                                            S_Fehlermeldung = S_Fehlermeldung & "falsches country: " & YeastarKontakt.country & vbNewLine
                                        Else
                                            If hResponse.BodyStr.Contains("firstname") Then
                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Vorname: " & YeastarKontakt.firstname & vbNewLine
                                            Else
                                                If hResponse.BodyStr.Contains("homefax") Then
                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche homefax Nummer: " & YeastarKontakt.homefax & vbNewLine
                                                Else
                                                    ' Same prefix rule as for businessnum: a body naming
                                                    ' homenum2 also contains homenum, so the longer key
                                                    ' is tested first.
                                                    If hResponse.BodyStr.Contains("homenum2") Then
                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche homenum2 Nummer: " & YeastarKontakt.homenum2 & vbNewLine
                                                    Else
                                                        If hResponse.BodyStr.Contains("homenum") Then
                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche homenum Nummer: " & YeastarKontakt.homenum & vbNewLine
                                                        Else
                                                            If hResponse.BodyStr.Contains("lastname") Then
                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Nachname: " & YeastarKontakt.lastname & vbNewLine
                                                            Else
                                                                ' mobile2 must be tested before mobile for the same
                                                                ' substring reason.
                                                                If hResponse.BodyStr.Contains("mobile2") Then
                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche mobile2 Nummer: " & YeastarKontakt.mobile2 & vbNewLine
                                                                Else
                                                                    If hResponse.BodyStr.Contains("mobile") Then
                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche mobile Nummer: " & YeastarKontakt.mobile & vbNewLine
                                                                    Else
                                                                        If hResponse.BodyStr.Contains("othernum") Then
                                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche othernum Nummer: " & YeastarKontakt.othernum & vbNewLine
                                                                        Else
                                                                            If hResponse.BodyStr.Contains("state") Then
                                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher state: " & YeastarKontakt.state & vbNewLine
                                                                            Else
                                                                                If hResponse.BodyStr.Contains("street") Then
                                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche Strasse: " & YeastarKontakt.street & vbNewLine
                                                                                Else
                                                                                    If hResponse.BodyStr.Contains("zipcode") Then
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche PLZ: " & YeastarKontakt.zipcode & vbNewLine
                                                                                    Else
                                                                                        ' Reached only when none of the field names occurs
                                                                                        ' in the body. The message then falls back to the
                                                                                        ' address, the response header and body, and the
                                                                                        ' Chilkat error text.
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                                                                                        If IsNothing(hResponse) = False Then
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                                                                                        End If
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The jump leaves the SyncLock and goes to the shared error exit, which logs the
                ' message and returns it instead of "".
                GoTo Fehler
            End If
            ' Only reached when the transfer succeeded. The status code is logged before it is
            ' tested, so a non-200 answer still leaves its code in the log.
            Protokoll.WriteEntry("LastMethodSuccess beim Absenden des API Befehls hat keine Fehler gebracht. Der Statuscode ist: " & hResponse.StatusCode.ToString, 10)

            ' ==> Statust prüfen
            If hResponse.StatusCode <> 200 Then
                ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch einen Firmenkontakt in der Telefonanlage anzulegen. Der Statuscode ist nicht 200 sondern:" & hResponse.StatusCode.ToString & vbNewLine
                ' Same first-match classification as in the transfer-failure branch, now applied
                ' to an answer whose HTTP status is not 200. The order of the tests carries the
                ' same prefix reasoning.
                If hResponse.BodyStr.Contains("email") Then
                    S_Fehlermeldung = S_Fehlermeldung & "falsche Mailadresse: *" & YeastarKontakt.email & "*" & vbNewLine
                Else
                    If hResponse.BodyStr.Contains("businessnum2") Then
                        S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum2 Telefonnummer: " & YeastarKontakt.businessnum2 & vbNewLine
                    Else
                        If hResponse.BodyStr.Contains("businessnum") Then
                            S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum Telefonnummer: " & YeastarKontakt.businessnum & vbNewLine
                        Else
                            If hResponse.BodyStr.Contains("businessfax") Then
                                S_Fehlermeldung = S_Fehlermeldung & "falsche businessfax Telefonnummer: " & YeastarKontakt.businessfax & vbNewLine
                            Else
                                If hResponse.BodyStr.Contains("city") Then
                                    S_Fehlermeldung = S_Fehlermeldung & "falsche city: " & YeastarKontakt.city & vbNewLine
                                Else
                                    If hResponse.BodyStr.Contains("company") Then
                                        S_Fehlermeldung = S_Fehlermeldung & "falsche company: " & YeastarKontakt.company & vbNewLine
                                    Else
                                        If hResponse.BodyStr.Contains("country") Then
                                            S_Fehlermeldung = S_Fehlermeldung & "falsches country: " & YeastarKontakt.country & vbNewLine
                                        Else
                                            If hResponse.BodyStr.Contains("firstname") Then
                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Vorname: " & YeastarKontakt.firstname & vbNewLine
                                            Else
                                                If hResponse.BodyStr.Contains("homefax") Then
                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche homefax Nummer: " & YeastarKontakt.homefax & vbNewLine
                                                Else
                                                    If hResponse.BodyStr.Contains("homenum2") Then
                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche homenum2 Nummer: " & YeastarKontakt.homenum2 & vbNewLine
                                                    Else
                                                        If hResponse.BodyStr.Contains("homenum") Then
                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche homenum Nummer: " & YeastarKontakt.homenum & vbNewLine
                                                        Else
                                                            If hResponse.BodyStr.Contains("lastname") Then
                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Nachname: " & YeastarKontakt.lastname & vbNewLine
                                                            Else
                                                                If hResponse.BodyStr.Contains("mobile2") Then
                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche mobile2 Nummer: " & YeastarKontakt.mobile2 & vbNewLine
                                                                Else
                                                                    If hResponse.BodyStr.Contains("mobile") Then
                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche mobile Nummer: " & YeastarKontakt.mobile & vbNewLine
                                                                    Else
                                                                        If hResponse.BodyStr.Contains("othernum") Then
                                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche othernum Nummer: " & YeastarKontakt.othernum & vbNewLine
                                                                        Else
                                                                            If hResponse.BodyStr.Contains("state") Then
                                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher state: " & YeastarKontakt.state & vbNewLine
                                                                            Else
                                                                                If hResponse.BodyStr.Contains("street") Then
                                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche Strasse: " & YeastarKontakt.street & vbNewLine
                                                                                Else
                                                                                    If hResponse.BodyStr.Contains("zipcode") Then
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche PLZ: " & YeastarKontakt.zipcode & vbNewLine
                                                                                    Else
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                                                                                        If IsNothing(hResponse) = False Then
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                                                                                        End If
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                GoTo Fehler
            End If

            ' ===> Hier ist alles ok, nun wird ausgewertet ob der API Aufruf erfolgreich war.
            Protokoll.WriteEntry("Ein Fehler ist beim Absenden des Befehls nicht aufgetreten. Die Antwort wird nun ausgewertet.", 10)
            ' The body is copied into SB1. SB1 is then used three ways: for the log line, as input
            ' for parsing, and for the code search in the final fallback message.
            hResponse.GetBodySb(SB1)
            Protokoll.WriteEntry("Rückgabewert: " & SB1.ToString, 10)

            ' Clearing the shared object throws away the request data. That is harmless only
            ' because the request was already sent and logged above. From here on ChilkatJSON
            ' holds the parsed answer.
            ChilkatJSON.Clear()
            Try
                ' Any exception while loading the body ends in the catch block. The block builds
                ' the same field-name classification from hResponse.BodyStr, and in the fallback
                ' case also adds the exception message and the JSON error text.
                ChilkatJSON.LoadSb(SB1)
            Catch ex As Exception
                S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch die Rückgabedaten: " & SB1.ToString & " nach dem Anlegen eines Firmenkontaktes in ein JSON Object zu übernehmen." & vbNewLine
                ' The field search here runs on hResponse.BodyStr, not on SB1, with the same test
                ' order as in the earlier branches.
                If hResponse.BodyStr.Contains("email") Then
                    S_Fehlermeldung = S_Fehlermeldung & "falsche Mailadresse: *" & YeastarKontakt.email & "*" & vbNewLine
                Else
                    If hResponse.BodyStr.Contains("businessnum2") Then
                        S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum2 Telefonnummer: " & YeastarKontakt.businessnum2 & vbNewLine
                    Else
                        If hResponse.BodyStr.Contains("businessnum") Then
                            S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum Telefonnummer: " & YeastarKontakt.businessnum & vbNewLine
                        Else
                            If hResponse.BodyStr.Contains("businessfax") Then
                                S_Fehlermeldung = S_Fehlermeldung & "falsche businessfax Telefonnummer: " & YeastarKontakt.businessfax & vbNewLine
                            Else
                                If hResponse.BodyStr.Contains("city") Then
                                    S_Fehlermeldung = S_Fehlermeldung & "falsche city: " & YeastarKontakt.city & vbNewLine
                                Else
                                    If hResponse.BodyStr.Contains("company") Then
                                        S_Fehlermeldung = S_Fehlermeldung & "falsche company: " & YeastarKontakt.company & vbNewLine
                                    Else
                                        If hResponse.BodyStr.Contains("country") Then
                                            S_Fehlermeldung = S_Fehlermeldung & "falsches country: " & YeastarKontakt.country & vbNewLine
                                        Else
                                            If hResponse.BodyStr.Contains("firstname") Then
                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Vorname: " & YeastarKontakt.firstname & vbNewLine
                                            Else
                                                If hResponse.BodyStr.Contains("homefax") Then
                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche homefax Nummer: " & YeastarKontakt.homefax & vbNewLine
                                                Else
                                                    If hResponse.BodyStr.Contains("homenum2") Then
                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche homenum2 Nummer: " & YeastarKontakt.homenum2 & vbNewLine
                                                    Else
                                                        If hResponse.BodyStr.Contains("homenum") Then
                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche homenum Nummer: " & YeastarKontakt.homenum & vbNewLine
                                                        Else
                                                            If hResponse.BodyStr.Contains("lastname") Then
                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Nachname: " & YeastarKontakt.lastname & vbNewLine
                                                            Else
                                                                If hResponse.BodyStr.Contains("mobile2") Then
                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche mobile2 Nummer: " & YeastarKontakt.mobile2 & vbNewLine
                                                                Else
                                                                    If hResponse.BodyStr.Contains("mobile") Then
                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche mobile Nummer: " & YeastarKontakt.mobile & vbNewLine
                                                                    Else
                                                                        If hResponse.BodyStr.Contains("othernum") Then
                                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche othernum Nummer: " & YeastarKontakt.othernum & vbNewLine
                                                                        Else
                                                                            If hResponse.BodyStr.Contains("state") Then
                                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher state: " & YeastarKontakt.state & vbNewLine
                                                                            Else
                                                                                If hResponse.BodyStr.Contains("street") Then
                                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche Strasse: " & YeastarKontakt.street & vbNewLine
                                                                                Else
                                                                                    If hResponse.BodyStr.Contains("zipcode") Then
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche PLZ: " & YeastarKontakt.zipcode & vbNewLine
                                                                                    Else
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                                                                                        ' The exception message is only added in the
                                                                                        ' fallback case. When a field name matched, the
                                                                                        ' message names that field alone.
                                                                                        S_Fehlermeldung = S_Fehlermeldung & ex.Message & vbNewLine
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                GoTo Fehler
            End Try

            ' ==> Test ob Erfolg
            If ChilkatJSON.StringOf("status") <> "Success" Then
                ' Unlike the other error texts, this one does not start with "!". The prefix only
                ' appears when no field name matches and the message is rebuilt below.
                S_Fehlermeldung = "Es gab einen Fehler: " & vbNewLine
                If hResponse.BodyStr.Contains("email") Then
                    S_Fehlermeldung = S_Fehlermeldung & "falsche Mailadresse: *" & YeastarKontakt.email & "*" & vbNewLine
                Else
                    If hResponse.BodyStr.Contains("businessnum2") Then
                        S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum2 Telefonnummer: " & YeastarKontakt.businessnum2 & vbNewLine
                    Else
                        If hResponse.BodyStr.Contains("businessnum") Then
                            S_Fehlermeldung = S_Fehlermeldung & "falsche businessnum Telefonnummer: " & YeastarKontakt.businessnum & vbNewLine
                        Else
                            If hResponse.BodyStr.Contains("businessfax") Then
                                S_Fehlermeldung = S_Fehlermeldung & "falsche businessfax Telefonnummer: " & YeastarKontakt.businessfax & vbNewLine
                            Else
                                If hResponse.BodyStr.Contains("city") Then
                                    S_Fehlermeldung = S_Fehlermeldung & "falsche city: " & YeastarKontakt.city & vbNewLine
                                Else
                                    If hResponse.BodyStr.Contains("company") Then
                                        S_Fehlermeldung = S_Fehlermeldung & "falsche company: " & YeastarKontakt.company & vbNewLine
                                    Else
                                        If hResponse.BodyStr.Contains("country") Then
                                            S_Fehlermeldung = S_Fehlermeldung & "falsches country: " & YeastarKontakt.country & vbNewLine
                                        Else
                                            If hResponse.BodyStr.Contains("firstname") Then
                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Vorname: " & YeastarKontakt.firstname & vbNewLine
                                            Else
                                                If hResponse.BodyStr.Contains("homefax") Then
                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche homefax Nummer: " & YeastarKontakt.homefax & vbNewLine
                                                Else
                                                    If hResponse.BodyStr.Contains("homenum2") Then
                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche homenum2 Nummer: " & YeastarKontakt.homenum2 & vbNewLine
                                                    Else
                                                        If hResponse.BodyStr.Contains("homenum") Then
                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche homenum Nummer: " & YeastarKontakt.homenum & vbNewLine
                                                        Else
                                                            If hResponse.BodyStr.Contains("lastname") Then
                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher Nachname: " & YeastarKontakt.lastname & vbNewLine
                                                            Else
                                                                If hResponse.BodyStr.Contains("mobile2") Then
                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche mobile2 Nummer: " & YeastarKontakt.mobile2 & vbNewLine
                                                                Else
                                                                    If hResponse.BodyStr.Contains("mobile") Then
                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche mobile Nummer: " & YeastarKontakt.mobile & vbNewLine
                                                                    Else
                                                                        If hResponse.BodyStr.Contains("othernum") Then
                                                                            S_Fehlermeldung = S_Fehlermeldung & "falsche othernum Nummer: " & YeastarKontakt.othernum & vbNewLine
                                                                        Else
                                                                            If hResponse.BodyStr.Contains("state") Then
                                                                                S_Fehlermeldung = S_Fehlermeldung & "falscher state: " & YeastarKontakt.state & vbNewLine
                                                                            Else
                                                                                If hResponse.BodyStr.Contains("street") Then
                                                                                    S_Fehlermeldung = S_Fehlermeldung & "falsche Strasse: " & YeastarKontakt.street & vbNewLine
                                                                                Else
                                                                                    If hResponse.BodyStr.Contains("zipcode") Then
                                                                                        S_Fehlermeldung = S_Fehlermeldung & "falsche PLZ: " & YeastarKontakt.zipcode & vbNewLine
                                                                                    Else
                                                                                        ' This assignment replaces the text started above
                                                                                        ' rather than appending to it. The fallback message
                                                                                        ' therefore begins with "!" and contains the raw
                                                                                        ' response body.
                                                                                        S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch einen Firmenkontakt in der Telefonanlage anzulegen: " & SB1.ToString & vbNewLine
                                                                                        ' Both substrings must occur for the extra mail
                                                                                        ' line. Example: a body with 10140 but no "email"
                                                                                        ' adds nothing here, while one with both adds the
                                                                                        ' invalid-address line with the value that was sent.
                                                                                        If SB1.ToString.Contains("10140") And SB1.ToString.Contains("email") Then
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Die Mailadresse ist ungültig: " & YeastarKontakt.email & vbNewLine
                                                                                        End If
                                                                                        ' A body containing 10142 gets a short message about
                                                                                        ' the maximum number of contacts and no technical
                                                                                        ' details. Any other body gets the address, header,
                                                                                        ' body and both error texts.
                                                                                        If SB1.ToString.Contains("10142") = True Then
                                                                                            S_Fehlermeldung = S_Fehlermeldung & vbNewLine & vbNewLine & "Die maximale Anzahl an Firmenkontakten ist erreicht!" & vbNewLine & vbNewLine
                                                                                        Else
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                                                                                            S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                                                                                            S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' A status other than "Success" counts as failure even when HTTP returned 200 and
                ' the body parsed cleanly.
                GoTo Fehler
            End If
        End SyncLock

        ' ===> Ergebnis zurückgeben
        Return ""

' All error paths of the add function end here, and each one has set S_Fehlermeldung before
' jumping.
Fehler:
        ' ===> Fehlermeldungen ausgeben
        If YeastarToken <> "" Then
            Protokoll.WriteErrorEntry(S_Fehlermeldung.Replace(YeastarToken, "***"))
        Else
            Protokoll.WriteErrorEntry(S_Fehlermeldung)
        End If
        ' The caller receives the same message that was logged, apart from the token masking, and
        ' any text other than "" means failure.
        Return S_Fehlermeldung
    End Function
    ''' <summary>
    ''' Fragt die Kontakte aus der Telefonanlage ab. Bei der Abfrage aller Kontakte wird die Tabelle Y_KONTAKTE
    ''' geleert und mit den Kontakten aus der Telefonanlage neu gefüllt.
    ''' </summary>
    ''' <param name="ID">
    ''' 22 würde die Daten des Kontaktes mit der ID=22 aus der Telefonanlage auslesen
    ''' nichts oder leer würde die Daten aller Kontakte aus der Telefonanlage auslesen.
    ''' </param>
    ''' <returns>
    ''' "" Wenn alles ok ist, sonst die Fehlermeldung
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function YeastarAPI_Contact_Query(Optional ByVal ID As String = "") As String

        ' Remains unassigned on the success path. The function then returns a literal "" instead
        ' of this variable.
        Dim S_Fehlermeldung As String '  Rückgabe des Funktion, enthält im Fehlerfall den Fehlertext          
        Dim SB1 As New Chilkat.StringBuilder ' Stringbuilder zum empfang der HTTP Response
        Dim hResponse As Chilkat.HttpResponse ' HTTP Response zum Empfang der Antwort vom Web
        Dim TokenFehler As String ' Fehlertext der Tokenabfrage (leer, wenn das Token vorliegt)
        Dim Adresse As String ' Senderadresse (URL)
        ' A single Hashtable is reused for every contact. It is emptied at the start of each pass
        ' because Hashtable.Add throws on a key that is already present.
        Dim HTKontakt As New Hashtable
        ' Index into the companycontacts array. It starts at 0 because Visual Basic sets an
        ' Integer local to 0, and the loop below relies on that.
        Dim I As Integer
        Dim I_Anzahl_Kontakte As Integer


        ' ===> Yeastaradresse aus dem Hashe ziehen
        Dim Yeastaradresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString
        Dim YeastarPort As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString

        ' ===> PCX Login ausführen um das Token zu erhalten
        TokenFehler = YeastarAPI_GetToken()
        If TokenFehler <> "" Then
            S_Fehlermeldung = "YeastarAPI_Contact_Query: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
            GoTo Fehler
        End If

        SyncLock ChilkatSperre
            ' ===> Das JSON-Objekt mit der Kontakt-ID für die Anfrage absetzen.
            ChilkatJSON.Clear()
            ' Empty input and any casing of "all" are changed to exactly "all". Example: "ALL"
            ' becomes "all", so the later test that decides whether the table is rebuilt also
            ' matches. Any other text is sent unchanged as the id.
            If ID = "" Or ID.ToLower = "all" Then
                ID = "all"
                ChilkatJSON.UpdateString("id", "all")
            Else
                ChilkatJSON.UpdateString("id", ID)
            End If

            ' ===> Dann das JSON Objekt für den Post Befehl übergeben
            ' Same address shape as for adding. The token stays in the query string and is masked only
            ' in the log.
            Adresse = Yeastaradresse & ":" & YeastarPort & "/api/v2.0.0/companycontacts/query?token=" & YeastarToken
            ' Same request pattern as adding a contact. The body only carries the id key.
            hResponse = ChilKatHTTP.PostJson3(Adresse, "application/json;charset=utf-8", ChilkatJSON)

            ' ===> Test ob beim Versand an die Gegenstelle was nicht passt.
            If ChilKatHTTP.LastMethodSuccess = False Then
                ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch die Kontakte aus der Yeastar auszulesen " & vbNewLine
                ' The address includes the token. It is replaced by "***" only in the logged copy
                ' at Fehler.
                S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                ' The response object may be Nothing after a failed transfer, so header and body
                ' are only added when it exists.
                If IsNothing(hResponse) = False Then
                    S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                End If
                S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText

                GoTo Fehler
            End If

            ' ==> Statust prüfen
            If hResponse.StatusCode <> 200 Then
                ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch die Kontakte aus der Yeastar auszulesen. Der Statuscode ist nicht 200 sondern:" & hResponse.StatusCode.ToString & vbNewLine
                ' Unlike the add function, the query and delete functions do not search the body
                ' for field names. They always add the full technical details.
                S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                If IsNothing(hResponse) = False Then
                    S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                End If
                S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText

                GoTo Fehler
            End If

            ' ===> Hier ist alles ok, nun wird ausgewertet ob der API Aufruf erfolgreich war.
            hResponse.GetBodySb(SB1)
            ' The shared object is cleared so the parsed answer does not mix with the request's id
            ' key.
            ChilkatJSON.Clear()
            Try
                ' An exception during loading ends the query before the table is touched. A parse
                ' failure therefore never empties Y_KONTAKTE.
                ChilkatJSON.LoadSb(SB1)
            Catch ex As Exception
                S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch die Rückgabedaten: " & SB1.ToString & " bei mAuslesen der Kontakte in ein JSON Object zu übernehmen." & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                S_Fehlermeldung = S_Fehlermeldung & ex.Message & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' ==> Test ob Erfolg
            If ChilkatJSON.StringOf("status") <> "Success" Then
                ' The body must report "Success" before any table change. A failed query returns
                ' here and never reaches the delete and insert calls below.
                S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch die Kontakt aus der Telefonanlage auszulesen: " & SB1.ToString & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End If

            ' The number of entries in the companycontacts array of the answer sets the bound for
            ' the insert loop.
            I_Anzahl_Kontakte = ChilkatJSON.SizeOfArray("companycontacts")

            ' ===> Wenn alle Kontakte abgefragt worden sind, dann vorhandene Kontakte löschen.
            If ID.ToLower = "all" Then
                ' ===> Liste der vorhandenen Kontakte löschen.
                FBDeleteTableContent("Y_KONTAKTE", Nothing)

                ' ===> Generator Reset
                FBGeneratorReset("Y_KONTAKTE")
                ' Runs for indices 0 up to one less than the count. Example: a count of 3 reads
                ' entries 0, 1 and 2. A count of 0 or less inserts nothing, so the table stays
                ' empty after the clearing above.
                While I < I_Anzahl_Kontakte
                    ' Removes the previous contact's keys so the Add calls below do not hit
                    ' duplicates.
                    HTKontakt.Clear()
                    ChilkatJSON.I = I
                    ' The contact's id from the answer is stored under the key YID. All other keys
                    ' copy the answer's field names unchanged.
                    HTKontakt.Add("YID", ChilkatJSON.StringOf("companycontacts[i].id"))
                    HTKontakt.Add("firstname", ChilkatJSON.StringOf("companycontacts[i].firstname"))
                    HTKontakt.Add("lastname", ChilkatJSON.StringOf("companycontacts[i].lastname"))
                    HTKontakt.Add("email", ChilkatJSON.StringOf("companycontacts[i].email"))
                    HTKontakt.Add("company", ChilkatJSON.StringOf("companycontacts[i].company"))
                    HTKontakt.Add("businessnum", ChilkatJSON.StringOf("companycontacts[i].businessnum"))
                    HTKontakt.Add("businessnum2", ChilkatJSON.StringOf("companycontacts[i].businessnum2"))
                    HTKontakt.Add("businessfax", ChilkatJSON.StringOf("companycontacts[i].businessfax"))
                    HTKontakt.Add("mobile", ChilkatJSON.StringOf("companycontacts[i].mobile"))
                    HTKontakt.Add("mobile2", ChilkatJSON.StringOf("companycontacts[i].mobile2"))
                    HTKontakt.Add("homenum", ChilkatJSON.StringOf("companycontacts[i].homenum"))
                    HTKontakt.Add("homenum2", ChilkatJSON.StringOf("companycontacts[i].homenum2"))
                    HTKontakt.Add("homefax", ChilkatJSON.StringOf("companycontacts[i].homefax"))
                    HTKontakt.Add("othernum", ChilkatJSON.StringOf("companycontacts[i].othernum"))
                    HTKontakt.Add("zipcode", ChilkatJSON.StringOf("companycontacts[i].zipcode"))
                    HTKontakt.Add("street", ChilkatJSON.StringOf("companycontacts[i].street"))
                    HTKontakt.Add("city", ChilkatJSON.StringOf("companycontacts[i].city"))
                    HTKontakt.Add("state", ChilkatJSON.StringOf("companycontacts[i].state"))
                    HTKontakt.Add("country", ChilkatJSON.StringOf("companycontacts[i].country"))
                    FBSQL_UpdateOrInsert_Hash(FBSQLUorI_ENUM.INSERT, "Y_KONTAKTE", HTKontakt, "")
                    I += 1
                End While

            End If
        End SyncLock

        ' For a single id the answer is only parsed and checked for Success. Nothing from it is
        ' stored, and the function still returns "".
        Return ""

' Same error exit as in the add function. The token is masked in the log only, and the guard keeps
' Replace from getting an empty search string.
Fehler:
        ' ===> Fehlermeldungen ausgeben
        If YeastarToken <> "" Then
            Protokoll.WriteErrorEntry(S_Fehlermeldung.Replace(YeastarToken, "***"))
        Else
            Protokoll.WriteErrorEntry(S_Fehlermeldung)
        End If
        Return S_Fehlermeldung
    End Function
    ''' <summary>
    ''' Löscht die Kontakte aus der Telefonanlage
    ''' </summary>
    ''' <param name="ID">
    ''' 22 würde den Kontakt mit der ID=22 aus der Telefonanlage löschen
    ''' nichts oder leer würde alle Kontakte aus der Telefonanlage löschen.
    ''' </param>
    ''' <returns>
    ''' "" Wenn alles ok ist, sonst die Fehlermeldung
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function YeastarAPI_Contact_Delete(Optional ByVal ID As String = "") As String

        Dim S_Fehlermeldung As String '  Rückgabe des Funktion, enthält im Fehlerfall den Fehlertext          
        Dim SB1 As New Chilkat.StringBuilder ' Stringbuilder zum empfang der HTTP Response
        Dim hResponse As Chilkat.HttpResponse ' HTTP Response zum Empfang der Antwort vom Web
        Dim TokenFehler As String ' Fehlertext der Tokenabfrage (leer, wenn das Token vorliegt)
        Dim Adresse As String ' Senderadresse (URL)
        ' Counts completed passes of the loop below. It is checked only after a pass has finished
        ' without error.
        Dim I_Versuchszaehler As Integer = 0

        ' ===> Yeastaradresse aus dem Hashe ziehen
        Dim Yeastaradresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString
        Dim YeastarPort As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString
        ' Each pass fetches a token, posts the same delete request and checks the answer. Any
        ' failure leaves the loop through GoTo Fehler. Only after the fourth clean pass does the
        ' loop end with success.
        While True
            ' ===> PCX Login ausführen um das Token zu erhalten
            TokenFehler = YeastarAPI_GetToken()
            ' The token is requested again on every pass, before the lock is taken, so each pass's
            ' URL uses the current YeastarToken.
            If TokenFehler <> "" Then
                S_Fehlermeldung = "YeastarAPI_Contact_Query: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
                GoTo Fehler
            End If

            SyncLock ChilkatSperre
                ' ===> Das JSON-Objekt mit der Kontakt-ID für die Anfrage absetzen.
                ChilkatJSON.Clear()
                ' The same normalisation as in the query. After the first pass ID already equals
                ' "all", so later passes send the same id.
                If ID = "" Or ID.ToLower = "all" Then
                    ID = "all"
                    ChilkatJSON.UpdateString("id", "all")
                Else
                    ChilkatJSON.UpdateString("id", ID)
                End If

                ' ===> Dann das JSON Objekt für den Post Befehl übergeben
                ' Same address shape. The token read here is the one fetched at the start of this
                ' pass.
                Adresse = Yeastaradresse & ":" & YeastarPort & "/api/v2.0.0/companycontacts/delete?token=" & YeastarToken
                ' The delete request body holds only the id key, as in the query.
                hResponse = ChilKatHTTP.PostJson3(Adresse, "application/json;charset=utf-8", ChilkatJSON)

                ' ===> Test ob beim Versand an die Gegenstelle was nicht passt.
                If ChilKatHTTP.LastMethodSuccess = False Then
                    ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                    If ID = "all" Then
                        ' For "all" the message has no id. Otherwise it names the id that was
                        ' sent, so the caller can tell which deletion failed.
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch alle Kontakte in der Yeastar zu löschen." & vbNewLine
                    Else
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch den Kontakt mit der ID: " & ID & " aus der Yeastar zu löschen." & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                    ' The response object can be Nothing after a failed transfer, so header and
                    ' body are only read when it exists.
                    If IsNothing(hResponse) = False Then
                        S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                        S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText

                    GoTo Fehler
                End If

                ' ==> Statust prüfen
                If hResponse.StatusCode <> 200 Then
                    ' Bei einem Fehler wird immer der Statuscode 400 verwendet ansonsten ist rückstatus 200 und alles ok!
                    If ID = "all" Then
                        ' The status code text is added in both variants so the log shows what the
                        ' device answered.
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch alle Kontakte in der Yeastar zu löschen. Der Statuscode ist nicht 200 sondern:" & hResponse.StatusCode.ToString & vbNewLine
                    Else
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch den Kontakt mit der ID: " & ID & " aus der Yeastar zu löschen. Der Statuscode ist nicht 200 sondern:" & hResponse.StatusCode.ToString & vbNewLine & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                    If IsNothing(hResponse) = False Then
                        S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                        S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText

                    GoTo Fehler
                End If

                ' ===> Hier ist alles ok, nun wird ausgewertet ob der API Aufruf erfolgreich war.
                hResponse.GetBodySb(SB1)
                ' Clearing drops the request's id key before the answer is loaded into the same
                ' shared object.
                ChilkatJSON.Clear()
                Try
                    ' A load failure ends the whole call, including the remaining passes, with the
                    ' body, header and both error texts in the message.
                    ChilkatJSON.LoadSb(SB1)
                Catch ex As Exception
                    ' For "all" the message names the parsing step. For a single id the same
                    ' status-code wording as above is used.
                    If ID = "all" Then
                        S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch die Rückgabedaten: " & SB1.ToString & " beim Löschen aller der Kontakte in ein JSON Object zu übernehmen." & vbNewLine
                    Else
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch den Kontakt mit der ID: " & ID & " aus der Yeastar zu löschen. Der Statuscode ist nicht 200 sondern:" & hResponse.StatusCode.ToString & vbNewLine & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                    S_Fehlermeldung = S_Fehlermeldung & ex.Message & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                    GoTo Fehler
                End Try

                ' ==> Test ob Erfolg
                ' Wenn der Kontakt nicht existiert dann gilt das als ok!
                If ChilkatJSON.StringOf("status") <> "Success" AndAlso SB1.ToString.Contains("10141") = False Then
                    If ID = "all" Then
                        S_Fehlermeldung = "!" & "Es gab einen Fehler beim Versuch die Kontaktdaten aus der Yeastar zu löschen.: " & SB1.ToString & vbNewLine
                    Else
                        S_Fehlermeldung = "!" & "Ein Fehler ist aufgetreten beim Versuch den Kontakt mit der ID: " & ID & " aus der Yeastar zu löschen. JSON ist nicht success=true ! " & SB1.ToString & vbNewLine
                    End If
                    S_Fehlermeldung = S_Fehlermeldung & "Adresse: " & Adresse & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Responseheader: " & hResponse.Header & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "Response: " & hResponse.BodyStr & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & "PostHTTP Fehler: " & vbNewLine
                    S_Fehlermeldung = S_Fehlermeldung & ChilKatHTTP.LastErrorText
                    S_Fehlermeldung = S_Fehlermeldung & "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                    GoTo Fehler
                End If
            End SyncLock
            ' The test comes after the increase of the previous pass. Counter values 0, 1 and 2
            ' lead to another pass, and after the pass with value 3 the loop ends, so four
            ' requests are sent in total.
            If I_Versuchszaehler >= 3 Then
                Exit While
            End If
            ' Only reached after a pass with no error and before the next token request.
            I_Versuchszaehler = I_Versuchszaehler + 1
        End While

        ' ==> Erfolg

        Return ""

' Same error exit as the other two functions. The logged copy has the token replaced by "***",
' while the returned text stays unchanged.
Fehler:
        ' ===> Fehlermeldungen ausgeben
        If YeastarToken <> "" Then
            Protokoll.WriteErrorEntry(S_Fehlermeldung.Replace(YeastarToken, "***"))
        Else
            Protokoll.WriteErrorEntry(S_Fehlermeldung)
        End If
        ' A failure in any pass returns here immediately, and the remaining passes are not run.
        Return S_Fehlermeldung
    End Function

End Module
