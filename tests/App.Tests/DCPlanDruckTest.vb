Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Der DC-Anschlussplan (Menü Drucken, DC-Schaltplan: ModDruck legt je Verschaltung einen
''' PrintRangeDCPlan an die Galnelio.PrintEngine) zeichnet die Verschaltung durch die Zeichnung,
''' die der Plan für ihren Aufbau hat.
''' </summary>
Public Class DCPlanDruckTest
    Friend Shared Function dunkelImBereich(ByVal p_bild As Bitmap, ByVal p_x1_mm As Single, ByVal p_y1_mm As Single, ByVal p_x2_mm As Single, ByVal p_y2_mm As Single) As Boolean
        ' 150 dpi: 1 mm = 5.9 Pixel
        For x As Integer = CInt(p_x1_mm * 150 / 25.4) To CInt(p_x2_mm * 150 / 25.4)
            For y As Integer = CInt(p_y1_mm * 150 / 25.4) To CInt(p_y2_mm * 150 / 25.4)
                If p_bild.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Ein Wechselrichter, zwei Stränge zu 12 Modulen an einer Klemme, über Y-Stecker und einen
    ''' DC-Freischalter (ohne Modulverteiler): druckeEinzelverteiler zeichnet durch
    ''' druckeVerschaltungPVGundYSundDCFundWR. Die Stränge stehen links oben (rechte Kante des ersten
    ''' Moduls bei 42 mm, 57 bis 60 mm hoch bei jeder Schrift, die für Arial steht), der Freischalter
    ''' bei 8/11 der Breite (linke Kante 214 mm, von 84 bis 106 mm hoch bei jeder dieser Schriften).
    ''' </summary>
    <Fact>
    Public Sub YSteckerUndFreischalter_ZeichnungDesPlans()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "j1_" & Guid.NewGuid().ToString("N")))
            ModPVscout.setzeSelektiertesDachID(CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).ID)
            Dim l_Verschaltung As New Galnelio.Verschaltung(New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 1),
                New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, Nothing, Nothing, 1D, 0.0,
                New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 1), Nothing, Nothing, Nothing,
                New Datentypen.Anschlussklemmenliste({New Datentypen.Anschlussklemme(12, 2, 0)}), 0D, 0D, 0D, True)
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeDCPlan(l_Verschaltung.KonvertToVerschaltung(30, 180), True, ModPVscout.g_projekt, 0, 1))

            l_Engine.startPrintingPDF(Nothing, "DC-Plan", False, True, Nothing, False, True)

            Dim l_Seite As Bitmap = DirectCast(Assert.Single(l_Engine.PrintToImage.BilderListe), Bitmap)
            Assert.True(dunkelImBereich(l_Seite, 41.5, 57, 42.2, 60))
            Assert.True(dunkelImBereich(l_Seite, 213.5, 100, 215, 105))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Ein Wechselrichter, sechs Anschlussklemmen, von denen drei je zwei Stränge zu 12 Modulen tragen,
    ''' über einen Modulverteiler (ohne DC-Freischalter): druckeStraenge zeichnet durch
    ''' druckeVerschaltungPVGUndYSTUndMVUndWR je belegter Klemme ein Band mit seinem Modulverteiler
    ''' (linke Kante bei 6/11 der Breite, 165.6 mm); der dritte steht im unteren Band (122 bis 146 mm hoch).
    ''' </summary>
    <Fact>
    Public Sub DreiBelegteVonSechsKlemmen_DreiModulverteiler()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "j1_" & Guid.NewGuid().ToString("N")))
            ModPVscout.setzeSelektiertesDachID(CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).ID)
            Dim l_Verschaltung As New Galnelio.Verschaltung(Nothing,
                New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, New Galnelio.Stufe.Modulverteiler(New Galnelio.Artikel.Modulverteiler, 1), Nothing, 1D, 0.0,
                Nothing, Nothing, Nothing, Nothing,
                New Datentypen.Anschlussklemmenliste({New Datentypen.Anschlussklemme(12, 2, 0), New Datentypen.Anschlussklemme(12, 0, 0), New Datentypen.Anschlussklemme(12, 2, 1),
                                                      New Datentypen.Anschlussklemme(12, 0, 1), New Datentypen.Anschlussklemme(12, 0, 2), New Datentypen.Anschlussklemme(12, 2, 2)}), 0D, 0D, 0D, False)
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeDCPlan(l_Verschaltung.KonvertToVerschaltung(30, 180), True, ModPVscout.g_projekt, 0, 1))

            l_Engine.startPrintingPDF(Nothing, "DC-Plan", False, True, Nothing, False, True)

            Dim l_Seite As Bitmap = DirectCast(Assert.Single(l_Engine.PrintToImage.BilderListe), Bitmap)
            Assert.True(dunkelImBereich(l_Seite, 165, 135, 166.5, 140))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

End Class
