' Stand-in für das Fernwartungsprogramm, das YeastarBP unter "? -> Fernwartung starten" vom Server
' des Herstellers lädt (stubs/Webserver/Dateien/Fernwartung/Fernwartung.exe) und startet: ein
' Fenster, das sagt, wofür es steht, von wo es läuft und wann es gestartet wurde.
Imports System.Windows.Forms

Module Fernwartung
    Sub Main()
        Dim Hinweis As String = "Stand-in für das Fernwartungsprogramm" & vbCrLf & Application.ExecutablePath & vbCrLf & "gestartet " & Now.ToString
        Console.WriteLine(Hinweis)
        Dim Fenster As New Form With {.Text = "Fernwartung (Stand-in)", .Width = 460, .Height = 150}
        Fenster.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = Hinweis})
        Application.Run(Fenster)
    End Sub
End Module
