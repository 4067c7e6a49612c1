Imports System.Linq
Imports Xunit
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung

''' <summary>
''' welvinex: Bildschirm mit der Befestigungsart, Wasefix und Sewafix legen ihre Schienen.
''' </summary>
Public Class WelvinexTest
    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.
    ''' <summary>
    ''' welvinex auf dem Ziegel-Satteldach: sein Bildschirm zeigt die Befestigungsarten (initSchrauben rief nichts, die
    ''' Liste blieb leer); die dort gewählte ist die des gebauten Systems, und das Dach mit ihm wird für den
    ''' Rückgängig-Schritt des Füllens kopiert.
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Bildschirm_nimmt_die_gewaehlte_Befestigungsart()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.welvinex, UserGestellsystemWelvinex)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE,
            Sub(b)
                Assert.Equal(2, b.comboBefestigungsart.Items.Count)
                b.comboBefestigungsart.SelectedItem = welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.welvinex)
                Assert.Same(welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK, gestell.Befestigungsart)
                Dim dach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.Gestellsystem = gestell.IGestellsystem
                Assert.NotNull(dach.Copy())
            End Sub)
    End Sub

    ' Zweilagige Systeme, deren Grundschienen frei (quer zu den Sparren) über dem
    ' Modulfeld liegen, wenn die Module quer liegen (DatenDachzeichnung.GrundschienenParallelZurDk).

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
        Dim l_schiene As New Global.welvinex.Typ.Schienentyp(RallatixTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.welvinex()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, l_modul, 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      New Global.welvinex.Artikel.Haken(), l_schiene, 0, Global.welvinex.Typ.Befestigungsart.HUTKLEMMSTUECK)
        Using l_fenster As New Form()
            Dim l_felder As New List(Of IModulFeld)
            Dim l_roof As RoofElemente = RallatixTest.LegeQuer(l_fenster, l_basis, l_modul, l_felder)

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
        Dim l_schiene As New Global.welvinex.Typ.Schienentyp(RallatixTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim l_basis As New PVscout.BaseGestellsystem.welvinex()
        l_basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.Einlegesystem, l_modul, 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                      New Global.welvinex.Artikel.Haken(), l_schiene, 0, Global.welvinex.Typ.Befestigungsart.HUTKLEMMSTUECK)
        Using l_fenster As New Form()
            Dim l_felder As New List(Of IModulFeld)
            Dim l_roof As RoofElemente = RallatixTest.LegeQuer(l_fenster, l_basis, l_modul, l_felder)

            Dim l_oben_cm As Single = l_roof.ListePVModule.Min(Function(m) m.Top_cm)
            Dim l_einlege = l_roof.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.EINLEGESCHIENE)
            Assert.Equal({-1.6, 41.6}, l_einlege.Select(Function(s) Math.Round(s.Top_cm + s.RailSize.Height / 2 - l_oben_cm, 1)).ToArray())
            Assert.All(l_einlege, Sub(s) Assert.Equal(New SizeF(128.2F, 10), s.RailSize))
            ' Schienen am oberen Feldrand verlängern (Dachmenü): läuft ohne Ausnahme durch
            Dim l_oben = l_roof.ListePVModule.OrderBy(Function(m) m.Left_cm).First()
            Assert.Null(Record.Exception(Sub() Assert.Single(l_felder).schienenVerlaengern(l_oben, Galnelio.Typ.Richtung.OBEN)))
        End Using
    End Sub

    ''' <summary>
    ''' welvinex-Haken, dessen Liste der geeigneten Dacheindeckungen vor der Dacheindeckung ein fremdes Element hat: das
    ''' Lesen endet und hat die Dacheindeckung (vorher blieb die Schleife auf dem fremden Element stehen, das Lesen endete nie).
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Haken_liest_Dacheindeckungen_nach_fremdem_Element()
        Dim l_Haken As New Global.welvinex.Artikel.Haken()
        Dim l_Lesen = System.Threading.Tasks.Task.Run(
            Sub()
                Using l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Haken><GeeigneteDacheindeckungstypen><Hinweis>neu</Hinweis><Dacheindeckung><TextKey>ZIEGEL</TextKey></Dacheindeckung></GeeigneteDacheindeckungstypen></Haken>"))
                    l_Reader.MoveToContent()
                    l_Haken.ReadXml(l_Reader)
                End Using
            End Sub)
        Assert.True(l_Lesen.Wait(TimeSpan.FromSeconds(30)))
        Assert.Equal({"ZIEGEL"}, l_Haken.GeeigneteDacheindeckungstypen.Select(Function(d) d.TextKey).ToArray())
    End Sub

    ''' <summary>
    ''' Die Kopie einer welvinex-Klemme (so gibt die Datenbank eine Klemme nach Artikelnummer heraus) hat ihre
    ''' Befestigungsart (vorher fehlte sie der Kopie).
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Klemmenkopie_hat_die_Befestigungsart()
        Dim l_Klemme As New Global.welvinex.Artikel.Klemme()
        l_Klemme.Artikelnummer = "K1"
        l_Klemme.Befestigungsart = Global.welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK
        Assert.Equal("K1", l_Klemme.Copy().Artikelnummer)
        Assert.Same(Global.welvinex.Typ.Befestigungsart.FLACHKLEMMSTUECK, l_Klemme.Copy().Befestigungsart)
    End Sub

    ''' <summary>
    ''' Eine welvinex-Schiene ohne Schienentyp gleicht ihrer Kopie (vorher galten zwei fehlende Schienentypen als
    ''' verschieden, und die Schiene war keiner Schiene gleich).
    ''' </summary>
    <Fact>
    Public Sub Welvinex_Schiene_ohne_Schienentyp_gleicht_ihrer_Kopie()
        Dim l_Schiene As New Global.welvinex.Artikel.Schiene()
        l_Schiene.Artikelnummer = "S1"
        l_Schiene.SchienenLaenge_mm = 6000
        Assert.True(Global.welvinex.Artikel.Schiene.Equals(l_Schiene, New Global.welvinex.Artikel.Schiene(l_Schiene)))
    End Sub

End Class
