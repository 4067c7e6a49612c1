Imports System.IO
Imports Xunit

''' <summary>
''' Wave 16 (z8, issue 20): der Projektausdruck und die Exporte im laufenden Programm.
''' </summary>
Public Class Z8bTest

    ''' <summary>
    ''' AC-Anschlussplan und Materialliste gewählt, der Plan, wie ModPVscout.60 ihn anlegt (ein Wechselrichter,
    ''' die Hauptleitung), ohne Unterverteilung: init_ACPlan lässt den Plan dann aus (allow_ACPlan), die
    ''' Materialliste wird gedruckt, die PDF-Datei hat ihre eine Seite. Vorher druckte der Plan sein Deckblatt
    ''' ohne Stifte, und der ganze Ausdruck brach ohne Datei ab.
    ''' </summary>
    <Fact>
    Public Sub AcPlanOhneUnterverteilung_UebrigerAusdruckEntsteht()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "z8_ac_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()
            l_Projekt.ACAnschlussplan.HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung()
            l_Projekt.ACAnschlussplan.addWechselrichter(New Galnelio.ACAnschlussPlan.ItemWechselrichter With {
                .Wechselrichter = CType(l_Projekt.Kombination.getKombinationen()(0).getVerschaltungen(False)(0).Wechselrichter, Global.PVscout.Artikel.Wechselrichter)})
            l_Projekt.ACAnschlussplan.aktualisiereWechselrichterListe()
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, True)
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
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
