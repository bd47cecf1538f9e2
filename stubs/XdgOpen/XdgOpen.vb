' Stand-in für xdg-open, also für Browser, PDF-Betrachter und Dateimanager des Rechners: hängt jedes
' Argument, das geöffnet werden soll, als eigene Zeile an die Protokolldatei an (Pfad aus der
' Umgebungsvariablen XDG_OPEN_LOG, sonst xdg-open.log im Temp-Ordner) und gibt es aus. Ein Aufruf
' ohne Argument endet wie xdg-open mit Code 1.
Imports System.IO

Module XdgOpen
    Function Main(ByVal args As String()) As Integer
        Dim Logdatei As String = Environment.GetEnvironmentVariable("XDG_OPEN_LOG")
        If String.IsNullOrEmpty(Logdatei) Then Logdatei = Path.Combine(Path.GetTempPath(), "xdg-open.log")
        For Each Ziel As String In args
            File.AppendAllText(Logdatei, Ziel & vbLf)
            Console.WriteLine(Ziel)
        Next
        Return If(args.Length = 0, 1, 0)
    End Function
End Module
