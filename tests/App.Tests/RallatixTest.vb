Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports System.Reflection
Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung

''' <summary>
''' RALLATIX: Bildschirm, Haken, ein- und zweilagige Schienen, Stückliste.
''' </summary>
Public Class RallatixTest
    ' Die Haken der Hersteller, die mitgeliefert werden (008_Galnelio/data/Datenbank,
    ' Datenbank_&lt;Hersteller&gt;_Haken.dat, aus datenbanken_erzeugen/erzeuge.cs).
    ''' <summary>
    ''' RALLATIX im Auswahlrahmen gewählt (Ziegel-Satteldach 30°): sein Bildschirm bietet die Haken der Tabelle an,
    ''' die auf Dachpfannen passen (die Wahl warf mit leerer Hakenliste), und baut sein System mit dem gewählten Haken.
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_im_Rahmen_baut_sein_System_mit_dem_Haken_der_Tabelle()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Dim haken = b.comboDachhaken.Items.OfType(Of RALLATIX.Artikel.Haken)().ToList()
                Assert.Contains("5980802001", haken.Select(Function(h) h.Artikelnummer))
                Dim gs = Assert.IsType(Of PVscout.BaseGestellsystem.RallaTix)(CType(b.Parent, FrmGestellsystem).Gestellsystem)
                Assert.Equal(haken(0).Artikelnummer, CType(gs.Dachhaken, RALLATIX.Artikel.Haken).Artikelnummer)
                Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                ' gelegt: 4 Modulfelder je 2 Schienen
                Assert.Equal(8, GestellsystemHerstellerTest.Lege(gs, bedarf, False, True).Count)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Der Rückgängig-Schritt (UserDachZeichnung.DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck) hält eine
    ''' Kopie des Dachs (Verlauf, über Dachzeichnung.WriteXml/ReadXml): ein Dach mit dem RALLATIX-System und dem Haken der
    ''' Tabelle wird kopiert (die Kopie warf, solange der Haken seine Felder unter Namen schrieb, die keine XML-Namen sind).
    ''' </summary>
    <Fact>
    Public Sub Dach_mit_Haken_wird_fuer_den_Rueckgaengig_Schritt_kopiert()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Dim gs = CType(CType(b.Parent, FrmGestellsystem).Gestellsystem, PVscout.BaseGestellsystem.RallaTix)
                Dim dach = CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.BaseGestellsystem = gs
                dach.Gestellsystem = gs.IGestellsystem
                Dim schritt As New Galnelio.Dachzeichnung.Data.Verlauf(dach.ID, Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.MODUL_PLATZIEREN, dach)
                Assert.Equal(dach.Dacheindeckung, schritt.DatenDachzeichnung.Dacheindeckung)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.

    ''' <summary>
    ''' RALLATIX auf dem Ziegel-Satteldach: seine Typliste ist die platzierte und zeigt die Typen für dieses Dach (der
    ''' Designer legte Steuerelemente unter anderen Namen, der Code füllte nie platzierte); zweilagig dort gewählt baut das
    ''' zweilagige System (das je Modulspalte Modulträgerschienen legt, RallatixTest) mit der dort gewählten Trägerschiene.
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Bildschirm_baut_Typ_und_Schiene_seiner_Listen()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.RallaTix, UserGestellsystemRALLATIX)("RALLATIX",
            Sub(b)
                Assert.Same(b.grpGestellsystem, b.comboGestellsystemTyp.Parent)
                Assert.Same(b, b.grpGestellsystem.Parent)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG, b.comboGestellsystemTyp.Items.OfType(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.True(b.comboTraegerProfilArt.Items.Count > 1)
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RALLATIX_ZWEILAGIG
                b.comboTraegerProfilArt.SelectedIndex = 1
                Dim gs = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.RallaTix)
                Dim zweilagig = Assert.IsType(Of PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem)(gs.IGestellsystem)
                Assert.Same(b.comboTraegerProfilArt.SelectedItem, zweilagig.ModulTraegerschienentyp)
                ' die Eindeckung des Dachs, in der (verborgenen) Liste gewählt, schreibt OK ins Dach zurück
                Assert.Equal(Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).Dacheindeckung)
            End Sub,
            Sub()
                ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
                ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
            End Sub)
    End Sub

    ' Die Stücklisten der Hersteller RALLATIX, MiveTro, Obrotor und welvinex mit verschalteten
    ' Modulen, wie die Seite Stückliste sie zeigt.

    ''' <summary>
    ''' RALLATIX auf dem Ziegel-Satteldach (sein einlagiges Klemmsystem, 4 Felder je 2 Schienen): je Endklemme (4 Felder
    ''' zu 4) die Schraube M8x25 (Schraube.getArtNrSchraubeFuerEndklemme) und die Klemmschraube 8000946 der Schiene ohne
    ''' Nutenstein, aus Datenbank_RALLATIX_Schraube.dat (vorher keine Tabelle: die Liste hielt nur die Module).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Einlagig_listet_die_Schrauben_seiner_Endklemmen()
        Dim l_Zeilen = MiveTroTest.Stueckliste(Of PVscout.BaseGestellsystem.RallaTix)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, "RALLATIX", AddressOf MiveTroTest.RALLATIXLeeren)
        Assert.Equal("16", l_Zeilen(RALLATIX.Artikel.Schraube.c_ARTNR_M8x25))
        Assert.Equal("16", l_Zeilen("8000946"))
    End Sub

    ''' <summary>
    ''' RALLATIX einlagig, zwei Module quer nebeneinander auf Sparren: die Schienen laufen waagrecht unter der Reihe, an
    ''' der Fuge zwischen den Modulen sitzt je Schiene eine Mittelklemme, zusammen 2 (gezählt wurde je Modulspalte: 0).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Einlagig_zaehlt_die_Mittelklemmen_quer_liegender_Module_entlang_der_Schienen()
        Dim l_modul As Galnelio.Artikel.PVModul = GestellsystemModulfeldTest.Modul()
        Dim l_haken As New Global.RALLATIX.Artikel.Haken()
        l_haken.StatikWerteTabelle = Tabelle()
        Dim l_schiene As New Global.RALLATIX.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.RallaTix()
        l_basis.erzeugeIGestellsystem(New PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem(l_haken, l_modul, 0.5D, 0.85D, 30D, l_schiene, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM, False, False))
        Using l_fenster As New Form()
            Dim l_felder As New List(Of IModulFeld)
            Dim l_roof As RoofElemente = LegeQuer(l_fenster, l_basis, l_modul, l_felder)
            Assert.NotEmpty(l_roof.ListeSchienen)
            Assert.All(l_roof.ListeSchienen, Sub(s) Assert.True(s.istHorizontal))
            Assert.Equal(2, l_felder.Sum(Function(f) CType(f, Global.RALLATIX.Modulfeld.KlemmenEinlagig).anzahlMittelklemmen))
        End Using
    End Sub

    ' The RALLATIX two-layer clamp field lays its carrier rails with the routine of
    ' KlemmenZweilagig.3.vb.

    Friend Shared Function Tabelle() As Galnelio.Statik.StatikWerteTabelle
        Return New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader("Neigung;Hoehe;Wind;1.0" & vbCrLf & "45;1.0;1.0;1.3" & vbCrLf))
    End Function

    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_Abstand As Size, ByVal p_ManuellerAbstand As Single)
        r_Abstand = New Size(20, 20)
    End Sub

    ''' <summary>
    ''' Rafter roof 1800 x 1100 mm, rafters at 20, 80 and 140 cm; two modules (600 x 400 mm) side by
    ''' side in landscape; the field lays its system as the roof drawing does.
    ''' </summary>
    Private Shared Function LegeRallatixZweilagig(ByVal p_Fenster As Form, ByVal r_Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe) As RoofElemente
        Dim l_modul As New Galnelio.Artikel.PVModul()
        l_modul.Laenge_mm = 600
        l_modul.Breite_mm = 400
        l_modul.Hersteller = "Test"
        Dim l_haken As New Global.RALLATIX.Artikel.Haken()
        l_haken.StatikWerteTabelle = Tabelle()
        Dim l_schiene As New Global.RALLATIX.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.RallaTix()
        l_basis.erzeugeIGestellsystem(New PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem(l_haken, l_modul, 0.5D, 0.85D, 30D, False, l_schiene, l_schiene,
                                      Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM, False))
        Dim l_dach As New UserRoofComplete()
        p_Fenster.Controls.Add(l_dach)
        Dim l_daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        l_daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
            New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
        l_daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        l_daten.AbstandDachkonstruktion_cm = 60
        l_daten.BreiteDachkonstruktion_cm = 8
        l_daten.BaseGestellsystem = l_basis
        l_daten.Gestellsystem = l_basis.IGestellsystem
        l_daten.PVModul = l_modul
        l_dach.setDaten(l_daten)
        l_dach.importDatenAusDatenDachzeichnung(l_daten)
        l_dach.SizeInCM = New Size(180, 110)
        l_dach.UpdateFactor(New Size(190, 120), 10)
        l_dach.UpdateModul(l_modul, False)
        Dim l_roof As RoofElemente = l_dach.RoofElemente
        For Each l_links_cm As Integer In {20, 80, 140}
            l_roof.GesamteDachkonstruktionAufDach.Add(New Controls.Dachkonstruktion(l_links_cm, New PointF(l_links_cm, 0), 1, l_roof, New SizeF(8, 110), Galnelio.Typ.Dachkonstruktion.SPARRENDACH))
        Next
        AddHandler l_roof.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
        l_roof.AddModulAb(0, 110, 2, 1, False, -1, True)

        Dim l_felder As ICollection(Of IModulFeld) = CType(l_basis.IGestellsystem.IModulfeld, IModulFeld).erzeugeZusammenGefassteModulFelder(l_roof.ListePVModule, 20, 20, 20, 20, l_dach, 0)
        For Each l_feld As IModulFeld In l_felder
            l_feld.setzeGestellsystem()
            l_feld.setzeGestellsystemInRoofelemente(l_roof, r_Bedarf)
        Next
        Return l_roof
    End Function

    <Fact>
    Public Sub RALLATIX_Zweilagig_legt_Modultraegerschienen_je_Modulspalte()
        Using l_fenster As New Form()
            Dim l_bedarf As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
            Dim l_roof As RoofElemente = LegeRallatixZweilagig(l_fenster, l_bedarf)
            Dim l_links_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Left_cm)
            Dim l_oben_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Top_cm)
            Dim l_traeger = l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.OhneVerbindung)
            ' Two upright rails per module column at 20 % and 80 % of its 60 cm width (the second
            ' column starts 2 cm further on), over the 40 cm column, 1 cm wide (100 mm / 100).
            Assert.Equal({12.0, 48.0, 74.0, 110.0}, l_traeger.Select(Function(s) Math.Round(s.Left_cm - l_links_cm, 1)).OrderBy(Function(x) x).ToArray())
            Assert.All(l_traeger, Sub(s) Assert.Equal(40.0, Math.Round(s.RailSize.Height, 1)))
            Assert.All(l_traeger, Sub(s) Assert.Equal(0.0, Math.Round(s.Top_cm - l_oben_cm, 1)))
            Assert.All(l_traeger, Sub(s) Assert.Equal(1.0F, s.RailSize.Width))
            ' the parts list: two end clamps per carrier rail
            Assert.Equal(8, l_bedarf.AnzahlEndklemmen_St)
        End Using
    End Sub

    ' Zweilagige Systeme, deren Grundschienen frei (quer zu den Sparren) über dem
    ' Modulfeld liegen, wenn die Module quer liegen (DatenDachzeichnung.GrundschienenParallelZurDk).

    ''' <summary>
    ''' Sparrendach 1800 x 1100 mm, Sparren 8 cm breit bei 20, 80 und 140 cm; zwei Module (600 x 400 mm)
    ''' quer nebeneinander ab der unteren linken Ecke; legt das System des Modulfelds wie die Dachzeichnung.
    ''' </summary>
    Friend Shared Function LegeQuer(ByVal p_Fenster As Form, ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_Modul As Galnelio.Artikel.PVModul, Optional ByVal r_Felder As List(Of IModulFeld) = Nothing) As RoofElemente
        Dim l_dach As New UserRoofComplete()
        p_Fenster.Controls.Add(l_dach)
        Dim l_daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        l_daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
            New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
        l_daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        l_daten.AbstandDachkonstruktion_cm = 60
        l_daten.BreiteDachkonstruktion_cm = 8
        l_daten.BaseGestellsystem = p_Basis
        l_daten.Gestellsystem = p_Basis.IGestellsystem
        l_daten.PVModul = p_Modul
        l_dach.setDaten(l_daten)
        l_dach.importDatenAusDatenDachzeichnung(l_daten)
        l_dach.SizeInCM = New Size(180, 110)
        l_dach.UpdateFactor(New Size(190, 120), 10)
        l_dach.UpdateModul(p_Modul, False)
        Dim l_roof As RoofElemente = l_dach.RoofElemente
        For Each l_links_cm As Integer In {20, 80, 140}
            l_roof.GesamteDachkonstruktionAufDach.Add(New Controls.Dachkonstruktion(l_links_cm, New PointF(l_links_cm, 0), 1, l_roof, New SizeF(8, 110), Galnelio.Typ.Dachkonstruktion.SPARRENDACH))
        Next
        AddHandler l_roof.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
        l_roof.AddModulAb(0, 110, 2, 1, False, -1, True)

        Dim l_felder As ICollection(Of IModulFeld) = CType(p_Basis.IGestellsystem.IModulfeld, IModulFeld).erzeugeZusammenGefassteModulFelder(l_roof.ListePVModule, 20, 20, 20, 20, l_dach, 0)
        Dim l_bedarf As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
        For Each l_feld As IModulFeld In l_felder
            l_feld.setzeGestellsystem()
            l_feld.setzeGestellsystemInRoofelemente(l_roof, l_bedarf)
        Next
        If r_Felder IsNot Nothing Then r_Felder.AddRange(l_felder)
        Return l_roof
    End Function

    ''' <summary>
    ''' RALLATIX zweilagig, Module quer auf Sparren: die Grundschienen liegen frei, waagrecht über dem
    ''' 40 cm hohen Feld, mit dem Kragarm des Systems (30 % der Modulbreite 400 mm = 12 cm) vom Feldrand
    ''' eingerückt: innen 40 - 2 * 12 = 16 cm, kürzer als die Spannweite 1.3 m, also 2 Schienen, ihre
    ''' Mitten 12 und 28 cm unter der Feldoberkante, 10 cm breit (SchienenbreiteZweindimensional_m).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Zweilagig_legt_Grundschienen_frei_mit_dem_Kragarm()
        Dim l_modul As New Galnelio.Artikel.PVModul()
        l_modul.Laenge_mm = 600
        l_modul.Breite_mm = 400
        l_modul.Hersteller = "Test"
        Dim l_haken As New Global.RALLATIX.Artikel.Haken()
        l_haken.StatikWerteTabelle = Tabelle()
        Dim l_schiene As New Global.RALLATIX.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.RallaTix()
        l_basis.erzeugeIGestellsystem(New PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem(l_haken, l_modul, 0.5D, 0.85D, 30D, False, l_schiene, l_schiene,
                                      Global.RALLATIX.Typ.Klemmsystem.ALUMINIUM, False))
        Using l_fenster As New Form()
            Dim l_roof As RoofElemente = LegeQuer(l_fenster, l_basis, l_modul)

            Dim l_oben_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Top_cm)
            Dim l_grund = l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene)
            Assert.Equal({12.0F, 28.0F}, l_grund.Select(Function(s) s.Top_cm + s.RailSize.Height / 2 - l_oben_cm).ToArray())
            Assert.All(l_grund, Sub(s) Assert.Equal(10.0F, s.RailSize.Height))
        End Using
    End Sub

    ''' <summary>
    ''' Die Kopie des Einlegesystems (Copy, etwa für den Rückgängig-Schritt) behält den Grundträgerschienentyp und
    ''' gleicht dem Original (die Kopie hatte keinen, verglich ungleich und rechnete Grundschienen ohne Typ).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Einlegesystem_Kopie_behaelt_den_Grundtraegerschienentyp()
        Dim l_grund As New Global.RALLATIX.Typ.Schienentyp()
        Dim l_system As New PVscout.Gestellsystem.RALLATIX.EinlegeSystem(Nothing, Nothing, 0.5D, 0.85D, 30D, False,
                                                                         New Global.RALLATIX.Typ.Schienentyp(), l_grund, False)
        Dim l_kopie = CType(l_system.Copy(), PVscout.Gestellsystem.RALLATIX.EinlegeSystem)
        Assert.Same(l_grund, l_kopie.GrundTraegerschienentyp)
        Assert.True(l_system.Equals(l_kopie))
    End Sub

    ''' <summary>
    ''' Ein gespeichertes einlagiges RALLATIX-System, dessen Schienentyp es in dieser Version nicht mehr gibt: der Rest
    ''' des Systems wird gelesen (der fehlende Typ warf eine NullReferenceException, und alles danach blieb ungelesen).
    ''' </summary>
    <Fact>
    Public Sub RALLATIX_Einlagig_liest_nach_einem_unbekannten_Schienentyp_weiter()
        Dim l_xml As String = "<Gestellsystem><Befestigungsmittel Type=""RALLATIX.Typ.Umbenannt, App""><Name>S</Name></Befestigungsmittel>" &
                              "<Neigung_Grad>35</Neigung_Grad><HammerkopfSchraubeZwischenBFMundSchiene>true</HammerkopfSchraubeZwischenBFMundSchiene></Gestellsystem>"
        Dim l_system As New PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem()
        Using l_reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_xml))
            l_reader.MoveToContent()
            l_system.ReadXml(l_reader)
        End Using
        Assert.Equal(35D, l_system.Dachneigung_Grad)
        Assert.True(l_system.HammerkopfSchraubeZwischenBFMundSchiene)
    End Sub

End Class
