Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Xunit

Public Class BedarfsListeTest

    ' Rails drawn 200, 150 and 200 cm long (5 cm wide) plus one base rail: the bill of materials
    ' for standard rails lists the lengths in ascending order with their counts, 1 x 1500 mm and
    ' 2 x 2000 mm; the base rail is not counted.
    <Fact>
    Public Sub Schienen_NachLaengeGezaehlt()
        Using roof As New UserRoofComplete()
            Dim dach As RoofElemente = roof.RoofElemente1
            Dim schienen As New List(Of Controls.Rail) From {
                New Controls.Rail(New PointF(0, 0), 1, dach, New SizeF(200, 5), Nothing, enumArtDerSchiene.Standard),
                New Controls.Rail(New PointF(0, 50), 1, dach, New SizeF(150, 5), Nothing, enumArtDerSchiene.Standard),
                New Controls.Rail(New PointF(0, 100), 1, dach, New SizeF(200, 5), Nothing, enumArtDerSchiene.Standard),
                New Controls.Rail(New PointF(0, 150), 1, dach, New SizeF(300, 5), Nothing, enumArtDerSchiene.Grundschiene)}

            Dim liste As List(Of BedarfslisteItem) = Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe.getSchienenFuerBedarfsliste(schienen, enumArtDerSchiene.Standard)

            Assert.Equal(2, liste.Count)
            Assert.Equal(1, liste(0).Anzahl)
            Assert.Equal(1500D, liste(0).Verpackungseinheit)
            Assert.Equal(2, liste(1).Anzahl)
            Assert.Equal(2000D, liste(1).Verpackungseinheit)
        End Using
    End Sub

    ' Eine Dachzeichnung mit Bedarfsliste (wie "Statik berechnen" sie anlegt) wird kopiert, wie jeder Rückgängig-Schritt
    ' (Verlauf) sie kopiert: die Schiene der Liste kommt mit; vorher schrieb jeder Eintrag ein Element ohne Namen, und
    ' die Kopie warf.
    <Fact>
    Public Sub Dachzeichnung_MitBedarfsliste_Kopiert()
        Dim daten As New Data.Dachzeichnung()
        daten.BedarfsListe = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
        daten.BedarfsListe.ListeQuerMontageSchienen.Add(New BedarfslisteItem(1, 2, 2000D))

        Dim kopie As Data.Dachzeichnung = New Data.Verlauf(1, Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.MODUL_LOESCHEN, daten).DatenDachzeichnung

        Assert.Equal(1, kopie.BedarfsListe.ListeQuerMontageSchienen.Count)
        Assert.Equal(2, kopie.BedarfsListe.ListeQuerMontageSchienen(0).Anzahl)
        Assert.Equal(2000D, kopie.BedarfsListe.ListeQuerMontageSchienen(0).Verpackungseinheit)
    End Sub

End Class
