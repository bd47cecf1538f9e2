''' <summary>
''' Einstellungsseite "büro+ Felder": die Felder der büro+ Tabellen ANSPRECHPARTNER, ADRESSEN und
''' ANSCHRIFTEN, die die Feldzuweisungen als Variablen verwenden können (Name TABELLE.FELD wie in
''' LL_GetVariables_From_BP), mit Beschreibung und Typ. Nur zum Ansehen.
''' </summary>
Public Class FrmEinstAllgBPFelder

    Private Sub FrmEinstAllgBPFelder_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim Felder As New DataTable("BPFELDER")

        Protokoll.WriteEntry("Modul: Einstellungen->büro+ Felder wurde aufgerufen", 999)
        Felder.Columns.Add("Variable")
        Felder.Columns.Add("Beschreibung")
        Felder.Columns.Add("Typ")
        If BPAnsprechpartner_Initialisieren() AndAlso BPAdressen_Initialisieren() AndAlso BPAnschriften_Initialisieren() Then
            For Each Tabelle As KeyValuePair(Of String, BpNT.AutoDataSet) In New Dictionary(Of String, BpNT.AutoDataSet) From {{"ANSPRECHPARTNER", BPAnsprechpartner}, {"ADRESSEN", BPAdressen}, {"ANSCHRIFTEN", BPAnschriften}}
                For Each Feld As BpNT.AutoField In Tabelle.Value.Fields
                    Felder.Rows.Add(Tabelle.Key & "." & Feld.Name.ToUpper, Feld.Info, Feld.FieldType.ToString.ToUpper)
                Next
            Next
        End If
        DGVBPFelder.DataSource = Felder
        DGVBPFelder.Columns(0).Width = 250
        DGVBPFelder.Columns(1).Width = 250
        DGVBPFelder.HeaderText = "büro+ Felder für die Feldzuweisungen: " & Felder.Rows.Count.ToString
    End Sub

End Class
