Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Die Bemaßungsseiten der Dachzeichnung (PrintRangeDachzeichnung, wie ModDruck.drucken sie anlegt).
''' </summary>
Public Class BemassungDruckTest
    Private Shared Function dunkel(ByVal p_Bild As Bitmap, ByVal p_x1 As Integer, ByVal p_y1 As Integer, ByVal p_x2 As Integer, ByVal p_y2 As Integer) As Boolean
        Return Enumerable.Range(p_x1, p_x2 - p_x1).Any(Function(x) Enumerable.Range(p_y1, p_y2 - p_y1).Any(Function(y) p_Bild.GetPixel(x, y).GetBrightness() < 0.5))
    End Function

    ''' <summary>
    ''' Das Dach 10 m × 6 m mit einem Modulfeld ab 1 m über dem unteren Rand, die Seiten Bemaßung außen, innen,
    ''' Außenabmessungen und Kettenmaß (150 dpi): auf der Seite außen steht links neben dem Dach der Maßpfeil des
    ''' Modulfelds (1,00), auf der Seite Außenabmessungen rechts neben dem Modulfeld dessen Höhe. Solange
    ''' drucke_Dachzeichnung_Items_Spezial die Kanten nur sammelte und die Maßpfeile der Zeichnung
    ''' (getMasspfeileSeite/Unten) leer blieben (Rand für die Bemaßung 0), standen dort keine.
    ''' </summary>
    <Fact>
    Public Sub Bemassungsseiten_DruckenMasspfeile()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bm_aa_" & Guid.NewGuid().ToString("N")))
            Dim l_Engine As New Galnelio.PrintEngine(True, AddressOf PVscout.Sprache.Sprache.getText, AddressOf PVscout.Sprache.Sprache.getText, ModPVscout.g_projekt, Galnelio.PrintEngine.dictAnzahlen)
            l_Engine.addPrintRage(New Galnelio.PVscout.PrintRangeDachzeichnung(ModPVscout.g_projekt.Daecherliste(0), False, False, False, False, False, True, True, True, True, False, False, False, False, False))
            l_Engine.startPrintingPDF(Nothing, "Bemassung", False, True, Nothing, False, True)

            Assert.True(dunkel(DirectCast(l_Engine.PrintToImage.BilderListe(0), Bitmap), 410, 1020, 436, 1090))
            Assert.True(dunkel(DirectCast(l_Engine.PrintToImage.BilderListe(2), Bitmap), 1380, 835, 1398, 880))
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Auf der Druckseite nur Bemaßung innen gewählt (ModDruck.drucken, der PDF-Weg): die eine Seite bemaßt das
    ''' Modulfeld innerhalb des Dachs (rechts am Feld), links neben dem Dach steht nichts. Solange ModDruck die Wahl
    ''' außen und innen vertauscht weitergab, kam die Seite mit den Maßpfeilen außen.
    ''' </summary>
    <Fact>
    Public Sub BemassungInnen_DruecktDieSeiteInnen()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Programmstart()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bm_in_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen, True)
            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)
            Dim l_Bild As PdfSharp.Pdf.PdfDictionary = CType(CType(PdfSharp.Pdf.IO.PdfReader.Open(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single(), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import).Pages(0).Resources.Elements.GetDictionary("/XObject").Elements.Values.First(), PdfSharp.Pdf.Advanced.PdfReference).Value, PdfSharp.Pdf.PdfDictionary)
            Dim l_Breite As Integer = l_Bild.Elements.GetInteger("/Width"), l_Roh As Byte() = l_Bild.Stream.UnfilteredValue
            Dim dunkel = Function(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer) Enumerable.Range(x1, x2 - x1).Any(Function(x) Enumerable.Range(y1, y2 - y1).Any(Function(y) l_Roh((y * l_Breite + x) * 3) < 128))
            Assert.False(dunkel(410, 1020, 436, 1090))
            Assert.True(dunkel(1290, 1020, 1320, 1090))
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub
End Class
