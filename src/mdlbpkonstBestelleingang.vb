' Opens the Bestelleingang dataset once and binds its ArtNr field reference once, with both steps
' recorded by key in BPTabelleInitialisiert so that repeated calls skip work already done.
Imports BpNT


Module mdlbpkonstBestelleingang
    '=====================================================================================
    ' Tabelle Bestelleingang (Ausschnitt)
    '=====================================================================================

    '=== Definitionen ===
    Public BPBestelleingang As BpNT.AutoDataSet

    Public BPBestelleingang_ArtNr As BpNT.AutoField = Nothing


    '=====================================================================================
    ' Die Prozedur setzt für einige "wiederkehrende" Feldobjekte die Referenzen.
    ' Sie werden an der Stelle aufgerufen, wo das Dataset geöffnet bzw. erzeugt wurde
    '=====================================================================================
    Public Sub BPKonstBestelleingang_init()
        ' If the dataset is Nothing or has no ArtNr field, the error is swallowed and
        ' BPBestelleingang_ArtNr stays at its previous value, Nothing on first use.
        On Error Resume Next

        BPBestelleingang_ArtNr = BPBestelleingang.Fields("ArtNr")


    End Sub

    Public Function BPBestelleingang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("BESTELLEINGANG") Then
            Try
                BPBestelleingang = BPapp.DataSetInfos.Item("Bestelleingang").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bestelleingang zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BPBestelleingang_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, vbCritical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The key is not added on failure, so a later call tries to create the dataset
                ' again.
                Return False
            End Try
            BPTabelleInitialisiert.Add("BESTELLEINGANG")
            BPBestelleingang.First()
        End If

        ' The binding has its own key, so a call with MitInit False followed by one with True
        ' still binds the field exactly once.
        If MitInit And Not BPTabelleInitialisiert.Contains("BESTELLEINGANG_INIT") Then
            BPKonstBestelleingang_init()
            BPTabelleInitialisiert.Add("BESTELLEINGANG_INIT")
        End If

        Return True
    End Function

End Module
