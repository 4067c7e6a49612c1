Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' Issue 15, group B: the RALLATIX two-layer clamp field lays its carrier rails with the routine of
''' KlemmenZweilagig.3.vb.
''' </summary>
Public Class G3Test

    Private Shared Function Tabelle() As Galnelio.Statik.StatikWerteTabelle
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

End Class
