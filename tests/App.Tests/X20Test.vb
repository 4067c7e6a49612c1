Imports System.IO
Imports Xunit
Imports Galnelio.Auslegung

''' <summary>
''' Der ganze Projektausdruck (Menü Drucken: ModuleDruck.starteProjektAusdruck, ModDruck.drucken) eines
''' Projekts mit Dach, Modulen, Auslegung und Wirtschaftlichkeit als PDF.
''' </summary>
Public Class X20Test

    ''' <summary>
    ''' Ein Projekt, wie Dachzeichnung, Auslegung und Wirtschaftlichkeit es hinterlassen: ein Dach
    ''' 10 m × 6 m mit einem Modulfeld aus 2 Reihen zu 6 verschalteten Modulen (400 W), ein Strang zu
    ''' 12 Modulen an einem 5-kW-Wechselrichter, die Wirtschaftlichkeit von 10 kWp.
    ''' </summary>
    Friend Shared Function vollesProjekt(ByVal p_Datei As String) As Projekt
        Dim l_Projekt As New Projekt()
        l_Projekt.ProjektdateiNameMitPfad = p_Datei
        l_Projekt.Projektdaten.Projektname = "Haus Süd"
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(l_Projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
        l_Dach.DachAbmessung_a_mm = 10000D
        l_Dach.DachAbmessung_b_mm = 6000D
        For Each l_Ecke In {New Drawing.PointF(0, 0), New Drawing.PointF(10, 0), New Drawing.PointF(10, 6), New Drawing.PointF(0, 6)}
            Dim l_Punkt As New Galnelio.Dachzeichnung.Data.RoofPoint(l_Dach.ListeDachEckpunkte.Count, "", New Drawing.PointF(l_Ecke.X * 1000, l_Ecke.Y * 1000))
            l_Punkt.ListeEckpunkteVonLinksUnten_m.Add(l_Ecke)
            l_Dach.ListeDachEckpunkte.Add(l_Punkt)
        Next
        Dim l_Modul As New Galnelio.Artikel.PVModul With {.Pmpp_W = 400D, .Artikelnummer = "M-400"}
        l_Dach.PVModul = l_Modul
        Dim l_Feld As New Galnelio.Dachzeichnung.Data.Modulfield() With {.PVModuleNebeneinander = 6, .PVModuleUebereinander = 2}
        l_Feld.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(1, 1), New Drawing.PointF(8.2F, 1), New Drawing.PointF(8.2F, 4.6F), New Drawing.PointF(1, 4.6F)}
        l_Dach.ListeModulfelder.Add(l_Feld)
        For i As Integer = 0 To 11
            Dim x As Single = 1.0F + (i Mod 6) * 1.2F, y As Single = 1.0F + (i \ 6) * 1.8F
            l_Dach.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul() With {.IstVerschaltet = True, .ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {
                New Drawing.PointF(x, y), New Drawing.PointF(x + 1.134F, y), New Drawing.PointF(x + 1.134F, y + 1.722F), New Drawing.PointF(x, y + 1.722F)}})
        Next
        Dim l_Wr As New Global.PVscout.Artikel.Wechselrichter() With {.Artikelnummer = "WR-5", .PacNenn_VA = 5000D, .PacMax_VA = 5000D, .AnzahlEinspeisephasen = 3}
        Dim l_Klemmen As New Anschlussklemme.DataList()
        l_Klemmen.ArrAnschlussklemmen = {New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 1, .AnzModuleProString = 12, .PVModul = l_Modul}}
        Dim l_Kombination As New Kombination.Data()
        l_Kombination.addVerschaltung(New Verschaltung With {.Wechselrichter = l_Wr, .ArrAnschlussklemmen = l_Klemmen}, 1)
        l_Projekt.Kombination = New Kombination.DataList()
        l_Projekt.Kombination.addKombination(l_Kombination)
        l_Projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
        l_Projekt.WirtProjekt = CType(GetType(W18WirtschaftlichkeitTest).GetMethod("zehnKWp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Dachzeichnung, Auslegung, Materialliste und Finanzplan gewählt: das Projekt ist druckbar (die
    ''' gewählte Auslegung: 1 Strang zu 12 Modulen), die PDF-Datei hat 1 + 1 + 1 + 2 = 5 Seiten
    ''' (Auslegung, Dach, Materialliste, Finanzplan auf zwei Seiten); solange die Dachseite Dach als
    ''' leeres Objekt las, brach der ganze Ausdruck ohne Datei ab.
    ''' </summary>
    <Fact>
    Public Sub DachAuslegungStuecklisteWirtschaftlichkeit_FuenfSeiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As Projekt = vollesProjekt(Path.Combine(Path.GetTempPath(), "x20_druck_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            For Each l_Teil In {DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo,
                                DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan}
                l_Projekt.setAuswahlAusdruck(l_Teil, True)
            Next
            Assert.True(l_Projekt.DruckMoeglich)
            Assert.Equal(12, l_Projekt.SelectedAuslegung.IsReihenSeriell.Anzahl)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(5, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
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
