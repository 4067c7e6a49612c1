Partial Public Module ModPVscout

    ''' <summary>Das geöffnete Projekt (g_projekt); Nothing, solange keins angelegt oder geladen ist.</summary>
    Public ReadOnly Property aktuellesProjekt() As Projekt
        Get
            Return g_projekt
        End Get
    End Property

    ''' <summary>Ob ein Projekt angelegt oder geladen ist.</summary>
    Public Function istProjektGeoeffnet() As Boolean
        Return g_projekt IsNot Nothing
    End Function

    Public Function istProjektGeladen() As Boolean
        Return istProjektGeoeffnet()
    End Function

    ''' <summary>
    ''' Das Hauptdach des geöffneten Projekts: das erste Dach seiner Dachliste (die kleinste ID);
    ''' Nothing ohne Projekt oder Dach.
    ''' </summary>
    Public Function getHauptdach() As Galnelio.Dachzeichnung.Data.Dachzeichnung
        If g_projekt Is Nothing OrElse g_projekt.Daecherliste.Count = 0 Then Return Nothing
        Return g_projekt.Daecherliste.getDachzeichnung(g_projekt.Daecherliste.getErsteDachID())
    End Function

    ''' <summary>Der Ordner der Standortdaten (mit Trennzeichen), in dem getKlartextStream sucht.</summary>
    Public Function getDatenbankVerzeichnis() As String
        Return Galnelio.StandortListe.PfadStandorteInklSlash
    End Function

End Module
