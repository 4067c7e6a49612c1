Imports Galnelio.Helper.XML
Imports Xunit

Public Class ProjektLesenTest

    ''' <summary>
    ''' Ein Projekt mit Wechselrichterfilter wird gespeichert (wie SaveProject) und geöffnet (wie
    ''' OpenProject): die Werte, die hinter dem Filter stehen (der Jahresverbrauch), kommen zurück.
    ''' </summary>
    <Fact>
    Public Sub Werte_hinter_dem_Wechselrichterfilter_kommen_zurueck()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ProjektLesen_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim l_Vorher As Projekt = ModPVscout.g_projekt
        Try
            ' der Filter liest das offene Projekt (Standort, Anwenderdaten)
            Dim l_Projekt As New Projekt
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.FilterWechselrichter = New Galnelio.PVGenerator.FilterWechselrichter
            l_Projekt.Lastprofil_Gesamtleistung_kWh = 4500D
            Assert.True(Serialisierer.Speichere(l_Datei, l_Projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

            Dim l_Gelesen As Projekt = Nothing
            Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)

            Assert.Equal(4500D, l_Gelesen.Lastprofil_Gesamtleistung_kWh)
        Finally
            ModPVscout.g_projekt = l_Vorher
            IO.File.Delete(l_Datei)
        End Try
    End Sub

End Class
