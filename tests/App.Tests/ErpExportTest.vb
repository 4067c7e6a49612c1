Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Der ERP-Export (Quavitec) hinter der Lizenzprüfung: der Auftrag im Pfad des Projekts.
''' </summary>
Public Class ErpExportTest
    ''' <summary>
    ''' Der Export in die Datei p_Pfad, wie ERP-Bestellung abschließen ihn startet (starteERPExport(Pfad, False, True)).
    ''' </summary>
    Private Shared Sub starteERPExport(ByVal p_Pfad As String)
        GetType(ModPVscout).GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Single(
            Function(p_M) p_M.Name = "starteERPExport" AndAlso p_M.GetParameters().Length = 3 AndAlso p_M.GetParameters()(2).ParameterType Is GetType(Boolean)).Invoke(Nothing, {p_Pfad, False, True})
    End Sub

    ' Der Projektausdruck mit zwei gewählten Teilen und die Lage der
    ' Wirtschaftlichkeitstabellen auf ihrer Seite.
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
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(l_Ordner, "auftrag"))
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe()
            ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True)
            Galnelio.ERP.ERPConnetion.Partner = New Galnelio.ERP.Partner(Galnelio.ERP.Partner.ERPPartner.QuavitecSharp)
            Try
                starteERPExport(ModPVscout.g_projekt.getPath)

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

    ''' <summary>
    ''' Hinter dem ERP-Schalter mit dem Partner Vellemex: der Export eines Projekts ohne Kundendaten (starteERPExport) schreibt
    ''' die Projektdatei ohne Kundenadresse; der ERP-Start liest sie wieder ein (Vellemex_Projekt.Laden,
    ''' uebernehmeVellemexProjekt): das Projekt behält seinen Namen, die Kundendaten bleiben leer.
    ''' </summary>
    <Fact>
    Public Sub ErpExportVellemex_OhneKundendaten_WirdWiederEingelesen()
        Dim l_Ordner As String = Path.Combine(Path.GetTempPath(), "erp_vellemex_" & Guid.NewGuid().ToString("N"))
        Dim l_Datei As String = Path.Combine(l_Ordner, "projekt.solfx")
        Dim l_PartnerVorher As Galnelio.ERP.Partner = Galnelio.ERP.ERPConnetion.Partner
        Dim l_StandorteVorher As Galnelio.StandortListe = ModPVscout.g_StandortListe
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(l_Datei)
            ModPVscout.g_projekt.Kundendaten = Nothing
            ' ohne Dach: sein Modul steht in keiner Moduldatenbank, aus der der Export die Nennleistung liest
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_StandortListe = New Galnelio.StandortListe(l_Ordner, Nothing)
            Galnelio.ERP.ERPConnetion.Partner = New Galnelio.ERP.Partner(Galnelio.ERP.Partner.ERPPartner.Vellemex)
            Try
                starteERPExport(l_Datei)

                Galnelio.ERP.ERPConnetion.uebernehmeVellemexProjekt(Galnelio.ERP.Vellemex.Vellemex_Projekt.Laden(l_Datei))
                Assert.Equal("Haus Süd", ModPVscout.g_projekt.Projektdaten.Projektname)
                Assert.Null(ModPVscout.g_projekt.Kundendaten.Name)
            Finally
                Galnelio.ERP.ERPConnetion.Partner = l_PartnerVorher
                ModPVscout.g_StandortListe = l_StandorteVorher
                If Directory.Exists(l_Ordner) Then Directory.Delete(l_Ordner, True)
            End Try
        End Using
    End Sub

End Class
