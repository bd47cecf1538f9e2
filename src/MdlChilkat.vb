''' <summary>
''' Gemeinsame Chilkat-Objekte für die Yeastar API (MdlYeastarAPI, MdlYeastarAPI_Contacts).
''' Ein Freischaltcode wird nicht gebraucht: die Unlock-Funktionen legen nur die Objekte an.
''' </summary>
Module MdlChilkat
    Public ChilKatHTTP As Chilkat.Http
    Public ChilkatJSON As Chilkat.JsonObject
    ''' <summary>Hält jeder Aufruf, der ChilKatHTTP und ChilkatJSON benutzt, von der Anfrage bis die Antwort gelesen ist.</summary>
    Public ReadOnly ChilkatSperre As New Object

    ''' <summary>Beim Programmstart (FrmSplashScreen) aufgerufen.</summary>
    Public Sub ChilkatGLOB_Unlock_and_initialize()
        ChilkatHTTP_Unlock_and_initialize()
    End Sub

    ''' <summary>Legt das HTTP- und das JSON-Objekt an, falls es sie noch nicht gibt.</summary>
    Public Sub ChilkatHTTP_Unlock_and_initialize()
        If ChilKatHTTP Is Nothing Then ChilKatHTTP = New Chilkat.Http
        If ChilkatJSON Is Nothing Then ChilkatJSON = New Chilkat.JsonObject
    End Sub

    ''' <summary>MD5 des UTF-8-Textes als Hex-Zeichenfolge in Kleinbuchstaben.</summary>
    Public Function ChilkatCrypt_GetMD5(Text As String) As String
        Using MD5 = System.Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(Text))).Replace("-", "").ToLower
        End Using
    End Function
End Module
