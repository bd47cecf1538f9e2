Imports System.IO

''' <summary>
''' Fortschrittsfenster: Fernwartung_starten lädt das Fernwartungsprogramm vom Server des
''' Herstellers nach CommonAppDataFolder\Fernwartung und startet es.
''' </summary>
Public Class FrmDownload
    ''' <summary>
    ''' Downloaded on every call and written over the existing copy, because File.Create truncates a
    ''' file that is already there.
    ''' </summary>
    Private Const FernwartungURL As String = "https://updates.vendor.example/Dateien/Fernwartung/Fernwartung.exe"

    Public Sub Fernwartung_starten()
        Dim Datei As String = Path.Combine(CommonAppDataFolder, "Fernwartung", "Fernwartung.exe")
        ' The window is shown before the transfer so the status text and progress bar can be seen
        ' while the download runs.
        Show()
        lblStatus.Text = "Lade " & FernwartungURL
        ProgressBar.Value = 0
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(Datei))
            ' The response, its stream and the target file are all disposed at End Using, so the
            ' file is complete and closed before Process.Start runs it.
            Using Antwort = Webanfrage(FernwartungURL), Quelle As Stream = Antwort.GetResponseStream, Ziel As FileStream = File.Create(Datei)
                Dim Puffer(65535) As Byte, Anzahl As Integer
                Do
                    Anzahl = Quelle.Read(Puffer, 0, Puffer.Length)
                    ' Read returns 0 at the end of the stream; that zero-length chunk is written
                    ' once and then ends the loop.
                    Ziel.Write(Puffer, 0, Anzahl)
                    ' Percent of ContentLength, using integer division: 32768 of 131072 bytes
                    ' gives 25. Without a length header (ContentLength -1) the bar stays at 0.
                    If Antwort.ContentLength > 0 Then ProgressBar.Value = CInt(Math.Min(100, Ziel.Length * 100 \ Antwort.ContentLength))
                    ' The download runs on the UI thread, so DoEvents keeps the window repainting
                    ' and responsive.
                    Application.DoEvents()
                Loop While Anzahl > 0
            End Using
            Protokoll.WriteEntry("Fernwartung geladen und gestartet: " & Datei, 999)
            Process.Start(Datei)
            Close()
        Catch ex As Exception
            ' On failure the window stays open with the text in lblStatus, and cmdSchliessen
            ' closes it.
            Meldung = "Die Fernwartung konnte nicht geladen oder gestartet werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            lblStatus.Text = Meldung
        End Try
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Close()
    End Sub
End Class
