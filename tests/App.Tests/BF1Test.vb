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

    ''' <summary>
    ''' Hinter dem ERP-Schalter (ERPFaehig bleibt aus; der Partner QuavitecSharp wie checkERPImportStart ihn
    ''' setzt): der Export des Projekts (starteERPExport mit dem Projektpfad, wie ERP-Bestellung abschließen ihn
    ''' aufruft) schreibt die Auftragsdatei: Kommission, Nennleistung (12 x 400 W) und je Position der
    ''' berechneten Stückliste einen Satz.
    ''' </summary>
    <Fact>
    Public Sub ErpExportQuavitec_SchreibtDenAuftrag()
        Dim l_Ordner As String = Path.Combine(Path.GetTempPath(), "bf1_erp_" & Guid.NewGuid().ToString("N"))
        Dim l_PartnerVorher As Galnelio.ERP.Partner = Galnelio.ERP.ERPConnetion.Partner
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = X20Test.vollesProjekt(Path.Combine(l_Ordner, "auftrag"))
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe()
            ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True)
            Galnelio.ERP.ERPConnetion.Partner = New Galnelio.ERP.Partner(Galnelio.ERP.Partner.ERPPartner.QuavitecSharp)
            Try
                Dim l_Export As Reflection.MethodInfo = GetType(ModPVscout).GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Single(
                    Function(p_M) p_M.Name = "starteERPExport" AndAlso p_M.GetParameters().Length = 3 AndAlso p_M.GetParameters()(2).ParameterType Is GetType(Boolean))
                l_Export.Invoke(Nothing, {ModPVscout.g_projekt.getPath, False, True})

                Dim l_Order As System.Xml.Linq.XElement = System.Xml.Linq.XDocument.Load(Path.Combine(l_Ordner, "auftrag")).Root.Element("order")
                Assert.Equal("Haus Süd", l_Order.Element("commission").Value)
                Assert.Equal("4.8", l_Order.Element("nominalPower").Value)
                Assert.Equal({"12 Stk", "1 Stk"}, l_Order.Element("positions").Elements("position").Select(Function(p_Satz) p_Satz.Element("quantity").Element("amount").Value & " " & p_Satz.Element("quantity").Element("unit").Value).ToArray())
            Finally
                Galnelio.ERP.ERPConnetion.Partner = l_PartnerVorher
                If Directory.Exists(l_Ordner) Then Directory.Delete(l_Ordner, True)
            End Try
        End Using
    End Sub

End Class
