Imports Xunit

''' <summary>
''' Die von Hand ergänzten Artikel (Direkteingabe, die Differenzliste des Projekts) in der Projektdatei.
''' </summary>
Public Class ZusatzartikelSpeichernTest

    ''' <summary>
    ''' 2 Wechselrichter zu 900 EUR von Hand, gespeichert wie SaveProject und geöffnet wie OpenProject (ProjektdateiTest):
    ''' die Gesamtstückliste des geöffneten Projekts hält sie (vorher schrieb Projekt.WriteXml die Differenzliste nicht).
    ''' </summary>
    <Fact>
    Public Sub Gespeichert_und_geoeffnet_behaelt_die_Artikel_von_Hand()
        Using l_Start As New Programmstart()
            Dim l_Projekt As New Projekt()
            l_Projekt.Standort = Nothing
            l_Projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            l_Projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 2D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "WR-8", .Preis = 900D}, -1))
            Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "zusatz_" & Guid.NewGuid().ToString("N") & ".pvs")
            Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, l_Projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            Dim l_Gelesen As New Projekt
            Galnelio.Helper.XML.Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False)
            IO.File.Delete(l_Datei)

            Dim l_Item As Galnelio.Stueckliste.BillOfMaterialsItem = Assert.Single(l_Gelesen.getGesamteStueckliste(-1, -1, False).Items)
            Assert.Equal("WR-8", l_Item.Artikel.Artikelnummer)
            Assert.Equal(2D, l_Item.Anzahl)
        End Using
    End Sub

End Class
