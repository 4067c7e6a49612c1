Imports System.Drawing
Imports System.IO
Imports Xunit
Imports Galnelio.Auslegung

''' <summary>
''' Der Projektausdruck als PDF (ModuleDruck.starteProjektAusdruck): gewählte Teile und ihre Seiten.
''' </summary>
Public Class ProjektausdruckTest
    ' Der Projektausdruck mit zwei gewählten Teilen und die Lage der
    ' Wirtschaftlichkeitstabellen auf ihrer Seite.
    Private Shared Function dunkelImBereich(ByVal p_Bild As Bitmap, ByVal p_x1_mm As Single, ByVal p_y1_mm As Single, ByVal p_x2_mm As Single, ByVal p_y2_mm As Single) As Boolean
        ' 150 dpi: 1 mm = 5.9 Pixel
        For x As Integer = CInt(p_x1_mm * 150 / 25.4) To CInt(p_x2_mm * 150 / 25.4)
            For y As Integer = CInt(p_y1_mm * 150 / 25.4) To CInt(p_y2_mm * 150 / 25.4)
                If p_Bild.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Dachzeichnung PV-Generator und Finanzplan gewählt: der Ausdruck (ModuleDruck, wie der PDF-Knopf
    ''' ihn ohne Dialog startet) hat 1 + 2 = 3 Seiten.
    ''' </summary>
    <Fact>
    Public Sub DachUndFinanzplanGewaehlt_DreiSeiten()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Programmstart()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bf1_druck_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, True)
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Die erste Seite des Finanzplans: die Tabelle beginnt im Druckbereich unter dem Seitenkopf (der Kopf
    ''' 10 bis 16 mm hoch, ab 20 mm von links; die Kopfzeile der Tabelle bei 23 mm), links vom Kopf bleibt
    ''' die Seite leer. Solange m_Wirtschaftlichkeit_StartPunkt ungesetzt war, lag die Tabelle ab (0, 0)
    ''' über dem Kopf (ihre Kopfzeile 15 bis 17 mm hoch, ab 14 mm von links).
    ''' </summary>
    <Fact>
    Public Sub Finanzplan_TabelleUnterDemSeitenkopf()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bf1_wirt_" & Guid.NewGuid().ToString("N")))
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New PrintRangeWirtschaftlichkeit(False, ModPVscout.g_projekt.WirtProjekt, False, True, False, False, False))

            l_Engine.startPrintingPDF(Nothing, "Finanzplan", False, True, Nothing, False, True)

            Dim l_Seite As Bitmap = DirectCast(l_Engine.PrintToImage.BilderListe(0), Bitmap)
            Assert.False(dunkelImBereich(l_Seite, 14, 14.5, 19, 17))
            Assert.True(dunkelImBereich(l_Seite, 22, 22.5, 40, 24.5))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Eine Nutzungsdauer von 28 Jahren (ein Vielfaches der 14 Jahre je Seite): der Finanzplan hat drei Seiten,
    ''' die dritte mit dem Jahr 28. Vorher endete die Tabelle, sobald das nächste Startjahr das letzte Jahr
    ''' erreichte, und das Jahr 28 fehlte (zwei Seiten).
    ''' </summary>
    <Fact>
    Public Sub Finanzplan_LetztesJahrBeiVielfachemVon14()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bf1_wirt28_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_projekt.WirtProjekt.WirtProjektdaten.Nutzungsdauer = 28
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New PrintRangeWirtschaftlichkeit(False, ModPVscout.g_projekt.WirtProjekt, False, True, False, False, False))

            l_Engine.startPrintingPDF(Nothing, "Finanzplan", False, True, Nothing, False, True)

            Assert.Equal(3, l_Engine.PrintToImage.BilderListe.Count)
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Ein Artikel von Hand (Direkteingabe: SP-10 x 3 von Speicher) steht in beiden Materiallisten (ohne und mit Preisen),
    ''' wie die Bildschirme ihn zeigen: die Zeilen der Auslegung haben keine Bezeichnung, seine steht unter dem Kopf in der
    ''' Spalte Bezeichnung. Vorher druckten die Listen nur die berechneten Zeilen (getStuecklisteAngebot).
    ''' </summary>
    <Fact>
    Public Sub Materialliste_mit_dem_Artikel_von_Hand()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            Dim l_Projekt As Projekt = vollesProjekt(Path.Combine(Path.GetTempPath(), "ml_hand_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            l_Projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 3D, 1D, New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-10", .Hersteller = "Speicher"}, -1))
            For Each l_MitPreisen In {False, True}
                Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, l_Projekt, Galnelio.PrintEngine.dictAnzahlen)
                l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeMaterialliste(True, l_Projekt.getStuecklisteAngebot(), l_MitPreisen))
                l_Engine.startPrintingPDF(Nothing, "Materialliste", False, True, Nothing, False, True)
                Assert.True(dunkelImBereich(DirectCast(l_Engine.PrintToImage.BilderListe(0), Bitmap), 61, 58.5, 90, 62), l_MitPreisen.ToString())
            Next
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ' Der volle Projektausdruck mit der Auslegung, die das Programm selbst rechnet.

    ''' <summary>
    ''' Geplant wie der Anwender (VerkabelungTest: 20 Module, WR Anpassung gestartet, die zweite Alternative mit zwei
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
            VerkabelungTest.planeBisVerkabelung(True,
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
                    l_Projekt.WirtProjekt = CType(GetType(WirtschaftlichkeitsseitenTest).GetMethod("zehnKWp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
                    For Each l_Teil In {DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo,
                                        DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan}
                        l_Projekt.setAuswahlAusdruck(l_Teil, True)
                    Next
                    ' zwei Verschaltungen, jede mit der berechneten Verschaltung, deren Schaltbild die Auslegungsseite zeichnet
                    Assert.Equal(2, l_Projekt.Kombination(0).getVerschaltungen(False).Count)
                    Assert.All(l_Projekt.Kombination(0).getVerschaltungen(False), Sub(v) Assert.NotNull(v.BerechneteVerschaltung))

                    ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

                    Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*").Single()))
                    l_Seiten = System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count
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

    ''' <summary>
    ''' Geplant wie der Anwender (20 Module, die zweite Alternative übernommen, Strangverschaltung gezeigt), im
    ''' AC-Anschlussplan eine Unterverteilung (1 in ihr Anzahlfeld, das Feld verlassen: ihre Zeile erscheint, die der
    ''' Wechselrichter bleiben; das Feld verglich mit seinem ungesetzten Tag und gab keine Anzahl weiter), nur AC-Anschlussplan und
    ''' Dachzeichnung Strangverschaltung gewählt: Deckblatt und Seite des AC-Plans und das Dach mit seinen Strängen,
    ''' 3 Seiten. Solange Lageplan und Auslegungsblock des Dachs ungesetzt blieben, ließ allow_Strangverschaltung
    ''' die Seite des Dachs weg.
    ''' </summary>
    <Fact>
    Public Sub ACPlanUndStrangverschaltung_DreiSeiten()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Datei As String = Path.Combine(Path.GetTempPath(), "sv_druck_" & Guid.NewGuid().ToString("N"))
        Dim l_Seiten As Integer = -1
        Try
            VerkabelungTest.planeBisVerkabelung(False,
                Sub(p_Hauptfenster As FrmMain)
                    p_Hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                    p_Hauptfenster.ShowUserCtrl("ACAnschlussplan", False)
                    Dim l_Seite As GUI.ACAnschlussplan.UserACAnschlussplan = AuslegungStartenTest.finde(Of GUI.ACAnschlussplan.UserACAnschlussplan)(p_Hauptfenster)
                    l_Seite.tbUnterverteilungen.Text = "1"
                    GetType(System.Windows.Forms.Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Seite.tbUnterverteilungen.txtValue, New Object() {EventArgs.Empty})
                    Assert.Equal(1, ModPVscout.g_projekt.getAnzahlUV)
                    Assert.Equal(ModPVscout.g_projekt.ACAnschlussplan.m_arrACAnschlussplanWechselrichterItem.Count, l_Seite.lvWechselrichter.Items.Count)
                    Assert.Equal(1, l_Seite.lvUnterverteilungen.Items.Count)
                    ModPVscout.g_projekt.ProjektdateiNameMitPfad = l_Datei
                    ModPVscout.g_projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan, True)
                    ModPVscout.g_projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung, True)

                    ModuleDruck.starteProjektAusdruck(ModPVscout.g_projekt, False, True, False, False)

                    l_Seiten = System.Text.RegularExpressions.Regex.Matches(System.Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*").Single())), "/Type\s*/Page\b").Count
                End Sub)
            Assert.Equal(3, l_Seiten)
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            For Each l_Pdf In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*")
                IO.File.Delete(l_Pdf)
            Next
        End Try
    End Sub

    ' Der Projektausdruck als PDF (Menü Drucken: ModuleDruck.starteProjektAusdruck, ModDruck.drucken
    ' mit p_PrintToImgeToPDF): die gewählten Teile werden zu Seitenbildern und über den Report in eine
    ' PDF-Datei neben der Projektdatei geschrieben.

    ''' <summary>
    ''' Zwei Teile gewählt, die Materialliste ohne und mit Preisen: je Teil eine Seite, die PDF-Datei
    ''' (Projektdatei &amp; "AUS_BERICHT" &amp; ".Pdf") hat zwei Seiten.
    ''' </summary>
    <Fact>
    Public Sub ZweiTeileGewaehlt_PdfMitZweiSeiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Dim l_Projekt As New Projekt()
        l_Projekt.ProjektdateiNameMitPfad = Path.Combine(Path.GetTempPath(), "w20_druck_" & Guid.NewGuid().ToString("N"))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, True)
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Dateien As String() = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
            Assert.Single(l_Dateien)
            Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Dateien(0)))
            Assert.StartsWith("%PDF", l_Pdf)
            Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ' Der Projektausdruck (Menü Drucken: ModuleDruck.starteProjektAusdruck) auf einem Rechner, auf dem
    ' noch keine Anwenderdaten eingetragen sind.

    ''' <summary>
    ''' Nur der Finanzplan gewählt, keine Anwenderdaten (eigener, leerer Anwenderdatenordner): die
    ''' PDF-Datei hat 2 Seiten und heißt Projektdatei &amp; "AUS_BERICHT" &amp; ".Pdf"; vorher brach der
    ''' Finanzplan an MarktintegrationsmodellBeruecksichtigen (Anwenderdaten Nothing) ab, und der
    ''' Dateiname hatte keinen Punkt vor der Endung.
    ''' </summary>
    <Fact>
    Public Sub FinanzplanOhneAnwenderdaten_PdfMitZweiSeiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Startzustand()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "x10b_druck_" & Guid.NewGuid().ToString("N")))
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Projekt.ProjektdateiNameMitPfad & "_cfg")
            l_Projekt.Anwenderdaten = Nothing
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Datei As String = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*.*").Single()
            Assert.Equal(l_Projekt.ProjektdateiNameMitPfad & "AUS_BERICHT.Pdf", l_Datei)
            Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Datei)), "/Type\s*/Page\b").Count)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ' Der ganze Projektausdruck (Menü Drucken: ModuleDruck.starteProjektAusdruck, ModDruck.drucken) eines
    ' Projekts mit Dach, Modulen, Auslegung und Wirtschaftlichkeit als PDF.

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
        l_Projekt.WirtProjekt = CType(GetType(WirtschaftlichkeitsseitenTest).GetMethod("zehnKWp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing), Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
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
        Dim l_Start As New Startzustand()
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

            Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(5, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ' Der Projektausdruck und die Exporte im laufenden Programm.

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
        Dim l_Start As New Startzustand()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "z8_ac_" & Guid.NewGuid().ToString("N")))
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

            Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Module, die auf dem Dach der Seite "Dachmaße" einzeln liegen (vier nach Anzahl ab dem Ursprung, AddModulfeldAnzahlAbPunkt, wie
    ''' der Schritt "Benutzermodul" sie legt), kein Modulfeld: die Zeichnung übergibt dem Dach ihre Modulfelder aus den Modulen
    ''' (toDatenDachzeichnung, loescheModulfelder(True) bildet sie Reihe für Reihe), und die gewählte Dachzeichnung
    ''' PV-Generator hat ihre Seite im PDF. Vorher tat loescheModulfelder nichts: das Dach hatte kein Modulfeld, und die
    ''' Seite fiel weg (allow_Gesamtansicht).
    ''' </summary>
    <Fact>
    Public Sub ModuleOhneFeld_DachzeichnungHatIhreSeite()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Datei As String = Path.Combine(Path.GetTempPath(), "dach_einzeln_" & Guid.NewGuid().ToString("N"))
        Try
            Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
                ModPVscout.g_projekt = New Projekt() With {.ProjektdateiNameMitPfad = l_Datei}
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.PULTDACH
                daten.DachNeigung_grad = 30
                daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)), New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)), New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                ModPVscout.g_projekt.Daecherliste.Add(daten)
                ModPVscout.setzeSelektiertesDachID(daten.ID)
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(daten.PVModul, False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente
                elemente.AddModulfeldAnzahlAbPunkt(True, 4, elemente.Origin_cm.X, elemente.Origin_cm.Y, False, -1, True)
                Assert.Equal(4, elemente.ListePVModule.Count)

                seite.Roof1.RoofElemente.toDatenDachzeichnung(daten, False, False)
                Assert.NotEmpty(daten.ListeModulfelder)

                ModPVscout.g_projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, True)
                ModuleDruck.starteProjektAusdruck(ModPVscout.g_projekt, False, True, False, False)
                Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*").Single()))
                Assert.Equal(1, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
            End Using
        Finally
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            For Each l_Pdf In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Datei) & "*")
                File.Delete(l_Pdf)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Beantwortet den Speichern-Dialog (Monos Dateidialog) mit p_Datei und schließt danach jede Meldung.
    ''' </summary>
    Friend Shared Function dialogAntwort(ByVal p_Datei As String) As System.Windows.Forms.Timer
        Dim l_Timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                         If Not l_Form.Modal Then Continue For
                                         Dim l_Alle = alle(l_Form).ToList()
                                         Dim l_Name = l_Alle.OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
                                         Dim l_Knopf = l_Alle.OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                                         If l_Name IsNot Nothing AndAlso l_Knopf IsNot Nothing Then
                                             l_Name.Text = p_Datei
                                             l_Knopf.PerformClick()
                                         Else
                                             l_Form.Close()
                                         End If
                                     Next
                                 End Sub
        Return l_Timer
    End Function

    Private Shared Iterator Function alle(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            Yield l_Kind
            For Each l_Enkel In alle(l_Kind)
                Yield l_Enkel
            Next
        Next
    End Function

End Class
