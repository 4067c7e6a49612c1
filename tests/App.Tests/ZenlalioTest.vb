Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Data
Imports Xunit
Imports System.Reflection
Imports Galnelio.Dachzeichnung
Imports PVscout.Gestellsystem
Imports System.Linq

''' <summary>
''' Zenlalio: Bildschirm, Modulfelder auf dem Flachdach, Stückliste.
''' </summary>
Public Class ZenlalioTest
    ' Die Stücklisten von LANDANEX, Zenlalio und elmenia mit verschalteten Modulen.
    ''' <summary>
    ''' Zenlalio einlagig, wie sein Bildschirm es baut (Trägerprofil UNI, Schienen von 6 m): "Statik berechnen" legt je Modul
    ''' zwei Schienen von 460 mm; die Stückliste hat den Haken "Einlagig Standard" und die Schiene UNI 6000 als ganze Stangen:
    ''' 8 * (460 + 56) mm = 4,1 m, eine Stange von 6 m (vorher fand die Stückliste die gelegten Montageschienen nicht in der
    ''' Bedarfsliste: die Zeichnung nahm die Bedarfsliste der Felder ohne ihre Schienen).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Stueckliste_mit_Schiene_und_Haken()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Schiene = l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Schiene)
                Assert.Equal("UNI 6000", l_Schiene.Artikel.Artikelnummer)
                Assert.Equal(6D, l_Schiene.Anzahl)
                Assert.Equal("Einlagig Standard", l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Haken).Artikel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Zenlalio zweilagig, wie sein Bildschirm es baut (Sparrendach): 4 Module quer, "Statik berechnen" legt je Feld zwei
    ''' waagerechte Grundschienen über den Sparren und an jeder Kreuzung einen Haken; die Stückliste zählt sie (4 Felder je 2).
    ''' Vorher gab der Bildschirm dem Gestell keine Dachkonstruktion, das Feld setzte keinen Punkt und die Liste 0 Haken.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Zweilagig_Stueckliste_mit_Haken()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                b.FindForm().Show()
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), False, False)
                Assert.Equal(8D, l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Haken).Anzahl)
            End Sub,
            Sub()
                ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Zenlalio zweilagig gespeichert und geöffnet wie SaveProject / OpenProject (ProjektdateiDachTest): das Dach hat sein
    ''' System wieder, mit den Profilarten seiner Schienentypen (der Leser übersprang sie in der Datei ohne Einrückung, dann
    ''' passte keine Schiene der Tabelle zum Typ); seine Stückliste zählt wie vor dem Speichern 8 Haken und hat ihre Schienen.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Zweilagig_gespeichert_und_geoeffnet()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                b.FindForm().Show()
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                Dim l_Basis As PVscout.Dachzeichnung.BaseGestellsystem = CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True)
                Dim l_Dach = CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
                l_Dach.BaseGestellsystem = l_Basis
                l_Dach.Gestellsystem = l_Basis.IGestellsystem
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                Dim l_Standort = ModPVscout.g_projekt.Standort
                ModPVscout.g_projekt.Standort = Nothing
                Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ZenlalioOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                ModPVscout.g_projekt.Standort = l_Standort
                Dim l_Gelesen As New Projekt
                Galnelio.Helper.XML.Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False)
                IO.File.Delete(l_Datei)
                Dim l_Geoeffnet = CType(l_Gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.IsType(Of Global.PVscout.Gestellsystem.Zenlalio.Zweilagig)(l_Geoeffnet.BaseGestellsystem.IGestellsystem)
                Assert.Same(l_Geoeffnet.Gestellsystem, l_Geoeffnet.BaseGestellsystem.IGestellsystem)
                ' das geöffnete Dach im Projekt, wie OpenProject es setzt
                ModPVscout.g_projekt.Daecherliste.Clear()
                ModPVscout.g_projekt.Daecherliste.Add(l_Geoeffnet)
                ModPVscout.setzeSelektiertesDachID(l_Geoeffnet.ID)
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(l_Geoeffnet.BaseGestellsystem, False, False)
                Assert.Equal(8D, l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Haken).Anzahl)
                Assert.Contains(l_Liste.Items, Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Schiene)
            End Sub,
            Sub()
                ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Zenlalio zweilagig mit 4 Modulen hochkant: die Grundschienen liegen auf den Sparren (zwei Felder liegen über einem,
    ''' je eine Schiene von 60 cm), "Statik berechnen" setzt je Schiene 2 Haken, 18 cm von ihren Enden (Kragarm); die
    ''' Stückliste zählt 4. Vorher setzte das Feld Punkte nur an Kreuzungen der Schienen mit den Sparren, also keinen.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Zweilagig_hochkant_Haken_auf_den_Sparren()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)("Zenlalio",
            Sub(b)
                b.FindForm().Show()
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), False, True)
                Assert.Equal(4D, l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is Zenlalio.Artikel.Haken).Anzahl)
            End Sub,
            Sub()
                ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp().Clear()
                ModDatenbankZenlalio.getDatabaseSchieneZenlalio().Clear()
                ModDatenbankZenlalio.getDatabaseHakenZenlalio().Clear()
            End Sub)
    End Sub

    ' Zenlalio auf dem Flachdach: das System TRICF duo Süd, wie der GestellsystemManager es für
    ' den Hersteller baut (RenvotroTest), legt sein Gestell; seine Modulfelder teilen die Module dabei in Bereiche
    ' (TRICFduoSuedAufstaenderung.4/.6/.7) und ballastieren sie nach dem Bereich (.3).

    ''' <summary>
    ''' Flachdach 1800 x 1100 mm mit Kiesschüttung wie GestellsystemHerstellerTest.Lege, Module p_Spalten x p_Reihen
    ''' 400 x 600 mm ab der linken unteren Ecke; gibt die Modulfelder, nachdem jedes sein Gestell gelegt hat.
    ''' </summary>
    Friend Shared Function LegeFlachdach(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_Spalten As Integer, ByVal p_Reihen As Integer, Optional ByVal p_Breite_mm As Integer = 1800, Optional ByVal p_Art As Galnelio.Typ.Gestellsystem = Nothing) As List(Of Galnelio.Interface.Berechnung.IModulFeld)
        Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(daten)
            ModPVscout.setzeSelektiertesDachID(daten.ID)
            Dim args As Object() = {p_Basis, daten}
            daten.Gestellsystem = GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
            daten.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
            If p_Art IsNot Nothing Then
                ' ein anderes System des Herstellers, wie sein Bildschirm es mit den Werten des Flachdachs baut
                CType(daten.BaseGestellsystem, PVscout.BaseGestellsystem.Zenlalio).erzeugeIGestellsystem(p_Art, daten.PVModul, 0.5D, 0.85D, Nothing, Nothing, Nothing, Nothing, 0D, Nothing, False,
                    Nothing, Nothing, Nothing, Zenlalio.Typ.Klemmsystem.ALUMINIUM, 12, 10, 1.74, 0, False, Nothing, 0, 6000, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Nothing)
                daten.Gestellsystem = daten.BaseGestellsystem.IGestellsystem
            End If
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(p_Breite_mm, 0)),
                New RoofPoint(2, "", New PointF(p_Breite_mm, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(p_Breite_mm \ 10, 110)
            dach.UpdateFactor(New Size(p_Breite_mm \ 10 + 10, 120), 10)
            dach.UpdateModul(daten.PVModul, False)
            dach.RoofElemente.AddModulAb(0, 110, p_Spalten, p_Reihen, True, -1, True)
            Dim basis As PVscout.Dachzeichnung.BaseGestellsystem = daten.BaseGestellsystem
            Dim vorlage = CType(CType(daten.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).IModulfeld, Galnelio.Interface.Berechnung.IModulFeld)
            Dim felder = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule,
                                                                     basis.getAbstandPVModuleVertikal_mm(True, daten.PVModul) / 1000, basis.getAbstandPVModuleHorizontal_mm(True, daten.PVModul) / 1000,
                                                                     basis.getAbstandPVModuleVertikal_mm(False, daten.PVModul) / 1000, basis.getAbstandPVModuleHorizontal_mm(False, daten.PVModul) / 1000,
                                                                     dach, 0)
            Dim bedarf As New BedarfsListe.BedarfsListe()
            For Each feld In felder
                feld.setzeGestellsystem()
                feld.setzeGestellsystemInRoofelemente(dach.RoofElemente, bedarf)
            Next
            Return felder.ToList()
        End Using
    End Function

    ''' <summary>
    ''' Eine erste Reihe aus 4 Modulen (bis 8 Module je Reihe ist die ganze erste Reihe Eckbereich, .6
    ''' istPvmInGelberEckbereich): setzeBereicheDerModule (.4) gibt jedem Modul seine Felddaten und den Eckbereich, nachdem
    ''' ModulfeldteilerPruefen seine Abstände geprüft hat.
    ''' </summary>
    <Fact>
    Public Sub TRICFduoSued_teilt_die_Module_in_Bereiche()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Dim feld = Assert.IsType(Of Zenlalio.Modulfeld.TRICFduoSuedAufstaenderung)(LegeFlachdach(New PVscout.BaseGestellsystem.Zenlalio(), 4, 1).Single())
            Dim module_ = feld.PvModule.Cast(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)().OrderBy(Function(m) m.Left_cm).ToList()
            Assert.Equal({1, 2, 3, 4}, module_.Select(Function(m) m.Modulfelddaten.IndexSpalte).ToArray())
            Assert.All(module_, Sub(m) Assert.Equal(PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck, m.Bereich))
            ' die Abstände zu den Nachbarn (.5 AbstaendePruefen): außen links und rechts keiner, das Modul ist ausgerückt
            Assert.Equal(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter, module_.First().StatusAbstandLinks)
            Assert.Equal(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter, module_.Last().StatusAbstandRechts)
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' TRICF duo Süd, 4 Module in einer Reihe, mit einer Dehnungsfuge in Y nach 550 mm und 100 mm breit: jede Bodenschiene
    ''' (setzeBodenschienen, .2) der 600 mm langen Spalten ist länger als 0 (vorher lag ein Stück von 550 mm und ein Reststück
    ''' von -50 mm).
    ''' </summary>
    <Fact>
    Public Sub TRICFduoSued_Bodenschienen_mit_Dehnungsfuge()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Dim feld = Assert.IsType(Of Zenlalio.Modulfeld.TRICFduoSuedAufstaenderung)(LegeFlachdach(New PVscout.BaseGestellsystem.Zenlalio(), 4, 1).Single())
            feld.Gestellsystem.Dehnungsfuge = New Dehnungsfuge(False, True, 0D, 100D, 0D, 550D)
            Dim schienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            feld.setzeBodenschienen(schienen, feld.ModulSpaltenVonLinks, feld.Gestellsystem.SchienenbreiteEindimensional_m, feld.Gestellsystem.HorizontalAbstand_m(feld.ModulausrichtungHochkant), feld.RoofElemente, 1)
            Assert.NotEmpty(schienen)
            Assert.All(schienen, Sub(s) Assert.True(s.RailSize.Height > 0, "Schiene mit Höhe " & s.RailSize.Height))
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' Ein Klemmsystem aus einer Datei ohne Symbolnamen, mit einem fremden Element (mit Kindelement) vor dem Textschlüssel:
    ''' der Leser liest den Schlüssel und den Spalt, und die Kopie ist ihm gleich (vorher warf der Vergleich auf dem fehlenden
    ''' Symbolnamen eine NullReferenceException).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Klemmsystem_aus_Datei_ohne_Symbol()
        Dim klemmsystem As New Zenlalio.Typ.Klemmsystem()
        Using leser = Xml.XmlReader.Create(New IO.StringReader("<Klemmsystem><Neu><Wert>1</Wert></Neu><TextKey>98128</TextKey><mm>18</mm></Klemmsystem>"))
            leser.MoveToContent()
            klemmsystem.ReadXml(leser)
        End Using
        Assert.Equal("98128", klemmsystem.TextKey)
        Assert.Equal(18.0F, klemmsystem.SpaltZwischenDenModulen_mm)
        Assert.True(klemmsystem = klemmsystem.Copy())
    End Sub

    ''' <summary>
    ''' Das System TRICF box Süd, wie der Zenlalio-Bildschirm es für das Flachdach baut: sein Modulfeld prüft die Abstände
    ''' (.7) und teilt die Module in Bereiche (.6/.8), bevor es sie nach dem Bereich ballastiert.
    ''' </summary>
    <Fact>
    Public Sub TRICFboxSued_teilt_die_Module_in_Bereiche()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Dim feld = Assert.IsType(Of Zenlalio.Modulfeld.TRICFboxSuedAufstaenderung)(LegeFlachdach(New PVscout.BaseGestellsystem.Zenlalio(), 4, 1, 1800, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG).Single())
            Dim module_ = feld.PvModule.Cast(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)().OrderBy(Function(m) m.Left_cm).ToList()
            Assert.All(module_, Sub(m) Assert.Equal(PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck, m.Bereich))
            Assert.Equal(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter, module_.First().StatusAbstandLinks)
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' TRICF box Süd und Ost-West teilen eine Strecke von 20 m an Dehnungsfugen von 20 mm je 10 m (SchieneNachDehungsfugeBauen),
    ''' quer wie längs: ein Stück von 10 m, die Fuge, der Rest von 9980 mm bis ans Ende der Strecke (vorher zwei Stücke von
    ''' 10 m, das zweite bis 20020 mm, und ein Rest von -40 mm).
    ''' </summary>
    <Theory>
    <InlineData(GetType(Zenlalio.Modulfeld.TRICFboxSuedAufstaenderung))>
    <InlineData(GetType(Zenlalio.Modulfeld.TRICFboxOstWestAufstaenderung))>
    Public Sub TRICFbox_teilt_die_Schienen_an_den_Dehnungsfugen(ByVal p_Feld As Type)
        Using fenster As New Form()
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim feld = Runtime.Serialization.FormatterServices.GetUninitializedObject(p_Feld)
            Dim bauen = p_Feld.GetMethod("SchieneNachDehungsfugeBauen", BindingFlags.NonPublic Or BindingFlags.Instance)
            For Each quer As Boolean In {True, False}
                Dim schienen = CType(bauen.Invoke(feld, New Object() {0.0, New List(Of Strecke) From {New Strecke(0, 20000)}, New Dehnungsfuge(True, True, 20D, 20D, 10000D, 10000D),
                                                                     0.04D, 1.0F, dach.RoofElemente, quer, enumArtDerSchiene.Klickbox}), List(Of Controls.Rail))
                Assert.Equal({0.0F, 1002.0F}, schienen.Select(Function(s) If(quer, s.Left_cm, s.Top_cm)).ToArray())
                Assert.Equal({1000.0F, 2000.0F}, schienen.Select(Function(s) If(quer, s.Right_cm, s.Bottom_cm)).ToArray())
            Next
        End Using
    End Sub

    ''' <summary>
    ''' TRICF box Ost-West, 10° aufgeständert, Modul 1700 x 1000 mm hochkant: die wirksame Höhe ist die um den Winkel
    ''' geneigte Modulbreite, 1000 mm * cos 10° (getModulHoehe_m neigt sie schon), das Rückblech 1000 mm * sin 10° = 173,65 mm
    ''' (vorher neigte ModulAbmessungEffektiv_m die Höhe ein zweites Mal: 969,8 mm und 171,01 mm).
    ''' </summary>
    <Fact>
    Public Sub TRICFboxOstWest_neigt_die_Modulhoehe_einmal()
        Dim gestell As New PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung(Nothing, New Galnelio.Artikel.PVModul With {.Laenge_mm = 1700D, .Breite_mm = 1000D},
            0.5D, 0.85D, Nothing, Nothing, Nothing, Nothing, 0D, Nothing, 10, 90, 0, 2.4, False, 6000, Nothing)
        Assert.Equal(Math.Cos(10 * Math.PI / 180), gestell.ModulAbmessungEffektiv_m(True).Height, 5)
        Assert.Equal(0.17365, gestell.getLaengeRueckblech_m(True), 5)
    End Sub

    ' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, im Rahmen gewählt wie sein
    ' Auswahl-Handler es tut (comboGestellsystemHersteller_SelectedIndexChanged): ihr Bildschirm baut
    ' ihr System, und dessen Modulfelder legen die Schienen (GestellsystemHerstellerTest.Lege).
    ' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.

    <Fact>
    Public Sub Zenlalio_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(ElmeniaTest.Waehle(Of PVscout.BaseGestellsystem.Zenlalio)(), bedarf).Count)
    End Sub

    ' Die Bildschirme von Renvotro und Zenlalio im Auswahlrahmen (FrmGestellsystem), gewählt wie
    ' ElmeniaTest es tut, für ein Ziegel-Satteldach. Ihre Designer legten Platzhalter (ComboBox1 ...), der Code
    ' füllte eigene, nie platzierte Listen: jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und die Wahl
    ' des Systemtyps dort bestimmt das System, das der Bildschirm baut.

    ''' <summary>
    ''' Zenlalio: die Typliste ist die platzierte und gefüllt (GestellsystemAufGUISchreiben wählte in einer leeren
    ''' Liste), die Klemmenliste der Schrägdachtafel ebenso; Zweilagig gewählt baut das zweilagige System.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Bildschirm_zeigt_und_nimmt_seine_Listen()
        RenvotroTest.MitBildschirm(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)(
            Sub(b)
                RenvotroTest.LiegtAuf(b, b.comboGestellsystemTyp)
                RenvotroTest.LiegtAuf(b, b.comboKlemmsystem)
                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_EINLAGIG, b.comboGestellsystemTyp.SelectedItem)
                Assert.NotEmpty(b.comboKlemmsystem.Items.OfType(Of Zenlalio.Typ.Klemmsystem)())

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Zenlalio)(b.erstelleGestellsystemVonGUI(True))
                Assert.True(gestell.IstZweilagig)
            End Sub)
    End Sub

    ''' <summary>
    ''' Zenlalio auf dem Flachdach 12 m x 8 m, Typ TRICFbox Ost-West gewählt: OK baut ihn, das Füllen legt die Module,
    ''' "Statik berechnen" die Bodenschienen und Stützen des Feldes (sein Schienenmuster legte keine).
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_TRICFbox_OstWest_legt_Bodenschienen_und_Stuetzen()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(True, Sub(dialog)
                                                                          Dim offen As New Queue(Of Control)({dialog})
                                                                          Do While offen.Count > 0
                                                                              Dim c = offen.Dequeue()
                                                                              If TypeOf c Is Zenlalio.GUI.UserGestellsystem Then CType(c, Zenlalio.GUI.UserGestellsystem).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST
                                                                              For Each k As Control In c.Controls : offen.Enqueue(k) : Next
                                                                          Loop
                                                                      End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(dach.ListePVModule)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim arten = seite.Roof1.RoofElemente1.ListeSchienen.Select(Function(r) r.ArtDerSchiene).ToList()
                Assert.Contains(enumArtDerSchiene.eindimensionalerBodenSchiene, arten)
                Assert.Contains(enumArtDerSchiene.eindimensionaleStuetze, arten)
            End Sub)
    End Sub

End Class
