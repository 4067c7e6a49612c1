Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherPraesentation

    ''' <summary>Richtet das Diagramm des gewählten Speichers ein: seine Daten werden geladen (LoadData, aus der ersten Kombination
    ''' des Projekts; ohne Auslegung gibt es keine und nichts zu zeigen); aus setAktiv/ReloadMe geschrieben.</summary>
    Private Sub initDiagramm(ByVal p_PVSpeicher As Object)
        If ModPVscout.g_projekt.m_Kombinationen Is Nothing OrElse ModPVscout.g_projekt.m_Kombinationen.Count = 0 Then Return
        Me.LoadData()
    End Sub

    ''' <summary>Beim Verlassen der Seite (aus setDeaktiv geschrieben; der Name nennt keine Arbeit dieses Codes): keine.</summary>
    Private Sub CampSpecificUIBehaviour()
    End Sub

    ''' <summary>
    ''' Die Standarddaten der Darstellung (aus initStandardDaten geschrieben): ist noch kein Speicher im Projekt gewählt, gilt
    ''' der erste der im Filter gewählten Speicher (Projekt.GewaehltePVSpeicherArtikelnummern) aus der Datenbank.
    ''' </summary>
    Private Sub initPVSpeicherStandardDaten(ByVal p_Ansicht As UserPVSpeicherPraesentation)
        If ModPVscout.g_projekt.PVSpeicher IsNot Nothing OrElse ModPVscout.g_projekt.GewaehltePVSpeicherArtikelnummern Is Nothing Then Return
        For Each nummer As String In ModPVscout.g_projekt.GewaehltePVSpeicherArtikelnummern
            Dim artikelnummer As String = nummer.Split("|"c)(0)
            For Each speicher As Galnelio.Artikel.PvSpeicher In ModPVscout.getAkkuDatabase()
                If speicher.Artikelnummer = artikelnummer Then
                    ModPVscout.g_projekt.PVSpeicher = speicher
                    Return
                End If
            Next
        Next
    End Sub

End Class
End Namespace
