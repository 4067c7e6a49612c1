Imports System.IO
Imports Xunit

''' <summary>
''' Der AC-Anschlussplan im Projektausdruck (Menü Drucken, AC-Anschlussplan gewählt:
''' ModuleDruck.starteProjektAusdruck, ModDruck legt einen PrintRangeACPlan an).
''' </summary>
Public Class O1Test

    ''' <summary>
    ''' Fünf Wechselrichter an einer Unterverteilung, höchstens 4 je Seite: das Deckblatt und
    ''' 5 / 4 aufgerundet 2 Seiten des Plans, die PDF-Datei hat 3 Seiten. Solange die Höchstzahl
    ''' je Seite 0 war, brach reset() mit einer OverflowException ab und es entstand keine Datei.
    ''' </summary>
    <Fact>
    Public Sub FuenfWechselrichter_DeckblattUndZweiPlanseiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "o1_ac_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()
            ' Die Hauptleitung, die ModPVscout.60 jedem neuen Plan anlegt (die Planseiten drucken ihre Tabelle).
            l_Projekt.ACAnschlussplan.HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung()
            For i As Integer = 0 To 4
                l_Projekt.ACAnschlussplan.addWechselrichter(New Galnelio.ACAnschlussPlan.ItemWechselrichter With {
                    .Wechselrichter = CType(l_Projekt.Kombination.getKombinationen()(0).getVerschaltungen(False)(0).Wechselrichter, Global.PVscout.Artikel.Wechselrichter)})
            Next
            l_Projekt.ACAnschlussplan.aktualisiereWechselrichterListe()
            l_Projekt.addUnterverteilung(New Galnelio.ACAnschlussPlan.ItemUnterverteilung())
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(3, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

End Class
