Imports System.IO
Imports Xunit
Imports System.Drawing

''' <summary>
''' Der AC-Anschlussplan im Projektausdruck: Deckblatt und Planseiten.
''' </summary>
Public Class ACPlanDruckTest
    ' Der AC-Anschlussplan im Projektausdruck (Menü Drucken, AC-Anschlussplan gewählt:
    ' ModuleDruck.starteProjektAusdruck, ModDruck legt einen PrintRangeACPlan an).
    ''' <summary>
    ''' Fünf Wechselrichter an einer Unterverteilung, höchstens 4 je Seite: das Deckblatt und
    ''' 5 / 4 aufgerundet 2 Seiten des Plans, die PDF-Datei hat 3 Seiten. Solange die Höchstzahl
    ''' je Seite 0 war, brach reset() mit einer OverflowException ab und es entstand keine Datei.
    ''' </summary>
    <Fact>
    Public Sub FuenfWechselrichter_DeckblattUndZweiPlanseiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Startzustand()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "o1_ac_" & Guid.NewGuid().ToString("N")))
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

            Dim l_Pdf As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(3, System.Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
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
    ''' Die Seiten eines Plans mit den Wechselrichtern mit p_DC (DC-Nennleistung in W), dessen Hauptleitung den
    ''' Spannungsfall p_Spannungsfall (%) hat, als Bilder: das Deckblatt, dann die Planseiten.
    ''' </summary>
    Private Shared Function planBilder(ByVal p_DC As Decimal(), ByVal p_Spannungsfall As Decimal) As List(Of Bitmap)
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "kwp_ac_" & Guid.NewGuid().ToString("N")))
        ModPVscout.g_projekt = l_Projekt
        l_Projekt.ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()
        l_Projekt.ACAnschlussplan.HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung() With {.Spannungsabfall = p_Spannungsfall}
        For Each l_DC In p_DC
            l_Projekt.ACAnschlussplan.addWechselrichter(New Galnelio.ACAnschlussPlan.ItemWechselrichter With {
                .Wechselrichter = New Global.PVscout.Artikel.Wechselrichter() With {.Artikelnummer = "WR-" & l_DC, .NennleistungDC = l_DC, .PacNenn_VA = l_DC, .AnzahlEinspeisephasen = 3}})
        Next
        l_Projekt.ACAnschlussplan.aktualisiereWechselrichterListe()
        l_Projekt.addUnterverteilung(New Galnelio.ACAnschlussPlan.ItemUnterverteilung())
        Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, l_Projekt, Galnelio.PrintEngine.dictAnzahlen)
        l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeACPlan(True, l_Projekt))
        l_Engine.startPrintingPDF(Nothing, "AC-Plan", False, True, Nothing, False, True)
        Return l_Engine.PrintToImage.BilderListe.Cast(Of Bitmap)().ToList()
    End Function

    ''' <summary>
    ''' Der Infokasten des Deckblatts (20 bis 100 mm von links, der Text um 87 mm von oben) nennt die PV-Leistung
    ''' der Dächer (12 Module zu 400 W: 4,80 kWp): mit Wechselrichtern von 8,8 und 3,3 kW DC steht dort dasselbe wie
    ''' mit einem von 4,8 kW. Vorher stand dort die Summe der DC-Nennleistungen der Wechselrichter (12,10 kWp).
    ''' </summary>
    <Fact>
    Public Sub Deckblatt_nennt_die_kWp_der_Daecher()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            Dim l_Zwei As Bitmap = planBilder({8800D, 3300D}, 0D)(0), l_Eins As Bitmap = planBilder({4800D}, 0D)(0)
            Assert.True(dunkel(l_Eins, 21, 84, 99, 90))
            For x As Integer = CInt(21 * 150 / 25.4) To CInt(99 * 150 / 25.4)
                For y As Integer = CInt(84 * 150 / 25.4) To CInt(90 * 150 / 25.4)
                    Assert.Equal(l_Eins.GetPixel(x, y), l_Zwei.GetPixel(x, y))
                Next
            Next
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ' Die Seiten des AC-Anschlussplans nach dem Deckblatt (PrintRangeACPlan.drucke_ACPlan ruft für jede
    ' druckeACAnschlussplanSeite): Schienen, die Wechselrichter der Seite mit Leitungen, Sicherungen und Infobox.

    Private Shared Function dunkel(ByVal p_bild As Image, ByVal p_x1_mm As Single, ByVal p_y1_mm As Single, ByVal p_x2_mm As Single, ByVal p_y2_mm As Single) As Boolean
        ' 150 dpi: 1 mm = 5,9 Pixel
        For x As Integer = CInt(p_x1_mm * 150 / 25.4) To CInt(p_x2_mm * 150 / 25.4)
            For y As Integer = CInt(p_y1_mm * 150 / 25.4) To CInt(p_y2_mm * 150 / 25.4)
                If DirectCast(p_bild, Bitmap).GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fünf dreiphasige Wechselrichter mit Schmelzsicherung, höchstens 4 je Seite: Deckblatt und zwei
    ''' Planseiten. Das Symbol (20 mm, Diagonale durch die Mitte bei 53,4/87,2 mm) des ersten
    ''' Wechselrichters einer Seite steht auf beiden Planseiten in der ersten Spalte, das des zweiten
    ''' (eine Spalte, 66,8 mm, weiter rechts) nur auf der ersten: die zweite Seite zeichnet nur den fünften.
    ''' </summary>
    <Fact>
    Public Sub FuenfWechselrichter_JedePlanseiteZeichntIhreWechselrichter()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "s1_ac_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()
            l_Projekt.ACAnschlussplan.HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung()
            Dim l_WR As Global.PVscout.Artikel.Wechselrichter = CType(l_Projekt.Kombination.getKombinationen()(0).getVerschaltungen(False)(0).Wechselrichter, Global.PVscout.Artikel.Wechselrichter)
            l_WR.AnzahlPhasen = 3
            For i As Integer = 0 To 4
                l_Projekt.ACAnschlussplan.addWechselrichter(New Galnelio.ACAnschlussPlan.ItemWechselrichter With {.Wechselrichter = l_WR, .SicherungArt = Galnelio.Typ.Sicherungstyp.SCHMELZSICHERUNG})
            Next
            l_Projekt.ACAnschlussplan.aktualisiereWechselrichterListe()
            l_Projekt.addUnterverteilung(New Galnelio.ACAnschlussPlan.ItemUnterverteilung())
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, l_Projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeACPlan(True, l_Projekt))

            l_Engine.startPrintingPDF(Nothing, "AC-Plan", False, True, Nothing, False, True)

            Dim l_Seiten As List(Of Image) = l_Engine.PrintToImage.BilderListe.Cast(Of Image)().ToList()
            Assert.Equal(3, l_Seiten.Count)
            Assert.True(dunkel(l_Seiten(1), 52.5, 86.5, 54.5, 88))
            Assert.True(dunkel(l_Seiten(1), 119.3, 86.5, 121.3, 88))
            Assert.True(dunkel(l_Seiten(2), 52.5, 86.5, 54.5, 88))
            Assert.False(dunkel(l_Seiten(2), 119.3, 86.5, 121.3, 88))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Die Tabelle Hauptleitung der Planseite nennt den Spannungsfall mit zwei Nachkommastellen: eine Leitung
    ''' mit 0,2 % und eine mit 0,4 % ergeben verschiedene Seiten.
    ''' </summary>
    <Fact>
    Public Sub Spannungsfall_unter_einem_Prozent_mit_Nachkommastellen()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            Dim l_Klein As Bitmap = planBilder({4800D}, 0.2D)(1), l_Gross As Bitmap = planBilder({4800D}, 0.4D)(1)
            Dim l_Verschieden As Boolean = False
            For x As Integer = 0 To l_Klein.Width - 1
                For y As Integer = 0 To l_Klein.Height - 1
                    If l_Klein.GetPixel(x, y) <> l_Gross.GetPixel(x, y) Then l_Verschieden = True : Exit For
                Next
                If l_Verschieden Then Exit For
            Next
            Assert.True(l_Verschieden)
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

End Class
