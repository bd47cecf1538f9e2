' Talks to a Yeastar phone system over its HTTP API: it logs in for a token, reads device
' information, queries calls, downloads the call record file, and cleans phone numbers into the
' form the system accepts. YeastarAPI_GetToken comes first in every request function; it reuses
' the cached token for 28 minutes, and otherwise it pings the host and posts a login, storing the
' token and its time in module fields. Each request function then posts a JSON body with the token
' in the query string. It checks transport success, then HTTP 200, then the reply's "status"
' field, in that order, and jumps to its Fehler label at the first failure. Results leave through
' module state: device data in YeastarPBXInfo, the last parsed reply in ChilkatJSON, and the call
' record file at the caller's path.
Imports Chilkat

''' <summary>
''' All functions here share the token, the ChilkatJSON object and the ChilKatHTTP client; each
''' call holds ChilkatSperre from building its request until it has read the answer. Each public
''' function returns an empty string on success. On failure it returns an error text, which
''' is also written to Protokoll.
''' </summary>
Module MdlYeastarAPI
    ''' <summary>
    ''' Holds the token from the last successful login, or an empty string after a failed or pending
    ''' login. Every request function appends it to its URL as the token parameter, so it must be
    ''' current before any request is built.
    ''' </summary>
    Public YeastarToken As String
    ''' <summary>
    ''' The start value lies far in the past, so the 28-minute reuse window in YeastarAPI_GetToken
    ''' has always expired until a login succeeds. A failed login sets it back to this value.
    ''' </summary>
    Public YeastarTokenErhaltenZeit As Date = "01.01.1900"
    ''' <summary>
    ''' Only YeastarAPI_PBXInformation_Query writes this. Callers read it after that function
    ''' returns an empty string. Failures before the parsing step leave the values from the previous
    ''' successful query in place.
    ''' </summary>
    Public YeastarPBXInfo As YeastarPBXInfoStructure
    ''' <summary>
    ''' Code-to-text table, filled lazily by YeastarAPI_GetToken the first time it finds the table
    ''' empty.
    ''' </summary>
    Public YeastarErrorCodesHash As New Hashtable

    ''' <summary>
    ''' Mirrors the "deviceinfo" object of the device query reply, one field per JSON key. The field
    ''' for "devicename" is spelled devicname here.
    ''' </summary>
    Public Structure YeastarPBXInfoStructure
        Public devicname As String
        Public sn As String
        Public hardwarever As String
        ''' <summary>
        ''' Read with IntOf, unlike the other fields, so the reply must carry this as a number.
        ''' </summary>
        Public firmwarever As Integer
        Public systemtime As String
        Public uptime As String
        ''' <summary>
        ''' Kept as the raw single string from the reply; nothing here splits it per extension.
        ''' </summary>
        Public extensionstatus As String
    End Structure

    ''' <summary>
    ''' Rebuilds the table from scratch. Clear runs first because Hashtable.Add throws on a key that
    ''' is already present, so a second call would otherwise fail at the first entry. Each key below
    ''' must stay unique for the same reason.
    ''' </summary>
    Sub YeastarGetErrorCodeHashtable()


        YeastarErrorCodesHash.Clear()

        ' Keys are strings, so a lookup must use the code as text: "10002" finds this entry, but
        ' the integer 10002 does not, because Hashtable compares keys by type and value.
        YeastarErrorCodesHash.Add("10002", "Unsupported XML data packet format.")
        YeastarErrorCodesHash.Add("10003", "Unsupported API request.")
        YeastarErrorCodesHash.Add("10004", "The required parameter Is blank.")
        YeastarErrorCodesHash.Add("10005", "The callid does Not exist.")
        YeastarErrorCodesHash.Add("10006", "The extension does Not exist.")
        YeastarErrorCodesHash.Add("10007", "The call does Not exist.")
        YeastarErrorCodesHash.Add("10008", "The extension isn't idle.")
        YeastarErrorCodesHash.Add("10009", "The extension does Not allow to be monitored.")
        YeastarErrorCodesHash.Add("10010", "The monitor mode does Not match.")
        YeastarErrorCodesHash.Add("10011", "The called number does Not exist.")
        YeastarErrorCodesHash.Add("10012", "The IVR does Not exist.")
        YeastarErrorCodesHash.Add("10013", "The queue does Not exist.")
        YeastarErrorCodesHash.Add("10014", "The ring group does Not exist.")
        YeastarErrorCodesHash.Add("10015", "The call Is Not connected.")
        YeastarErrorCodesHash.Add("10016", "Call acceptance/rejection times out.")
        YeastarErrorCodesHash.Add("10017", "The extension configuration failed.")
        YeastarErrorCodesHash.Add("10018", "The IVR configuration failed.")
        YeastarErrorCodesHash.Add("10019", "The queue configuration failed.")
        YeastarErrorCodesHash.Add("10020", "Failed to add Or modify an alarm.")
        YeastarErrorCodesHash.Add("10021", "The alarm does Not exist.")
        YeastarErrorCodesHash.Add("10022", "The alarm already exists.")
        YeastarErrorCodesHash.Add("10023", "The audio file does Not exist.")
        YeastarErrorCodesHash.Add("10024", "The extension does Not have outbound call permission.")
        YeastarErrorCodesHash.Add("10025", "High frequency of applying New configurations.")
        YeastarErrorCodesHash.Add("10028", "The number cannot be blank.")
        YeastarErrorCodesHash.Add("10031", "The callee number doesn't meet the requirement.")
        YeastarErrorCodesHash.Add("10032", "Wrong password.")
        YeastarErrorCodesHash.Add("10033", "Fail to save the outbound route settings for extension.")
        YeastarErrorCodesHash.Add("10034", "Failed to add a paging group.")
        YeastarErrorCodesHash.Add("10035", "Add failed: Duplicate paging group.")
        YeastarErrorCodesHash.Add("10036", "Paging group does Not exist.")
        YeastarErrorCodesHash.Add("10037", "The paging group configuration failed.")
        YeastarErrorCodesHash.Add("10038", "The paging group was deleted.")
        YeastarErrorCodesHash.Add("10039", "Wrong paging group parameters.")
        YeastarErrorCodesHash.Add("10040", "Added failed: Reach the upper limit Of paging group.")
        YeastarErrorCodesHash.Add("10041", "Add failed: Reach the upper limit Of extension members In a paging group.")
        YeastarErrorCodesHash.Add("10042", "Wrong trunk name.")
        YeastarErrorCodesHash.Add("10043", "Duplicate trunk names.")
        YeastarErrorCodesHash.Add("10044", "Wrong trunk type.")
        YeastarErrorCodesHash.Add("10045", "Wrong hostname/IP.")
        YeastarErrorCodesHash.Add("10046", "Wrong port.")
        YeastarErrorCodesHash.Add("10047", "Wrong domain.")
        YeastarErrorCodesHash.Add("10048", "Wrong username.")
        YeastarErrorCodesHash.Add("10049", "Duplicate username.")
        YeastarErrorCodesHash.Add("10050", "Wrong authentication name.")
        YeastarErrorCodesHash.Add("10051", "Wrong From User.")
        YeastarErrorCodesHash.Add("10052", "Wrong authentication password.")
        YeastarErrorCodesHash.Add("10053", "Extension in the DOD setting does Not exist.")
        YeastarErrorCodesHash.Add("10054", "Extension group in the DOD setting does Not exist.")
        YeastarErrorCodesHash.Add("10055", "Wrong DOD number.")
        YeastarErrorCodesHash.Add("10056", "Wrong length of DOD number.")
        YeastarErrorCodesHash.Add("10057", "Wrong DOD name.")
        YeastarErrorCodesHash.Add("10058", "Wrong length of DOD name.")
        YeastarErrorCodesHash.Add("10059", "Wrong DOD format.")
        YeastarErrorCodesHash.Add("10060", "Add failed: Reach the upper limit Of trunks.")
        YeastarErrorCodesHash.Add("10061", "Failed to delete the trunk.")
        YeastarErrorCodesHash.Add("10062", "The trunk does Not exist.")
        YeastarErrorCodesHash.Add("10063", "Wrong inbound route name.")
        YeastarErrorCodesHash.Add("10064", "Duplicate inbound route.")
        YeastarErrorCodesHash.Add("10065", "Failed to save the DID settings for the inbound route.")
        YeastarErrorCodesHash.Add("10066", "Failed to save the settings of Caller ID pattern for the inbound route.")
        YeastarErrorCodesHash.Add("10067", "The trunk used by the inbound route does Not exist.")
        YeastarErrorCodesHash.Add("10068", "Wrong destination type of the inbound route.")
        YeastarErrorCodesHash.Add("10069", "Wrong destination of the inbound route.")
        YeastarErrorCodesHash.Add("10070", "Add failed: Reach the upper limit Of inbound route.")
        YeastarErrorCodesHash.Add("10071", "Failed to delete the inbound route.")
        YeastarErrorCodesHash.Add("10072", "The inbound route does Not exist.")
        YeastarErrorCodesHash.Add("10073", "Wrong outbound route name.")
        YeastarErrorCodesHash.Add("10074", "Duplicate outbound routes.")
        YeastarErrorCodesHash.Add("10075", "Wrong prefix of the inbound route.")
        YeastarErrorCodesHash.Add("10076", "Wrong strip of the inbound route.")
        YeastarErrorCodesHash.Add("10077", "Wrong prepend of the inbound route.")
        YeastarErrorCodesHash.Add("10078", "The trunk which Is available to the outbound route does Not exist.")
        YeastarErrorCodesHash.Add("10079", "The extension which Is available to use the outbound route does Not exist.")
        YeastarErrorCodesHash.Add("10080", "The extension group which Is available to use the outbound route does Not exist.")
        YeastarErrorCodesHash.Add("10081", "Add failed: Reach the upper limit Of outbound route.")
        YeastarErrorCodesHash.Add("10082", "Failed to delete outbound route.")
        YeastarErrorCodesHash.Add("10083", "The outbound route does Not exist.")
        YeastarErrorCodesHash.Add("10088", "Wrong DID number of the trunk.")
        YeastarErrorCodesHash.Add("10089", "Wrong length of DID number for the trunk.")
        YeastarErrorCodesHash.Add("10090", "Wrong DID name of the trunk.")
        YeastarErrorCodesHash.Add("10091", "Wrong length of DID name for the trunk.")
        YeastarErrorCodesHash.Add("10092", "Add failed: Reach the upper limit Of DID number For the trunk.")
        YeastarErrorCodesHash.Add("10100", "Monitor type does Not exist.")
        YeastarErrorCodesHash.Add("10101", "Request parameter Is out of the features of the API interface. Check caller And callee.")
        YeastarErrorCodesHash.Add("10102", "Conference configurations failed. Check the error data.")
        YeastarErrorCodesHash.Add("10103", "The channelid does Not exist.")
        YeastarErrorCodesHash.Add("10104", "Prompt volume does Not fall within 0-20.")
        YeastarErrorCodesHash.Add("10105", "Operation type for attended transfer does Not exist.")
        YeastarErrorCodesHash.Add("10106", "There Is no conference in session")
        YeastarErrorCodesHash.Add("10107", "The attended transfer cannot be perform before consulting.")
        YeastarErrorCodesHash.Add("10110", "The conference number does Not exist.")
        YeastarErrorCodesHash.Add("10112", "There's no members in the conference.")
        YeastarErrorCodesHash.Add("10113", "The conference number already exists.")
        YeastarErrorCodesHash.Add("10115", "The value must be numbers And letters.")
        YeastarErrorCodesHash.Add("10116", "An error occurred while connecting to the AMI.")
        YeastarErrorCodesHash.Add("10117", "The temporary conference number cannot be in the fixed conference.")
        YeastarErrorCodesHash.Add("10118", "Value of prompt volume can only be numeric.")
        YeastarErrorCodesHash.Add("10119", "Administrator member does Not exist.")
        YeastarErrorCodesHash.Add("10120", "The number conference participant reaches the upper limit.")
        YeastarErrorCodesHash.Add("10121", "The conference name can only be numbers And letters.")
        YeastarErrorCodesHash.Add("10122", "Failed to call the administrator when the conference was created.")
        YeastarErrorCodesHash.Add("10123", "The conference ID does Not exist.")
        YeastarErrorCodesHash.Add("10124", "The number of conference reaches the limit.")

        YeastarErrorCodesHash.Add("10125", "Mute conference member failed.")
        YeastarErrorCodesHash.Add("10126", "Unmute conference member failed.")
        YeastarErrorCodesHash.Add("10127", "Kick conference member failed.")

        YeastarErrorCodesHash.Add("10128", "The conference id can only be numbers And letters.")
        YeastarErrorCodesHash.Add("10129", "No permission to invite members.")
        YeastarErrorCodesHash.Add("10130", "Attended transfer Is only available to internal extensions.")
        YeastarErrorCodesHash.Add("10131", "The number Is out of range.")
        YeastarErrorCodesHash.Add("10132", "The Linkus application Is Not installed on system.")
        YeastarErrorCodesHash.Add("10133", "The value of enablelinkus Is invalid.")
        YeastarErrorCodesHash.Add("10134", "The extension's email is not configured.")
        YeastarErrorCodesHash.Add("10135", "The Linkus client Is Not enabled for the extension.")
        YeastarErrorCodesHash.Add("10136", "The email server Is Not configured on system.")
        YeastarErrorCodesHash.Add("10137", "The number of Linkus Clients exceeds the limit.")
        YeastarErrorCodesHash.Add("10138", "The contact id does Not exist.")
        YeastarErrorCodesHash.Add("10139", "Contacts feature Is Not supported on the server.")
        YeastarErrorCodesHash.Add("10140", "The entered value does Not meet the requirement.")
        YeastarErrorCodesHash.Add("10141", "No company contacts Is found.")
        YeastarErrorCodesHash.Add("10142", "The number of company contacts reaches the limit.")

        ' Codes in the 20000 range cover transport, login and token problems rather than telephony
        ' objects. The 20003 text matches the check made in YeastarAPI_GetToken's status branch.
        YeastarErrorCodesHash.Add("20000", "Only support json format.")
        YeastarErrorCodesHash.Add("20001", "Only support POST request.")
        YeastarErrorCodesHash.Add("20002", "User login failure (user locked out).")
        YeastarErrorCodesHash.Add("20003", "User login failure (invalid username Or password).")
        YeastarErrorCodesHash.Add("20004", "No such Token.")
        YeastarErrorCodesHash.Add("20005", "Token Is blank.")
        YeastarErrorCodesHash.Add("20006", "Token times out.")
        YeastarErrorCodesHash.Add("20007", "Blank data.")
        YeastarErrorCodesHash.Add("20008", "Wrong port.")
        YeastarErrorCodesHash.Add("20009", "Blank request.")
        YeastarErrorCodesHash.Add("20010", "Failed to send request to apisrv for processing.")
        YeastarErrorCodesHash.Add("20011", "HeartBeat Configuration request failure.")
        YeastarErrorCodesHash.Add("20012", "The random string of recording file Is invalid.")
        YeastarErrorCodesHash.Add("20013", "Wrong captcha.")
        YeastarErrorCodesHash.Add("20014", "The recording file does Not exist.")
        YeastarErrorCodesHash.Add("20015", "The setting of allowedip Is wrong.")
        YeastarErrorCodesHash.Add("20016", "The voicemail status Is wrong.")
        YeastarErrorCodesHash.Add("20017", "The random string of voicemail file Is invalid.")
        YeastarErrorCodesHash.Add("20018", "The voicemail file does Not exist.")
        YeastarErrorCodesHash.Add("20019", "The CDR time format Is wrong.")
        YeastarErrorCodesHash.Add("20020", "The random string of CDR file Is invalid.")
        YeastarErrorCodesHash.Add("20021", "The CDR file does Not exist.")
        YeastarErrorCodesHash.Add("20022", "The YMP IP Is invalid.")

        ' The 30000 range holds the last group of codes, about the API service itself.
        YeastarErrorCodesHash.Add("30001", "API codes error.")
        YeastarErrorCodesHash.Add("30002", "Request to process AMI's return data timed out")
        YeastarErrorCodesHash.Add("30003", "The apisrv does Not start up.")

    End Sub


    ''' <summary>
    ''' Fragt die interne Verwaltungsdatenbank ab um den aktuellen
    ''' Token für den Zugriff auf Yeastar Web API zu bekommen.
    ''' Wenn ein anderer Token als ein Leerstring zurückgegeben wird, konnte
    ''' ein  Verbindungsaufbau zu der Anlage funktionieren.
    ''' 
    ''' (Bei einem anderen Rückgabewert als leer oder ein Token konnte die Datenbankabfrage nicht
    ''' durchgeführt werden.)
    ''' </summary>
    ''' <returns></returns>
    Public Function YeastarAPI_GetToken() As String

        ' Receives the "token" value from the reply. It is copied into YeastarToken only after
        ' every check has passed.
        Dim strTokenRAW As String
        Dim Fehler_YeastarAPI_GetToken As String

        ' Lazy fill: the first token request of the program run builds the code table. Later calls
        ' see a non-zero count and skip it.
        If YeastarErrorCodesHash.Count() = 0 Then
            YeastarGetErrorCodeHashtable()
        End If

        ' Cache check. With a token fetched at 10:00, a call at 10:27 gives 10:28 > 10:27, so it
        ' returns at once without ping or request. A call at 10:28:00 or later is no longer
        ' strictly earlier than 10:28, so the code falls through to a new login. An empty token
        ' always forces a login.
        If YeastarToken <> "" And DateAdd(DateInterval.Minute, 28, YeastarTokenErhaltenZeit) > Now() Then
            Return ""
            Exit Function
        End If

        ' Both fields are reset before the login is attempted. Any failure below therefore leaves
        ' no stale token behind, and the next call tries to log in again.
        YeastarToken = ""
        YeastarTokenErhaltenZeit = "01.01.1900"

        Dim RueckgabewertJSONAbfragen As New Chilkat.StringBuilder


        ' Connection settings come from the program parameter store. The address is joined
        ' directly with ":" and the port, so it must carry the scheme and no trailing slash or
        ' path.
        Dim Yeastar_HTTP_Adresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString '
        Dim Yeastar_HTTP_Port As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString '
        Dim Yeastar_HTTP_User As String = FBHashGetProgrammParameter("APIUsername", FBProgramParameterType.STRING).ToString '
        Dim Yeastar_HTTP_Pass As String = FBHashGetProgrammParameter("APIPassword", FBProgramParameterType.PASSWORD).ToString '
        ' Not the port the request is sent to. This value goes into the login body as "port".
        Dim Yeastar_HTTP_ResponsePort As String = FBHashGetProgrammParameter("YeastarResponsePort", FBProgramParameterType.STRING).ToString '


        ' The plain password is never sent. The body carries the digest that ChilkatCrypt_GetMD5
        ' returns for it, forced to lowercase.
        Dim ReqHasch As String = ChilkatCrypt_GetMD5(Yeastar_HTTP_Pass).ToLower
        ' The ping needs a bare host, so the host part is cut out of the configured URL.
        Dim _4Ping_Domain As String = ExtractDomainfromURL(Yeastar_HTTP_Adresse)

        Try
            ' Reachability test with a 100 ms timeout, done before the lock is taken. An
            ' unreachable host ends the function here, without touching the shared HTTP client or
            ' JSON object.
            If My.Computer.Network.Ping(_4Ping_Domain, 100) = False Then
                Fehler_YeastarAPI_GetToken = "Fehler beim Versuch die Adresse: " & Yeastar_HTTP_Adresse & " anzupingen." & vbNewLine & _
                                                    "Ein Versuch Anmeldedaten zu prüfen kann nicht durchgeführt werden, wenn schon der Ping nicht klappt..."
                GoTo Fehler
            End If
        Catch ex As Exception
            ' A ping that throws, for example on a name that cannot be resolved, gets the same
            ' text as an unanswered ping plus the exception message.
            Fehler_YeastarAPI_GetToken = "Fehler beim Versuch die Adresse: " & Yeastar_HTTP_Adresse & " anzupingen." & vbNewLine & _
                                               "Ein Versuch Anmeldedaten zu prüfen kann nicht durchgeführt werden, wenn schon der Ping nicht klappt..." & vbNewLine
            Fehler_YeastarAPI_GetToken &= ex.Message
            GoTo Fehler
        End Try

        '**Json erstellen lassen
        SyncLock ChilkatSperre
            ' Only the login path runs this setup; the other request functions use ChilKatHTTP as
            ' it was left here.
            ChilkatHTTP_Unlock_and_initialize()
            ' The shared JSON object still holds whatever the last call left in it, so it is
            ' cleared before the login fields are written.
            ChilkatJSON.Clear()
            ChilkatJSON.UpdateString("username", Yeastar_HTTP_User)
            ChilkatJSON.UpdateString("password", ReqHasch)
            ChilkatJSON.UpdateString("port", Yeastar_HTTP_ResponsePort)
            ' Matches the "/api/v2.0.0" segment used in every request path in this module.
            ChilkatJSON.UpdateString("version", "2.0.0")

            ' This is a property of the shared client, so it stays in force for the later requests
            ' that use the same instance.
            ChilKatHTTP.ConnectTimeout = 10 'Sekunden

            ' The URL is address, a colon, port and the login path. The token is not yet part of
            ' it, unlike every other request here.
            Dim resp As HttpResponse = ChilKatHTTP.PostJson3(Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & "/api/v2.0.0/login", "application/json", ChilkatJSON)

            'Fehler Prüfung.... 
            If ChilKatHTTP.LastMethodSuccess <> True Then
                'Fehler beim Verbindungsaufbau
                Fehler_YeastarAPI_GetToken = "!Ein Fehler ist aufgetreten beim Versuch einen Zugriffstoken der von der Telefonanlage zu erhalten: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Adresse: " & Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & vbNewLine
                ' When the transport fails, resp may be Nothing, so header and body are added only
                ' if a response object exists.
                If Not IsNothing(resp) Then
                    Fehler_YeastarAPI_GetToken &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler_YeastarAPI_GetToken &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler_YeastarAPI_GetToken &= "PostHTTP Fehler: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If


            'Anfrage erfolgreich?
            If resp.StatusCode <> 200 Then
                'Fehler bei der Anfrage
                Fehler_YeastarAPI_GetToken = "!Ein Fehler ist aufgetreten beim Versuch einen Zugriffstoken der von der Telefonanlage zu erhalten der Statuscode ist nicht 200 sondern:" & resp.StatusCode.ToString & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Adresse: " & Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler_YeastarAPI_GetToken &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler_YeastarAPI_GetToken &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler_YeastarAPI_GetToken &= "PostHTTP Fehler: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If

            ' The raw body is kept in the string builder. It is parsed next, and its text also
            ' goes into the error messages further down.
            resp.GetBodySb(RueckgabewertJSONAbfragen)

            '***Rückgabesturktur in Chilkat Jason Objekt Kopieren.
            ChilkatJSON.Clear()
            Try
                ChilkatJSON.LoadSb(RueckgabewertJSONAbfragen)
            Catch ex As Exception
                Fehler_YeastarAPI_GetToken = "!Es gab einen Fehler beim Versuch die Rückgabedaten: " & RueckgabewertJSONAbfragen.ToString & " in ein JSON Object zu übernehmen." & vbNewLine

                Fehler_YeastarAPI_GetToken &= "Adresse: " & Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Responseheader: " & resp.Header & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Response: " & resp.BodyStr & vbNewLine

                Fehler_YeastarAPI_GetToken &= "PostHTTP Fehler: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= ChilKatHTTP.LastErrorText
                Fehler_YeastarAPI_GetToken &= ex.Message & vbNewLine
                Fehler_YeastarAPI_GetToken &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' The HTTP status alone does not mean the login worked: the reply's own "status" field
            ' must read exactly "Success", case included.
            If ChilkatJSON.StringOf("status") <> "Success" Then
                Fehler_YeastarAPI_GetToken = "!Es gab einen Fehler beim Versuch einen Token von der Telefonanlage zu bekommen: " & RueckgabewertJSONAbfragen.ToString & vbNewLine
                ' A plain text search anywhere in the body. Any occurrence of 20003 adds the hint
                ' that the username or password is wrong.
                If RueckgabewertJSONAbfragen.ToString.Contains("20003") Then Fehler_YeastarAPI_GetToken &= vbNewLine & "Die Fehlernummer: 20003 bedeutet, dass der Benutzername oder das Kennwort falsch sind." & vbNewLine & vbNewLine

                Fehler_YeastarAPI_GetToken &= "Adresse: " & Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Responseheader: " & resp.Header & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Response: " & resp.BodyStr & vbNewLine

                Fehler_YeastarAPI_GetToken &= "PostHTTP Fehler: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= ChilKatHTTP.LastErrorText
                Fehler_YeastarAPI_GetToken &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine

                GoTo Fehler
            End If

            Try
                ' The token is taken as the string value of the top-level "token" key of the
                ' parsed reply.
                strTokenRAW = ChilkatJSON.StringOf("token")
            Catch ex As Exception
                Fehler_YeastarAPI_GetToken = "Fehler beim Versuch aus der JSON Struktur den Token zu bekommen: " & ex.Message
                Fehler_YeastarAPI_GetToken &= RueckgabewertJSONAbfragen.ToString & vbNewLine

                Fehler_YeastarAPI_GetToken &= "Adresse: " & Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Responseheader: " & resp.Header & vbNewLine
                Fehler_YeastarAPI_GetToken &= "Response: " & resp.BodyStr & vbNewLine

                Fehler_YeastarAPI_GetToken &= "PostHTTP Fehler: " & vbNewLine
                Fehler_YeastarAPI_GetToken &= ChilKatHTTP.LastErrorText
                Fehler_YeastarAPI_GetToken &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' The time is stored before the token, and both are set only here, after every check
            ' has passed. This moment starts the 28-minute reuse window tested at the top of the
            ' function.
            YeastarTokenErhaltenZeit = Now()
            YeastarToken = strTokenRAW
        End SyncLock

        Return ""
        Exit Function

' Reached only by GoTo from a failed check. The text built at that check is logged and returned
' unchanged.
Fehler:
        Protokoll.WriteErrorEntry(Fehler_YeastarAPI_GetToken)
        Return Fehler_YeastarAPI_GetToken

    End Function


    ''' <summary>
    ''' Bereinigt die Rufnummer und änder sie so das sie von der Yeastar Anlage akzeptiert wird.
    ''' </summary>
    ''' <param name="Rufnummer"></param>
    ''' <returns></returns>
    Public Function Yeastar_Rufnummernkorrektur(ByVal Rufnummer As String) As String

        ' The input must not be Nothing, because Trim is called on it directly. An empty string
        ' passes through both loops untouched and comes back empty.
        Rufnummer = Rufnummer.Trim

        ' Only a leading plus is converted, into the international prefix "00". A plus on its own
        ' leaves nothing to convert, so the number becomes empty.
        If Rufnummer.StartsWith("+") Then
            If Len(Rufnummer) > 1 Then
                ' Mid is one-based: position 2 drops the plus and keeps the rest.
                Rufnummer = Mid(Rufnummer, 2)
                Rufnummer = "00" & Rufnummer
            Else
                Rufnummer = ""
            End If
        End If

        Dim CharFilter As String = "0123456789"
        Dim SingleString As String
        ' Each character to remove is collected once, however often it appears, because the
        ' Replace below removes every occurrence of it.
        Dim LoeschenSet As New HashSet(Of String)

        For i = 1 To Len(Rufnummer) 'gehe Stelle für Stelle von der Rufnummer durch.
            SingleString = Mid(Rufnummer, i, 1) 'prüfe den einzellnen Charakter ob ein zugelassener Charakter ist.
            ' Not binds more loosely than <>, so this reads as Not (InStr(...) <> 0). It is true
            ' exactly when the character is missing from CharFilter. A plus sign that is not at
            ' the start is removed this way.
            If Not InStr(CharFilter, SingleString) <> 0 Then LoeschenSet.Add(SingleString) 'wenn kein zugelasser Charakter zu diesem auf die Entfernung vorzunehmen
        Next

        ' Example: " +49 (30) 123-45 " is trimmed to "+49 (30) 123-45" and becomes "0049 (30)
        ' 123-45". The set collects space, "(", ")" and "-", and removing them yields
        ' "00493012345".
        For Each entry In LoeschenSet
            Rufnummer = Rufnummer.Replace(entry, "")
        Next

        Return Rufnummer
    End Function

    ''' <summary>
    ''' Bei Erfolg wird "" bei einem Misserfolg wird eine Fehlermeldung zurückgegeben.
    ''' Die Rückgabewerte müssen dann über die Struktur YeastarPBXInfo ausgelesen werden
    ''' </summary>
    ''' <returns></returns>
    Public Function YeastarAPI_PBXInformation_Query() As String
        Dim RueckgabewertJSONAbfragen As New Chilkat.StringBuilder
        Dim Fehler As String


        'Punkt 1 Token Prüfen/holen
        '**********************
        Dim Yeastar_HTTP_Adresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString '
        ' The token is fetched before the lock is taken; YeastarAPI_GetToken takes the same lock
        ' itself for its login request.
        Dim Yeastar_HTTP_Port As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString '
        Dim TokenFehler As String = YeastarAPI_GetToken()
        If TokenFehler <> "" Then
            Fehler = "YeastarAPI_Contact_Query: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
            GoTo Fehler
        End If
        '**********************


        '**Json erstellen lassen

        SyncLock ChilkatSperre
            ' The device query needs no parameters, so the cleared, empty object is posted as the
            ' body.
            ChilkatJSON.Clear()


            Dim Abfrageadresse As String = Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & "/api/v2.0.0/deviceinfo/query"
            ' The token travels as a query parameter, not in the JSON body.
            Dim resp As HttpResponse = ChilKatHTTP.PostJson3(Abfrageadresse & "?token=" & YeastarToken, "application/json;charset=utf-8", ChilkatJSON)

            'Fehler Prüfung.... 
            If ChilKatHTTP.LastMethodSuccess <> True Then
                'Fehler beim Verbindungsaufbau
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch die Versionsinformationen aus der Yeastar auszulesen " & vbNewLine
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If


            'Anfrage erfolgreich?
            If resp.StatusCode <> 200 Then
                'Fehler bei der Anfrage
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch die Versionsinformationen aus der Yeastar auszulesen. Der Statuscode ist nicht 200 sondern:" & resp.StatusCode.ToString & vbNewLine
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If

            resp.GetBodySb(RueckgabewertJSONAbfragen)

            '***Rückgabesturktur in Chilkat Jason Objekt Kopieren.
            ChilkatJSON.Clear()
            Try
                ChilkatJSON.LoadSb(RueckgabewertJSONAbfragen)
            Catch ex As Exception
                Fehler = "!Es gab einen Fehler beim Versuch Rückgabedaten: " & RueckgabewertJSONAbfragen.ToString & " beim Auslesen der Versionsinformationen in ein JSON Object zu übernehmen." & vbNewLine
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= ex.Message & vbNewLine
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' As with the login, the reply's "status" field must read "Success" before any value
            ' is read.
            If ChilkatJSON.StringOf("status") <> "Success" Then
                Fehler = "!Es gab einen Fehler beim Versuch die Versionsinformationen aus der Telefonanlage auszulesen: " & RueckgabewertJSONAbfragen.ToString & vbNewLine
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End If

            Try

                ' devicename": "PBX-0005IP",
                'sn": "YYYYYYYY",
                'hardwarever ": "40.2.1.2",
                'firmwarever": 36,
                'systemtime ": "2021-06-24 11:55:03",
                'uptime ": "20 days 14 hours 31 minutes",
                'extensionstatus ": "1001/Idle,1002/Idle"
                YeastarPBXInfo.devicname = ChilkatJSON.StringOf("deviceinfo.devicename")
                YeastarPBXInfo.sn = ChilkatJSON.StringOf("deviceinfo.sn")
                YeastarPBXInfo.hardwarever = ChilkatJSON.StringOf("deviceinfo.hardwarever")
                YeastarPBXInfo.firmwarever = ChilkatJSON.IntOf("deviceinfo.firmwarever")
                YeastarPBXInfo.systemtime = ChilkatJSON.StringOf("deviceinfo.systemtime")
                YeastarPBXInfo.uptime = ChilkatJSON.StringOf("deviceinfo.uptime")
                YeastarPBXInfo.extensionstatus = ChilkatJSON.StringOf("deviceinfo.extensionstatus")
            Catch ex As Exception
                ' On a parse exception the name and serial number read "FEHLER", so a caller
                ' inspecting the structure can tell this failure apart from blank data.
                YeastarPBXInfo.devicname = "FEHLER"
                YeastarPBXInfo.sn = "FEHLER"
                YeastarPBXInfo.hardwarever = ""
                YeastarPBXInfo.firmwarever = 0
                YeastarPBXInfo.systemtime = ""
                YeastarPBXInfo.uptime = ""
                YeastarPBXInfo.extensionstatus = ""

                Fehler = "Es gab einen Fehler bei Auslesen der Rückgabewerte der Yeastar Anlage: " & ex.Message
                GoTo Fehler
            End Try
        End SyncLock

        ' On success YeastarPBXInfo holds the freshly read values.
        Return ""


Fehler:
        Protokoll.WriteErrorEntry(Fehler)
        Return Fehler

    End Function

    ''' <summary>
    ''' Fragt die eingehenden oder ausgehenden Gespräche von der Telefonanlage ab.
    ''' </summary>
    ''' <param name="INorOUT"></param>
    ''' <returns></returns>
    Public Function YeastarAPI_Call_Query(ByVal INorOUT As YeastarCallQueryEnum) As String
        Dim RueckgabewertJSONAbfragen As New Chilkat.StringBuilder
        Dim Fehler As String

        'Punkt 1 Token Prüfen/holen
        '**********************
        Dim Yeastar_HTTP_Adresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString '
        ' The token check works as in YeastarAPI_PBXInformation_Query: an unusable token ends the
        ' call before any request is built.
        Dim Yeastar_HTTP_Port As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString '
        Dim TokenFehler As String = YeastarAPI_GetToken()
        If TokenFehler <> "" Then
            Fehler = "YeastarAPI_Call_Query: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
            GoTo Fehler
        End If
        '**********************


        '**Json erstellen lassen

        SyncLock ChilkatSperre
            ChilkatJSON.Clear()
            ' Only inbound is tested explicitly; any other enum value sends "outbound".
            If INorOUT = YeastarCallQueryEnum.inbound Then
                ChilkatJSON.UpdateString("type", "inbound")
            Else
                ChilkatJSON.UpdateString("type", "outbound")
            End If




            ' Same pattern as the device query: the endpoint path plus the token as a query
            ' parameter.
            Dim Abfrageadresse As String = Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & "/api/v2.0.0/call/query"
            Dim resp As HttpResponse = ChilKatHTTP.PostJson3(Abfrageadresse & "?token=" & YeastarToken, "application/json;charset=utf-8", ChilkatJSON)

            'Fehler Prüfung.... 
            If ChilKatHTTP.LastMethodSuccess <> True Then
                'Fehler beim Verbindungsaufbau
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch die Statistik aus der Yeastar auszulesen " & vbNewLine
                ' Every error text in this function names the direction that was queried.
                If INorOUT = YeastarCallQueryEnum.inbound Then
                    Fehler &= "eingehende Gespräche sollten untersucht werden." & vbNewLine
                Else
                    Fehler &= "ausgehende Gespräche sollten untersucht werden." & vbNewLine
                End If
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If


            'Anfrage erfolgreich?
            If resp.StatusCode <> 200 Then
                'Fehler bei der Anfrage
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch die Statistik aus der Yeastar auszulesen. Der Statuscode ist nicht 200 sondern:" & resp.StatusCode.ToString & vbNewLine
                If INorOUT = YeastarCallQueryEnum.inbound Then
                    Fehler &= "eingehende Gespräche sollten untersucht werden." & vbNewLine
                Else
                    Fehler &= "ausgehende Gespräche sollten untersucht werden." & vbNewLine
                End If
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If

            ' Nothing is copied out of the reply. After a successful return, the parsed answer
            ' remains in the shared ChilkatJSON object.
            resp.GetBodySb(RueckgabewertJSONAbfragen)


            '***Rückgabesturktur in Chilkat Jason Objekt Kopieren.

            ChilkatJSON.Clear()
            Try
                ChilkatJSON.LoadSb(RueckgabewertJSONAbfragen)
            Catch ex As Exception
                Fehler = "!Es gab einen Fehler beim Versuch die Rückgabedaten: " & RueckgabewertJSONAbfragen.ToString & " beim Auslesen der Statistik in ein JSON Object zu übernehmen." & vbNewLine
                If INorOUT = YeastarCallQueryEnum.inbound Then
                    Fehler &= "eingehende Gespräche sollten untersucht werden." & vbNewLine
                Else
                    Fehler &= "ausgehende Gespräche sollten untersucht werden." & vbNewLine
                End If

                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= ex.Message & vbNewLine
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' Only the "status" field is checked. A reply that contains no calls still counts as
            ' success.
            If ChilkatJSON.StringOf("status") <> "Success" Then
                Fehler = "!Es gab einen Fehler beim Versuch die Statistik aus der Telefonanlage auszulesen: " & RueckgabewertJSONAbfragen.ToString & vbNewLine
                If INorOUT = YeastarCallQueryEnum.inbound Then
                    Fehler &= "eingehende Gespräche sollten untersucht werden." & vbNewLine
                Else
                    Fehler &= "ausgehende Gespräche sollten untersucht werden." & vbNewLine
                End If

                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End If
        End SyncLock

        Return ""
        Exit Function

Fehler:
        Protokoll.WriteErrorEntry(Fehler)
        Return Fehler

    End Function


    ''' <summary>
    ''' Lädt die CDR Datei zu Definierten Zieldateiname.
    ''' Es wird eine XML Datei erwartet.
    ''' </summary>
    ''' <param name="Zieldateiname"></param>
    ''' <returns></returns>
    ''' 
    Public Function YeastarAPI_CDR_Download(ByVal Zieldateiname As String) As String
        ' Receives the body of the get_random reply, which carries the values the download URL is
        ' built from.
        Dim RueckgabewertJSONAbfragen As New Chilkat.StringBuilder
        Dim Fehler As String
        ' Counts only the requests that returned no response object. Each one leads to a retry
        ' with a new HTTP client.
        Dim ErneuterVersuch As Integer = 0 '<---die Yeastar hat so eine komische Idee....wenn man einen Downloadlink zu spät abruft bekommt man keinen Download Link zurück, sondern nur ein Token.....
        'also hol ich mir einen neuen Downloadlink....

        Dim aktuellenNumer As String
        Dim aktuellenStarttime As String
        Dim aktuellenEndtime As String
        Dim aktuellenRandom As String


        'Punkt 1 Token Prüfen/holen
        '**********************
        Dim Yeastar_HTTP_Adresse As String = FBHashGetProgrammParameter("Yeastaradresse", FBProgramParameterType.STRING).ToString '
        Dim Yeastar_HTTP_Port As String = FBHashGetProgrammParameter("YeastarPort", FBProgramParameterType.STRING).ToString '




' Retry target: each retry repeats the token check and the get_random request. The token check
' usually just returns the cached token, unless its 28 minutes have run out in between.
Anfang:

        Dim TokenFehler As String = YeastarAPI_GetToken()
        If TokenFehler <> "" Then
            Fehler = "YeastarAPI_CDR_DOWNLOAD: Es konnte kein Token erkannt werden - Prüfen Sie den Zugriff." & vbNewLine & TokenFehler
            GoTo Fehler
        End If
        '**********************

        '**Json erstellen lassen

        SyncLock ChilkatSperre
            ChilkatJSON.Clear()
            ' Requests every number, over a range from the fixed start through the end of today.
            ' For example, endtime is today's date as yyyy-MM-dd followed by " 23:59:59".
            ChilkatJSON.UpdateString("number", "all")
            ChilkatJSON.UpdateString("starttime", "2000-01-01 00:00:00")
            ChilkatJSON.UpdateString("endtime", Format(Now(), "yyyy-MM-dd") & " 23:59:59")


            ' This first request does not yield the file. It returns a random value that the
            ' download request below must present.
            Dim Abfrageadresse As String = Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & "/api/v2.0.0/cdr/get_random"
            Dim resp As HttpResponse = ChilKatHTTP.PostJson3(Abfrageadresse & "?token=" & YeastarToken, "application/json;charset=utf-8", ChilkatJSON)

            ' A response object, whatever its status code, goes straight to the normal checks.
            ' Only a missing response leads to a retry.
            If Not IsNothing(resp) Then
                GoTo Antwort_Pruefen
            Else
                ErneuterVersuch += 1
                ' The count reaches 1, 2 and 3 on the first three missing responses, and each of
                ' those retries. The fourth missing response gives 4, so the code continues to the
                ' checks, which build the error text. That makes at most four get_random requests
                ' in one call.
                If ErneuterVersuch < 4 Then
                    ' The shared client is disposed and replaced, and every other function uses
                    ' the new instance from then on. The new object starts with Chilkat's
                    ' defaults, so the settings made in YeastarAPI_GetToken return only with its
                    ' next login.
                    ChilKatHTTP.Dispose()
                    ChilKatHTTP = New Chilkat.Http
                    ' Jumping out of the SyncLock block releases the lock, and the retry acquires
                    ' it again.
                    GoTo Anfang
                End If
                GoTo Antwort_Pruefen
            End If

Antwort_Pruefen:

            'Fehler Prüfung.... 
            If ChilKatHTTP.LastMethodSuccess <> True Then
                'Fehler beim Verbindungsaufbau
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch einen CDR Downloadlink aus der Yeastar zu bekommen " & vbNewLine
                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If


            'Anfrage erfolgreich?
            If resp.StatusCode <> 200 Then
                'Fehler bei der Anfrage
                Fehler = "!Ein Fehler ist aufgetreten beim Versuch einen CDR Downloadlink aus der Yeastar zu bekommen. Der Statuscode ist nicht 200 sondern:" & resp.StatusCode.ToString & vbNewLine

                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                If Not IsNothing(resp) Then
                    Fehler &= "Responseheader: " & resp.Header & vbNewLine
                    Fehler &= "Response: " & resp.BodyStr & vbNewLine
                End If
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            End If

            resp.GetBodySb(RueckgabewertJSONAbfragen)


            '***Rückgabesturktur in Chilkat Jason Objekt Kopieren.

            ChilkatJSON.Clear()
            Try
                ChilkatJSON.LoadSb(RueckgabewertJSONAbfragen)
            Catch ex As Exception
                Fehler = "!Es gab einen Fehler beim Versuch die Rückgabedaten: " & RueckgabewertJSONAbfragen.ToString & " beim Auslesen eines CDR Downloadlinks in ein JSON Object zu übernehmen." & vbNewLine


                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= ex.Message & vbNewLine
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End Try

            ' As elsewhere, the reply's own "status" field must read "Success" before its values
            ' are used.
            If ChilkatJSON.StringOf("status") <> "Success" Then
                Fehler = "!Es gab einen Fehler beim Versuch einen CDR Downloadlink  auszulesen: " & RueckgabewertJSONAbfragen.ToString & vbNewLine

                Fehler &= "Adresse: " & Abfrageadresse & vbNewLine
                Fehler &= "Responseheader: " & resp.Header & vbNewLine
                Fehler &= "Response: " & resp.BodyStr & vbNewLine
                Fehler &= "PostHTTP Fehler: " & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                Fehler &= "JSONFEHLER: " & ChilkatJSON.LastErrorText & vbNewLine
                GoTo Fehler
            End If

            ' The download parameters are taken from the reply rather than the request, so the URL
            ' carries exactly the values the random string was issued for.
            aktuellenNumer = ChilkatJSON.StringOf("number")
            aktuellenStarttime = ChilkatJSON.StringOf("starttime")
            aktuellenEndtime = ChilkatJSON.StringOf("endtime")
            aktuellenRandom = ChilkatJSON.StringOf("random")

            ' Only spaces are encoded. A time of the form yyyy-MM-dd 23:59:59 becomes
            ' yyyy-MM-dd%2023:59:59, and the colons stay as they are.
            If aktuellenStarttime.Contains(" ") Then aktuellenStarttime = aktuellenStarttime.Replace(" ", "%20")
            If aktuellenEndtime.Contains(" ") Then aktuellenEndtime = aktuellenEndtime.Replace(" ", "%20")

            'Neueste Informationen zum Herunterladen von der Telefonanlage CDR Datei abrufen
            '/api/v2.0.0/cdr/download?number=all&starttime=2021-06-01%2011:08:20&endtime=2021-06-24%2011:08:20&token=<token>&random=<random>

            Dim Downloadadresse As String = Yeastar_HTTP_Adresse & ":" & Yeastar_HTTP_Port & "/api/v2.0.0/cdr/download?number=" & aktuellenNumer & "&starttime=" & aktuellenStarttime & "&endtime=" & aktuellenEndtime
            ' The token and random go only into Downloadlink. The error text uses Downloadadresse,
            ' which leaves them out.
            Dim Downloadlink As String = Downloadadresse & "&token=" & YeastarToken & "&random=" & aktuellenRandom
            '***Datei laden
            ' Download writes the response to Zieldateiname, and the Boolean only reports whether it
            ' succeeded.
            Dim DownloadErfolgreich As Boolean = ChilKatHTTP.Download(Downloadlink, Zieldateiname)

            '**Fehlerauswertung
            If Not DownloadErfolgreich Then
                Fehler = "!Es gab einen Fehler beim Versuch die CDR Datei zu laden" & vbNewLine
                Fehler &= "Adresse: " & Downloadadresse & vbNewLine
                Fehler &= ChilKatHTTP.LastErrorText
                GoTo Fehler
            Else
                ' Returning inside SyncLock releases the lock. On success the file exists at
                ' Zieldateiname.
                Return ""
            End If
        End SyncLock

' Reached by GoTo from the token check, from any failed reply check, or from a failed download.
Fehler:
        Protokoll.WriteErrorEntry(Fehler)
        Return Fehler

    End Function


    ''' <summary>
    ''' Selects the "type" value sent by YeastarAPI_Call_Query: inbound sends "inbound", and every
    ''' other value sends "outbound".
    ''' </summary>
    Public Enum YeastarCallQueryEnum
        inbound = 0
        outbound = 1
    End Enum

End Module
