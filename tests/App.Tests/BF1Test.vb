Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Wave 17 (bf1, issue 20): der Projektausdruck mit zwei gewählten Teilen und die Lage der
''' Wirtschaftlichkeitstabellen auf ihrer Seite.
''' </summary>
Public Class BF1Test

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
        Dim l_Start As New W18Start()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "bf1_druck_" & Guid.NewGuid().ToString("N")))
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
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "bf1_wirt_" & Guid.NewGuid().ToString("N")))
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

End Class
