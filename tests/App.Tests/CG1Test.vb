Imports System.IO
Imports Xunit

''' <summary>
''' Wave 18 (cg1, issue 20): der volle Projektausdruck mit der Auslegung, die das Programm selbst rechnet.
''' </summary>
Public Class CG1Test

    ''' <summary>
    ''' Geplant wie der Anwender (Z7Test: 20 Module, WR Anpassung gestartet, die zweite Alternative mit zwei
    ''' Wechselrichtern übernommen), die Module verschaltet, dazu Dachumriss (statt der 10 x 10 m eines neuen Dachs),
    ''' Modulfeld und Wirtschaftlichkeit; Dachzeichnung, Auslegung, Materialliste und Finanzplan gewählt: die PDF-Datei hat je Verschaltung eine
    ''' Auslegungsseite mit ihrem Schaltbild (drawSchaltbild, nur mit der berechneten Verschaltung des Programms),
    ''' dann Dach, Materialliste und zwei Seiten Finanzplan: 2 + 1 + 1 + 2 = 6 Seiten.
    ''' </summary>
    <Fact>
    Public Sub AuslegungDesProgramms_VollerAusdruckMitSechsSeiten()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Datei As String = Path.Combine(Path.GetTempPath(), "cg1_voll_" & Guid.NewGuid().ToString("N"))
        Dim l_Seiten As Integer = -1
        Try
            Z7Test.planeBisVerkabelung(True,
                Sub(p_Hauptfenster As FrmMain)
                    Dim l_Projekt As Projekt = ModPVscout.g_projekt
                    l_Projekt.ProjektdateiNameMitPfad = l_Datei
                    Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(l_Projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
                    l_Dach.ListeDachEckpunkte.Clear()
                    For Each l_Ecke In {New Drawing.PointF(0, 0), New Drawing.PointF(12, 0), New Drawing.PointF(12, 4), New Drawing.PointF(0, 4)}
                        Dim l_Punkt As New Galnelio.Dachzeichnung.Data.RoofPoint(l_Dach.ListeDachEckpunkte.Count, "", New Drawing.PointF(l_Ecke.X * 1000, l_Ecke.Y * 1000))
                        l_Punkt.ListeEckpunkteVonLinksUnten_m.Add(l_Ecke)
                        l_Dach.ListeDachEckpunkte.Add(l_Punkt)
                    Next
                    l_Dach.ListeModulfelder.Add(New Galnelio.Dachzeichnung.Data.Modulfield() With {.PVModuleNebeneinander = 10, .PVModuleUebereinander = 2,
                        .ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(0, 0), New Drawing.PointF(11.34F, 0), New Drawing.PointF(11.34F, 3.444F), New Drawing.PointF(0, 3.444F)}})
                    For Each l_Modul In l_Dach.ListePVModule
                        l_Modul.IstVerschaltet = True
                    Next
                    l_Projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                    l_Projekt.WirtProjekt = CType(GetType(W18WirtschaftlichkeitTest).GetMethod("zehnKWp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
                    For Each l_Teil In {DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo,
                                        DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan}
                        l_Projekt.setAuswahlAusdruck(l_Teil, True)
                    Next
                    ' zwei Verschaltungen, jede mit der berechneten Verschaltung, deren Schaltbild die Auslegungsseite zeichnet
                    Assert.Equal(2, l_Projekt.Kombination(0).getVerschaltungen(False).Count)
                    Assert.All(l_Projekt.Kombination(0).getVerschaltungen(False), Sub(v) Assert.NotNull(v.BerechneteVerschaltung))

                    ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

                    Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*").Single()))
                    l_Seiten = Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count
                End Sub)
            Assert.Equal(6, l_Seiten)
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            For Each l_Pdf In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*")
                If Environment.GetEnvironmentVariable("CG1_PDF") IsNot Nothing Then File.Copy(l_Pdf, "/tmp/cg1/voll.pdf", True)
                File.Delete(l_Pdf)
            Next
        End Try
    End Sub

End Class
