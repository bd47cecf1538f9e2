''' <summary>
''' A Module has one shared copy per process, so every form reads and writes the same values here;
''' Friend keeps them inside this assembly.
''' </summary>
Friend Module MdlGlobal
    '********************************************
    '* Automatic Shutdown Checkbox Counter      *
    '********************************************
    Public AutomaticShutDownCounter As Integer = 0

    '************************************************************
    '* wichtig für das Anzeigen der aufgerufenen Status-Formulare
    '************************************************************
    Public DGVStatusDataset As New System.Data.DataSet

    '******************************************************************************************
    '* eigene Datenbankverbindung für den Reorg-Lauf (die Verbindung darf für das UPDATE nicht
    '* blockiert sein, ansonsten geht der Reorg nicht. State.Open = gesperrt)
    '******************************************************************************************
    Public FBDataBaseConnection_for_Reorg As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing
    '************************************
    '* Version des Programm in festem
    '* 32-Bit-Format 0000...0000 Bit
    '* Format: V aa.bb.cc
    '* aa = Bit  0  bis  7
    '* bb = Bit  8  bis 15
    '* cc = Bit 16 bis 31
    '************************************
    Public Const InterneProgrammVersionNummerLang As Integer = 1003001
    ''' <summary>
    ''' The short number is the long one without its last three digits: 1003001 \ 1000 = 1003.
    ''' Change both together.
    ''' </summary>
    Public Const InterneProgrammVersionNummerKurz As Integer = 1003
    Public Const ProgrammPräfix As String = "YB:"

    '***************************************************************************************************
    '* Der Lizenzschlüssel ist der zum Verschlüsseln und Entschlüsseln verwendete Passwortschlüssel
    '***************************************************************************************************
    Public Const Lizenzschlüssel_Individuell As String = "YOUR_LICENSE_PASSPHRASE"

    '*****************************************************
    '* die Lizenzdaten aus der Lizenzdatei werden dann in
    '* dieser Struktur eingelesen (Datentyp: Lizenzdaten)
    '*****************************************************
    Structure Lizenzdaten
        Dim Programmversion As String
        ''' <summary>
        ''' Until the license is read, this holds DateTime.MinValue.
        ''' </summary>
        Dim Endedatum As DateTime
        Dim Hashcode As String
        Dim Programmname As String
        ''' <summary>
        ''' Defaults to False before the license file is read.
        ''' </summary>
        Dim Keine_Lizenzdatei_gefunden As Boolean
        Dim Webseite As String
        Dim IstDemo As Boolean
    End Structure

    '**************************************
    '* die gescannten Lizenzdaten aus der
    '* Lizenz-Datei sind hier abgelegt
    '* und stehen ab sofort immer zur
    '* Verfügung
    '**************************************
    Public YeastarBPLizenz As Lizenzdaten

    '*************** Anzeigeformular für günstig gebündelten Anzeigeaufruf aus verschiedenen Formularen ***************
    Public AnzeigeFormular As Form
    '*************** Anzeigeformular für günstig gebündelten Anzeigeaufruf aus verschiedenen Formularen ***************

    '*************** Einstellformular zur Adressierung aus verschiedenen Formularen vom MDI-aus direkt ***************
    Public Einstform As Form
    Public EinstFormName As EinstFormluarAufrufName
    ''' <summary>
    ''' NICHT_BENANNT is member 0 and so the default of EinstFormName; add new members after it to
    ''' keep that default.
    ''' </summary>
    Public Enum EinstFormluarAufrufName
        NICHT_BENANNT
        KONTAKTE
    End Enum
    '*************** Einstellformular zur Adressierung aus verschiedenen Formularen vom MDI-aus direkt ***************

    '*************** Verlaufsformular ***************
    Public MediaQueueFormular As Form
    '*************** Verlaufsformular ***************

    '**********************************************
    '* Tabellenwert für die büro+ Parameter
    '**********************************************
    Public Const FBDataAdapter_BPParameter As Integer = 5

    '**********************************************
    '* büro+ Felder:         Anfrage-Buttons
    '**********************************************
    Public Const FBDataAdapter_BPFelder As Integer = 10
    ''' <summary>
    ''' These numbers select distinct table slots; a new constant needs a number not used above.
    ''' </summary>
    Public Const FBDataAdapter_FELDZUWEISUNGEN_Einzel As Integer = 11
    Public Const FBDataAdapter_UsedIdentifiers As Integer = 12
    Public Const FBDataAdapter_ShowTables As Integer = 13

    Public Const FBDataAdapter_Feldzuweisungen_UPLOAD As Integer = 14

    Public Const FBDataAdapter_Feldzuweisungen As Integer = 15

    Public Const FBDataAdapter_NKontakte As Integer = 16

    '**********************************************
    '* Datensatz-ID für BPParameter
    '**********************************************
    Public BPParameter_ID As Long
    ''' <summary>
    ''' Both record ids stay 0 until assigned.
    ''' </summary>
    Public BPParameter2_ID As Long

    '**********************************************************************************
    '* Diese Struktur wird mit Werten aufgefüllt, wenn die Einstellung
    '* ein Wasserzeichen ist oder nicht, falls ja, dann werden sogleich die
    '* Texte und Grafiken gleich vorab immer mit eingelesen, damit sie von den
    '* Automatisierungsprozessen verwendet werden können.
    '**********************************************************************************
    Structure Wasserzeichen_Felder
        '***************** Grafikwasserzeichen *************************************
        Dim Originalbild As Bitmap
        Dim LOGOBILD As Bitmap                  '"LOGO_BILD"
        ''' <summary>
        ''' The stored value is 1 or 0; it is held here as a Boolean.
        ''' </summary>
        Dim GRAPHIC_AUTOTRANSPARENCY As Boolean '"GRAPHIC_AUTOTRANSPARENCY" Werte: 1 = ja / 0 = "nein"
        Dim GRAPHIC_CONVERT2GREY As Boolean     '"GRAPHIC_CONVERT2GREY" Werte: 1 = ja / 0 = "nein"
        Dim GRAPHIC_POSITION As String          '"GRAPHIC_POSITION" Werte: "TL" (Top-Left) / "TC" / "TR" (Top-Right) / "CL" / "MC" (Middle) / "CR" / "BL" (Bottom-Left) / "BC" / "BR" (Bottom-Right)
        ''' <summary>
        ''' Scale is a percentage from 0 to 100.
        ''' </summary>
        Dim GRAPHIC_SCALE As Integer            '"GRAPHIC_SCALE" Werte: 0 bis 100 (Prozent)
        ''' <summary>
        ''' This is held as a String although its range is 0 to 255, so it needs converting before
        ''' numeric use.
        ''' </summary>
        Dim GRAPHIC_TRANSPARENCY As String      '"GRAPHIC_TRANSPARENCY" Werte: 0 bis 255
        Dim GRAPHIC_TRANSPARENCY_COLOR As Color '"GRAPHIC_TRANSPARENCY_COLOR" Wert: Standard = Yellow
        Dim USE_GRAPHIC As Boolean              '"USE_GRAPHIC" Werte: 0 = "AUS", 1 = "AN"

        '*************** Textwasserzeichen *************************************
        Dim WATERMARK_TEXT As PureComponents.EntrySet.Controls.EditBox      '"WATERMARK_TEXT" Werte: Text mit bis zu 256 Zeichen
        Dim TEXT_POSITION As String              '"TEXT_POSITION"
        Dim TEXT_TRANSPARENCY As String          '"TEXT_TRANSPARENCY"
        Dim USE_TEXT As Boolean                  '"USE_TEXT" Werte: 0 = "AUS", 1 = "AN"
    End Structure

    ''' <summary>
    ''' Wasserzeichen_Felder is a Structure, so assigning this field to a variable copies it; the
    ''' Bitmap and EditBox members in that copy still refer to the same objects.
    ''' </summary>
    Public Wasserzeichen As Wasserzeichen_Felder


End Module
