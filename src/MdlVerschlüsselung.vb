Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Lizenzdatei lesen (CommonAppDataFolder\Lizenz) und Kennwörter geschützt ablegen.
''' </summary>
Module MdlVerschlüsselung

    ''' <summary>
    ''' CSProgrammName must hold the expected program name before LizenzIstGueltig is read, because
    ''' the license's Programmname has to equal it exactly.
    ''' </summary>
    Public CSProgrammName As String = ""
    Public CSProgrammLizenz As New ProgrammLizenz
    ''' <summary>
    ''' NeuesAes hashes this passphrase with SHA-256 to build the AES key. Changing it makes every
    ''' stored password unreadable, and Passwort_Entschluesseln then returns "".
    ''' </summary>
    Private Const ParameterSchluessel As String = "YeastarBP-APPPARAMETER"

    Public Class ProgrammLizenz
        ''' <summary>
        ''' Lizenzen, die vor diesem Datum enden, gelten nicht.
        ''' </summary>
        Public LizenzMindestDatum As Date = Date.MinValue

        Public ReadOnly Property LizenzEndeDatum As Date
            Get
                Return YeastarBPLizenz.Endedatum
            End Get
        End Property

        Public ReadOnly Property LizenzIstGueltig As Boolean
            Get
                ' The license is valid only if all four checks pass: a file was found, the program
                ' name matches, the end date is not before today, and it is not before
                ' LizenzMindestDatum. With the default MinValue, the last check never fails.
                Return Not YeastarBPLizenz.Keine_Lizenzdatei_gefunden AndAlso YeastarBPLizenz.Programmname = CSProgrammName _
                    AndAlso YeastarBPLizenz.Endedatum >= Today AndAlso YeastarBPLizenz.Endedatum >= LizenzMindestDatum
            End Get
        End Property

        ''' <summary>
        ''' Liest die erste Lizenzdatei (*.lic) des Lizenzordners in YeastarBPLizenz. Der Inhalt
        ''' ist mit dem Lizenzschlüssel verschlüsselt und besteht aus Zeilen Name=Wert.
        ''' </summary>
        Public Sub Lizenz_Lesen()
            ' Resetting first means an early exit or an exception leaves the state "no license"
            ' with end date MinValue, so LizenzIstGueltig is False.
            YeastarBPLizenz = New Lizenzdaten With {.Keine_Lizenzdatei_gefunden = True, .Endedatum = Date.MinValue}
            Dim Ordner As String = Path.Combine(CommonAppDataFolder, "Lizenz")
            Try
                ' CreateDirectory does nothing for an existing folder and makes GetFiles work on a
                ' first run.
                Directory.CreateDirectory(Ordner)
                Dim Dateien As String() = Directory.GetFiles(Ordner, "*.lic")
                If Dateien.Length = 0 Then
                    Protokoll.WriteEntry("Keine Lizenzdatei gefunden in " & Ordner, 999)
                    Exit Sub
                End If
                ' This is set before decryption, so a file that exists but cannot be read still
                ' counts as found; the Catch then makes it invalid through the end date.
                YeastarBPLizenz.Keine_Lizenzdatei_gefunden = False
                ' The file holds Base64 of a 16-byte IV plus ciphertext. Splitting on CRLF or LF
                ' with empty entries removed accepts either line ending.
                For Each Zeile As String In Entschluesseln(File.ReadAllText(Dateien(0)).Trim, Lizenzschlüssel_Individuell).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    ' A limit of 2 keeps any further "=" in the value, e.g. "WEBSEITE=a=b" gives
                    ' "a=b".
                    Dim Teile As String() = Zeile.Split({"="c}, 2)
                    If Teile.Length < 2 Then Continue For
                    ' Keys are trimmed and upper-cased, so " Endedatum " matches. Unknown keys are
                    ' skipped, and with a repeated key the last one wins.
                    Select Case Teile(0).Trim.ToUpper
                        Case "PROGRAMMNAME" : YeastarBPLizenz.Programmname = Teile(1).Trim
                        Case "PROGRAMMVERSION" : YeastarBPLizenz.Programmversion = Teile(1).Trim
                        ' CDate and CBool throw on text they cannot convert, which sends control
                        ' to the Catch below.
                        Case "ENDEDATUM" : YeastarBPLizenz.Endedatum = CDate(Teile(1).Trim)
                        Case "HASHCODE" : YeastarBPLizenz.Hashcode = Teile(1).Trim
                        Case "WEBSEITE" : YeastarBPLizenz.Webseite = Teile(1).Trim
                        Case "ISTDEMO" : YeastarBPLizenz.IstDemo = CBool(Teile(1).Trim)
                    End Select
                Next
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Die Lizenzdatei konnte nicht gelesen werden: " & ex.Message)
                ' The end date goes back to MinValue even if an earlier line already set a future
                ' date.
                YeastarBPLizenz.Endedatum = Date.MinValue
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Kennwörter (Parameter vom Typ PASSWORD) werden verschlüsselt als Base64 gespeichert.
    ''' </summary>
    Public Function Passwort_Verschluesseln(ByVal Klartext As String) As String
        ' An empty password stays "", and Passwort_Entschluesseln maps "" back without decrypting.
        If Klartext = "" Then Return ""
        Using Aes As Aes = NeuesAes(ParameterSchluessel)
            ' A new random IV on every call gives different output for the same password. The IV
            ' is stored in front of the ciphertext for Entschluesseln.
            Aes.GenerateIV()
            Dim Daten As Byte() = Encoding.UTF8.GetBytes(Klartext)
            Dim Geheim As Byte() = Aes.CreateEncryptor().TransformFinalBlock(Daten, 0, Daten.Length)
            ' Example: a 5-byte password pads to one 16-byte block; with the IV that is 32 bytes,
            ' or 44 Base64 characters.
            Return Convert.ToBase64String(Aes.IV.Concat(Geheim).ToArray)
        End Using
    End Function

    Public Function Passwort_Entschluesseln(ByVal Geheimtext As String) As String
        If Geheimtext = "" Then Return ""
        Try
            Return Entschluesseln(Geheimtext, ParameterSchluessel)
        Catch ex As Exception
            ' Bad Base64, a wrong key or bad padding all end here with "" instead of an exception.
            Protokoll.WriteErrorEntry("Ein gespeichertes Kennwort konnte nicht entschlüsselt werden.")
            Return ""
        End Try
    End Function

    Private Function Entschluesseln(ByVal Geheimtext As String, ByVal Schluessel As String) As String
        Dim Daten As Byte() = Convert.FromBase64String(Geheimtext)
        Using Aes As Aes = NeuesAes(Schluessel)
            ' The first 16 bytes are the IV written by Passwort_Verschluesseln, and the rest is
            ' decrypted.
            Aes.IV = Daten.Take(16).ToArray
            Return Encoding.UTF8.GetString(Aes.CreateDecryptor().TransformFinalBlock(Daten, 16, Daten.Length - 16))
        End Using
    End Function

    Private Function NeuesAes(ByVal Schluessel As String) As Aes
        ' The caller owns the returned object and disposes it with Using. Mode and padding stay at
        ' the Aes.Create defaults, CBC and PKCS7, on both sides.
        NeuesAes = Aes.Create()
        Using Sha As SHA256 = SHA256.Create()
            ' SHA-256 always yields 32 bytes, so any passphrase length gives a 256-bit key.
            NeuesAes.Key = Sha.ComputeHash(Encoding.UTF8.GetBytes(Schluessel))
        End Using
    End Function

End Module
