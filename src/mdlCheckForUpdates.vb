Imports System.Net

''' <summary>
''' Angaben für FrmCheckforUpdates: welche Versionen beim Updateserver des Herstellers abgefragt
''' werden, welche Versionen installiert sind und woher die Änderungsliste kommt.
''' </summary>
Module mdlCheckForUpdates

    Structure UpdatecheckDaten
        Dim CheckforFull As Boolean
        Dim CheckforBeta As Boolean
        ''' <summary>Adresse, die die neueste Versionsnummer als Text liefert (z.B. "1004").</summary>
        Dim URL_PHP_FULL As String
        Dim URL_PHP_BETA As String
        Dim CurrentFullVersion As Integer
        Dim CurrentBETAVersion As Integer
        ''' <summary>Adresse der Änderungsliste (Text).</summary>
        Dim ChangeURLPath As String
        ''' <summary>Nichts anzeigen, außer es gibt eine neuere Version.</summary>
        Dim Silent As Boolean
    End Structure

    Public Updatecheck As UpdatecheckDaten

    ''' <summary>
    ''' GET-Anfrage an den Server des Herstellers (FrmCheckforUpdates, FrmDownload). Wie die
    ''' Chilkat-Ersatzbibliothek prüft sie das Serverzertifikat nicht. Fehler werden geworfen.
    ''' </summary>
    Public Function Webanfrage(ByVal Adresse As String) As HttpWebResponse
        Dim Anfrage As HttpWebRequest = CType(WebRequest.Create(Adresse), HttpWebRequest)
        Anfrage.Timeout = 30000
        Anfrage.ServerCertificateValidationCallback = Function(s, z, k, f) True
        Return CType(Anfrage.GetResponse(), HttpWebResponse)
    End Function

End Module
