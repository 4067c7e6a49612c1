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
End Class
