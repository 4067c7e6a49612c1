Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' Issues 15 and 16: zweilagige Systeme, deren Grundschienen frei (quer zu den Sparren) über dem
''' Modulfeld liegen, wenn die Module quer liegen (DatenDachzeichnung.GrundschienenParallelZurDk).
''' </summary>
Public Class Z6Test

    ''' <summary>Spannweitentabelle: bis 45°, 1 m Modulhöhe, 1 kN/m² Wind und Schnee 1.3 (m).</summary>
    Private Shared Function Tabelle() As Galnelio.Statik.StatikWerteTabelle
        Return New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader("Neigung;Hoehe;Wind;1.0" & vbCrLf & "45;1.0;1.0;1.3" & vbCrLf))
    End Function

    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_IstHochkant As Boolean, ByRef r_Abstand As Size, ByVal p_ManuellerAbstand As Single)
        r_Abstand = New Size(20, 20)
    End Sub

    ''' <summary>
    ''' Sparrendach 1800 x 1100 mm, Sparren 8 cm breit bei 20, 80 und 140 cm; zwei Module (600 x 400 mm)
    ''' quer nebeneinander ab der unteren linken Ecke; legt das System des Modulfelds wie die Dachzeichnung.
    ''' </summary>
    Private Shared Function LegeQuer(ByVal p_Fenster As Form, ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_Modul As Galnelio.Artikel.PVModul, Optional ByVal r_Felder As List(Of IModulFeld) = Nothing) As RoofElemente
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
    ''' welvinex Wasefix (vertikales Einlegesystem, zweilagig), Module quer auf Sparren: eine freie
    ''' Grundschiene, denn der Kragarm des Systems (0.3 m) ist größer als das halbe 40 cm hohe Feld;
    ''' sie liegt in seiner Mitte (20 cm unter der Oberkante), 10 cm breit, über die 122 cm Feldbreite
    ''' und je 5 cm Zugabe (132 cm ab -5 cm). Die Einlegeschienen laufen senkrecht an den Spaltenrändern
    ''' (4), 10 cm breit (SchienenbreiteEindimensional_m), je 40 cm + 2 * Endklemmabstand + Toleranz lang.
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Wasefix_legt_Grund_und_Einlegeschienen()
        Dim l_modul As New Galnelio.Artikel.PVModul()
        l_modul.Laenge_mm = 600
        l_modul.Breite_mm = 400
        l_modul.Hersteller = "Test"
        Dim l_schiene As New Global.welvinex.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.welvinex()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, l_modul, 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      New Global.welvinex.Artikel.Haken(), l_schiene, 0, Global.welvinex.Typ.Befestigungsart.HUTKLEMMSTUECK)
        Using l_fenster As New Form()
            Dim l_felder As New List(Of IModulFeld)
            Dim l_roof As RoofElemente = LegeQuer(l_fenster, l_basis, l_modul, l_felder)

            Dim l_oben_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Top_cm)
            Dim l_grund = Assert.Single(l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene))
            Assert.Equal(20.0F, l_grund.Top_cm + l_grund.RailSize.Height / 2 - l_oben_cm)
            Assert.Equal(New SizeF(132, 10), l_grund.RailSize)
            Assert.Equal(-5.0F, l_grund.Left_cm)
            Dim l_einlege = l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.EINLEGESCHIENE)
            Assert.Equal(4, l_einlege.Count)
            Assert.All(l_einlege, Sub(s) Assert.True(s.RailSize.Width = 10 AndAlso s.RailSize.Height > 40))
            ' Schienen am linken Feldrand verlängern (Dachmenü): läuft ohne Ausnahme durch
            Dim l_links = l_roof.ListePVModule.OrderBy(Function(m) m.Left_cm).First()
            Assert.Null(Record.Exception(Sub() Assert.Single(l_felder).schienenVerlaengern(l_links, Galnelio.Typ.Richtung.LINKS)))
        End Using
    End Sub

    ''' <summary>
    ''' welvinex Sewafix (waagrechtes Einlegesystem): die Einlegeschienen laufen waagrecht am oberen und
    ''' unteren Rand der Modulreihe, ihre Mitten um den halben Modulabstand des Systems (3.2 cm / 2 = 1.6 cm)
    ''' außerhalb der Reihe (-1.6 und 41.6 cm), 10 cm breit, lang 122 cm + 2 * 3.1 cm Endklemmabstand = 128.2 cm
    ''' ab -3.1 cm.
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Sewafix_legt_Einlegeschienen_an_die_Reihenraender()
        Dim l_modul As New Galnelio.Artikel.PVModul()
        l_modul.Laenge_mm = 600
        l_modul.Breite_mm = 400
        l_modul.Hersteller = "Test"
        Dim l_schiene As New Global.welvinex.Typ.Schienentyp(Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.welvinex()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.Einlegesystem, l_modul, 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      New Global.welvinex.Artikel.Haken(), l_schiene, 0, Global.welvinex.Typ.Befestigungsart.HUTKLEMMSTUECK)
        Using l_fenster As New Form()
            Dim l_felder As New List(Of IModulFeld)
            Dim l_roof As RoofElemente = LegeQuer(l_fenster, l_basis, l_modul, l_felder)

            Dim l_oben_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Top_cm)
            Dim l_einlege = l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.EINLEGESCHIENE)
            Assert.Equal({-1.6, 41.6}, l_einlege.Select(Function(s) Math.Round(s.Top_cm + s.RailSize.Height / 2 - l_oben_cm, 1)).ToArray())
            Assert.All(l_einlege, Sub(s) Assert.Equal(New SizeF(128.2F, 10), s.RailSize))
            ' Schienen am oberen Feldrand verlängern (Dachmenü): läuft ohne Ausnahme durch
            Dim l_oben = l_roof.ListePVModule.OrderBy(Function(m) m.Left_cm).First()
            Assert.Null(Record.Exception(Sub() Assert.Single(l_felder).schienenVerlaengern(l_oben, Galnelio.Typ.Richtung.OBEN)))
        End Using
    End Sub

End Class
