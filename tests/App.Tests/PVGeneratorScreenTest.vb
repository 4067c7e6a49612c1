Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.PVGenerator
Imports Galnelio.Typ
Imports Xunit

''' <summary>
''' Die Seiten des PV-Generators: Modulauswahl mit Filter, Hindernisse auf dem Dach, Rückgängig.
''' </summary>
Public Class PVGeneratorScreenTest

    Private Shared Function neuesModul(ByVal p_Leistung_W As Decimal, ByVal p_Technologie As Zellen) As PVModul
        Dim modul As New PVModul()
        modul.Pmpp_W = p_Leistung_W
        modul.Technologie = p_Technologie
        Return modul
    End Function

    ''' <summary>
    ''' Der Filter der Modulauswahl, wie die Auswahl ihn an die Datenbank gibt
    ''' (PVModuleVorsortieren): Leistung 250..300 W schliesst beide Grenzen ein, die Technologie
    ''' lässt nur monokristalline Module durch: von 250 mono, 300 mono, 301 mono, 280 poly bleiben
    ''' 250 und 300.
    ''' </summary>
    <Fact>
    Public Sub Modulfilter_LeistungUndTechnologie()
        Dim datenbank As New List(Of PVModul) From {
            neuesModul(250, Zellen.MONOKRISTALLIEN), neuesModul(300, Zellen.MONOKRISTALLIEN),
            neuesModul(301, Zellen.MONOKRISTALLIEN), neuesModul(280, Zellen.POLYKRISTALLIEN)}
        Dim filter As New FilterPVModule()
        filter.LeistungsBereich_checked = True
        filter.LeistungsBereich_Von_Wp = 250
        filter.LeistungsBereich_Bis_Wp = 300
        filter.Technologie_checked = True
        filter.Technologie = Zellen.MONOKRISTALLIEN

        Dim anzahl As Integer
        Dim gefiltert As List(Of PVModul) = filter.PVModuleVorsortieren(datenbank, anzahl)

        Assert.Equal(New Decimal() {250, 300}, gefiltert.Select(Function(m) m.Pmpp_W).ToArray())
        Assert.Equal(4, datenbank.Count)
    End Sub

    ''' <summary>
    ''' Ein Kamin kommt über die Dachzeichnungs-Seite aufs Dach (AddPVDisturbObject, wie die
    ''' Hindernis-Maske es ruft); ein Schritt zurück nimmt ihn wieder weg.
    ''' </summary>
    <Fact>
    Public Sub Kamin_AufsDach_und_Rueckgaengig()
        Using fenster As New Form()
            Dim seite As New GUI.PVGenerator.UserDachZeichnung(Nothing)
            fenster.Controls.Add(seite)
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
            seite.Roof1.setDaten(daten)
            seite.importDatenAusDatenDachzeichnung(daten)

            Dim kamin As New Galnelio.Dachzeichnung.Data.Dachobjekt(1, "Kamin", New List(Of PointF) From {
                New PointF(0.5F, 0.5F), New PointF(0.9F, 0.5F), New PointF(0.9F, 0.9F), New PointF(0.5F, 0.9F)}, Nothing, False, 0)
            seite.AddPVDisturbObject(kamin)
            Assert.Equal(1, seite.Roof1.RoofElemente.ListeStoerObjekte.Count)

            seite.einSchrittZurueck(Nothing, EventArgs.Empty)
            Assert.Equal(0, seite.Roof1.RoofElemente.ListeStoerObjekte.Count)
        End Using
    End Sub

End Class
