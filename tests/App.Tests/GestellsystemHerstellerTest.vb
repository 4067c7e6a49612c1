Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports PVscout.Gestellsystem
Imports Xunit

''' <summary>
''' Die Gestellsysteme der Hersteller LANDANEX, Renvotro, Zenlalio und elmenia auf einem Satteldach:
''' der Auswahlrahmen findet den Bildschirm des Herstellers, der Hersteller baut sein System wie
''' der GestellsystemManager es für ein Dach tut, die Modulfelder der Dachzeichnung legen Schienen
''' und zählen die Klemmen in die Bedarfsliste.
''' </summary>
Public Class GestellsystemHerstellerTest

    ''' <summary>
    ''' Ein Satteldach 1800 x 1100 mm (klein, wie PVGeneratorTest es für Mono braucht), Ziegel,
    ''' Sparren, 30° (oder ein Flachdach mit Kiesschüttung); das Gestellsystem so erzeugt, wie GestellsystemManager.erzeugeGestellsystem
    ''' es für den Hersteller tut; darauf eine Reihe aus 4 Modulen 400 x 600 mm (hochkant) ab der
    ''' linken unteren Ecke; jedes Modulfeld legt sein Gestell in die Dachelemente.
    ''' </summary>
    Friend Shared Function Lege(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem, ByRef r_Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe, Optional ByVal p_Flachdach As Boolean = False, Optional ByVal p_SystemDesBildschirms As Boolean = False) As List(Of Controls.Rail)
        Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = If(p_Flachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH)
            daten.Dacheindeckung = If(p_Flachdach, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            ' ein Dach ohne Sparren (Abstand 0: das Dach legt keine), so setzen die Felder nur ihre Schienen
            daten.AbstandDachkonstruktion_cm = 0
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            If p_Flachdach Then
                ' das aktuelle Dach des Projekts, wie die Dachzeichnung es setzt (Calnovia liest daraus den Aufständerungswinkel)
                ModPVscout.g_projekt.Daecherliste.Add(daten)
                ModPVscout.setzeSelektiertesDachID(daten.ID)
            End If
            If p_SystemDesBildschirms Then
                ' das System, das der Bildschirm des Herstellers gebaut hat, wie das OK es dem Dach gibt
                daten.BaseGestellsystem = p_Basis
                daten.Gestellsystem = p_Basis.IGestellsystem
            Else
                Dim args As Object() = {p_Basis, daten}
                daten.Gestellsystem = GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
                daten.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
            End If

            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)),
                New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)),
                New RoofPoint(3, "", New PointF(0, 1100))}
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            ' 1 cm je Bildpunkt, wie die Zeichnung es beim Anzeigen setzt
            dach.SizeInCM = New Size(180, 110)
            dach.UpdateFactor(New Size(190, 120), 10)
            dach.UpdateModul(daten.PVModul, False)
            Assert.Equal(4, CInt(dach.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))

            ' wie UserDachZeichnung.erstelleStatischeModulfelder und GestellsystemeMitIModulfeldBerechnen
            Dim basis As PVscout.Dachzeichnung.BaseGestellsystem = daten.BaseGestellsystem
            Dim vorlage = CType(CType(daten.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).IModulfeld, Galnelio.Interface.Berechnung.IModulFeld)
            Dim felder = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule,
                                                                     basis.getAbstandPVModuleVertikal_mm(True, daten.PVModul) / 1000, basis.getAbstandPVModuleHorizontal_mm(True, daten.PVModul) / 1000,
                                                                     basis.getAbstandPVModuleVertikal_mm(False, daten.PVModul) / 1000, basis.getAbstandPVModuleHorizontal_mm(False, daten.PVModul) / 1000,
                                                                     dach, 0)
            r_Bedarf = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
            For Each feld In felder
                feld.setzeGestellsystem()
                feld.setzeGestellsystemInRoofelemente(dach.RoofElemente, r_Bedarf)
            Next
            Return New List(Of Controls.Rail)(dach.RoofElemente.ListeSchienen)
        End Using
    End Function

    ' Rechnung für alle vier: die Hersteller geben keinen Modulabstand (0 mm), die Zeichnung legt
    ' die Module Kante an Kante; ein Modulfeld fasst nur Module mit Abstand > 0 zusammen, so wird
    ' jedes Modul ein eigenes Feld. Je Feld 2 Schienen quer, 20 % der Modulhöhe eingerückt:
    ' 350 + 120 = 470 mm und 950 - 120 = 830 mm (Oberkante 47 und 83 cm); je Schiene
    ' Modulbreite + 2 Endklemmabstände; je Feld 4 Endklemmen, keine Mittelklemme.
    Private Shared Sub PruefeSchienen(ByVal p_Schienen As List(Of Controls.Rail), ByVal p_Bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe, ByVal p_Laenge_cm As Single)
        Assert.Equal(8, p_Schienen.Count)
        Assert.All(p_Schienen, Sub(s) Assert.Equal(New SizeF(p_Laenge_cm, 10), s.RailSize))
        Assert.Equal({47.0F, 83.0F}, p_Schienen.Select(Function(s) s.Top_cm).Distinct().OrderBy(Function(y) y).ToArray())
        Assert.Equal(16, p_Bedarf.AnzahlEndklemmen_St)
        Assert.Equal(0, p_Bedarf.AnzahlMittelklemmen_St)
    End Sub

    ' LANDANEX Klemmsystem einlagig (der Vorgabe-Weg getDefaultGestellsystem für ein Schrägdach):
    ' Endklemmabstand 25 mm, Schiene 400 + 2 * 25 = 450 mm, ab -25 mm.
    <Fact>
    Public Sub LANDANEX_Klemmsystem_legt_je_Modulfeld_zwei_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim schienen = Lege(New PVscout.BaseGestellsystem.LANDANEX(), bedarf)
        PruefeSchienen(schienen, bedarf, 45)
        Assert.Equal({-2.5F, 37.5F, 77.5F, 117.5F}, schienen.Select(Function(s) s.Left_cm).Distinct().ToArray())
    End Sub

    ' Renvotro einlagig (Haken "Triton"): Endklemmabstand 30 mm, Schiene 400 + 60 = 460 mm.
    <Fact>
    Public Sub Renvotro_Einlagig_legt_je_Modulfeld_zwei_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        PruefeSchienen(Lege(New PVscout.BaseGestellsystem.Renvotro(), bedarf), bedarf, 46)
    End Sub

    ' Zenlalio einlagig (Haken "Einlagig Standard"): Schiene 460 mm.
    <Fact>
    Public Sub Zenlalio_Einlagig_legt_je_Modulfeld_zwei_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        PruefeSchienen(Lege(New PVscout.BaseGestellsystem.Zenlalio(), bedarf), bedarf, 46)
    End Sub

    ' elmenia einlagig (Haken "U 50/20/2", Belegung jeder Sparren): Schiene 460 mm.
    <Fact>
    Public Sub elmenia_Einlagig_legt_je_Modulfeld_zwei_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        PruefeSchienen(Lege(New PVscout.BaseGestellsystem.elmenia(), bedarf), bedarf, 46)
    End Sub

    ''' <summary>
    ''' elmenia einlagig auf Trapezblech (TRfix, Haken "U 50/20/2", kurze Profile): jedes der vier Modulfelder legt 4
    ''' Profile mit je zwei Befestigern; die Bedarfsliste zählt die Befestiger aller Felder, 4 x 8 = 32 (jedes Feld
    ''' setzte die Zahl neu, es blieben die 8 des letzten).
    ''' </summary>
    <Fact>
    Public Sub elmenia_Trapez_zaehlt_die_Befestiger_aller_Modulfelder()
        Dim basis As New PVscout.BaseGestellsystem.elmenia()
        Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
        daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
        daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        daten.DachNeigung_grad = 30
        daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {basis, daten})
        CType(basis.IGestellsystem, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).Befestigungsmittel = New elmenia.Artikel.Haken() With {.Artikelnummer = "U 50/20/2"}
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim schienen = Lege(basis, bedarf, False, True)
        Assert.Equal(16, schienen.Count)
        Assert.Equal(32, bedarf.AnzahlBefestigungsmittel_St)
    End Sub

    ''' <summary>
    ''' elmenia einlagig mit einer Dehnungsfuge alle 230 mm, 50 mm breit: jede Schiene von 460 mm wird ein Stück
    ''' von 230 mm und nach der Fuge ein Rest von 460 - 280 = 180 mm (die Zahl der vollen Stücke rechnete ohne
    ''' die Fuge: zwei, und der Rest hatte -100 mm).
    ''' </summary>
    <Fact>
    Public Sub elmenia_Einlagig_Dehnungsfuge_laesst_dem_letzten_Stueck_seine_Laenge()
        Dim basis As New PVscout.BaseGestellsystem.elmenia()
        Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
        daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
        daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
        daten.DachNeigung_grad = 30
        daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        GetType(GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {basis, daten})
        CType(basis.IGestellsystem, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).Dehnungsfuge = New Dehnungsfuge(True, False, 50, 50, 230, 230)
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim schienen = Lege(basis, bedarf, False, True)
        Assert.Equal(16, schienen.Count)
        Assert.Equal({18.0F, 23.0F}, schienen.Select(Function(s) s.RailSize.Width).Distinct().OrderBy(Function(w) w).ToArray())
    End Sub

    ''' <summary>
    ''' MelvaTo_OneFitsAll mit den Abständen seines Bildschirms (UserGestellsystemDummy: waagrecht 30 mm, senkrecht 22 mm):
    ''' der waagrechte Modulabstand, mit dem die Dachzeichnung Module legt, ist der waagrechte des Systems (es gab den
    ''' senkrechten).
    ''' </summary>
    <Fact>
    Public Sub MelvaTo_gibt_den_waagrechten_Modulabstand()
        Dim modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        Dim gs As New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll()
        gs.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, modul, 0, 0, 30, 30, 22, 22)
        Assert.Equal(30.0F, gs.getAbstandPVModuleHorizontal_mm(True, modul))
        Assert.Equal(22.0F, gs.getAbstandPVModuleVertikal_mm(True, modul))
    End Sub

    ''' <summary>
    ''' Der Auswahlrahmen (FrmGestellsystem.comboGestellsystemHersteller_SelectedIndexChanged)
    ''' erzeugt den Bildschirm des gewählten Herstellers aus TypeGestellsystemGUI mit
    ''' Activator.CreateInstance: jeder der vier nennt einen Typ mit öffentlichem Konstruktor ohne
    ''' Argumente, der IUserGestellsystemTyp ist.
    ''' </summary>
    <Fact>
    Public Sub Auswahlrahmen_findet_den_Bildschirm_jedes_Herstellers()
        For Each basis As PVscout.Dachzeichnung.BaseGestellsystem In {New PVscout.BaseGestellsystem.LANDANEX(), New PVscout.BaseGestellsystem.Renvotro(), New PVscout.BaseGestellsystem.Zenlalio(), New PVscout.BaseGestellsystem.elmenia()}
            Dim typ As Type = basis.TypeGestellsystemGUI
            Assert.NotNull(typ)
            Assert.True(GetType(Galnelio.IUserGestellsystemTyp).IsAssignableFrom(typ), typ.FullName)
            Assert.NotNull(typ.GetConstructor(Type.EmptyTypes))
        Next

        ' die Bildschirme mit eigenem Designer entstehen mit ihren Bildern aus den Ressourcen
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            For Each basis As PVscout.Dachzeichnung.BaseGestellsystem In {New PVscout.BaseGestellsystem.Renvotro(), New PVscout.BaseGestellsystem.Zenlalio()}
                Using bildschirm = CType(Activator.CreateInstance(basis.TypeGestellsystemGUI), Control)
                    Assert.NotEmpty(bildschirm.Controls)
                End Using
            Next
        Finally
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>
    ''' Schnee- und Windlast, mit denen der GestellsystemManager jedes Herstellersystem baut
    ''' (Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2 über die Lastberechnung 003): ein
    ''' Standort in Deutschland (Vorgabe EU/DE000, Norm "de" aus der Tabelle cultureinfo),
    ''' Schneelastzone 2, Windzone 2, ohne Ortsangabe 0 m über NN, Dach 5 m hoch.
    ''' Schnee: s_k = 0,25 + 1,91 * ((0 + 140) / 760)² = 0,315, Mindestwert Zone 2: 0,85 kN/m².
    ''' Wind: vereinfachtes Verfahren, Windzone 2, Gebäude bis 10 m: q = 0,65 kN/m².
    ''' </summary>
    <Fact>
    Public Sub Lasten_des_Standorts_fuer_das_Gestellsystem()
        Dim vorher = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort(String.Empty)
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.DachNeigung_grad = 30

            Dim lasten = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, dach)

            Assert.Equal(0.85D, lasten.Item1)
            Assert.Equal(0.65D, lasten.Item2)
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    ''' <summary>
    ''' Der Dialog des Gestellsystems für das aktuelle Dach (ein neues Ziegel-Satteldach): setAktiv
    ''' baut die Liste der Hersteller, wählt den des Dachs (LANDANEX, die Vorgabe), und die Auswahl setzt dessen
    ''' Bildschirm in den Dialog, der aus seinen Vorgaben ein System baut; ohne gewählten Typ ist
    ''' das das Einlegesystem einlagig (LANDANEX.erzeugeIGestellsystem für den Typ Nothing); der
    ''' Bildschirm zeigt es als gewählten Typ, und ein anderer gewählter Typ baut ein anderes System.
    ''' </summary>
    <Fact>
    Public Sub Dialog_waehlt_den_Hersteller_und_baut_sein_System()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                ' wie ModPVscout.GestellsystemUndEinstellungenAufGUISchreiben: das System des Dachs (die Vorgabe LANDANEX)
                dialog.Gestellsystem = New PVscout.BaseGestellsystem.LANDANEX()

                dialog.setAktiv()

                Assert.Single(dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)())
                Assert.IsType(Of PVscout.BaseGestellsystem.LANDANEX)(dialog.Gestellsystem)
                Assert.IsType(Of LANDANEX.Gestellsystem.EinlegesystemEinlagig)(dialog.Gestellsystem.IGestellsystem)

                ' der Bildschirm des Herstellers zeigt die Typen für das Schrägdach, gewählt der des Systems;
                ' ein anderer gewählter Typ gibt ein anderes System (wie Klone es beim OK des Dialogs baut)
                Dim bildschirm = dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single()
                Assert.Equal({GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG, GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG, GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG, GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG},
                             bildschirm.cmbGestellsystemtyp.Items.Cast(Of Gestellsystemtyp)().ToArray())
                Assert.Same(GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG, bildschirm.cmbGestellsystemtyp.SelectedItem)
                bildschirm.cmbGestellsystemtyp.SelectedItem = GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG
                Dim gewaehlt = CType(bildschirm, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True)
                Assert.IsType(Of LANDANEX.Gestellsystem.KlemmsystemEinlagig)(gewaehlt.IGestellsystem)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>
    ''' Wird ein Dach zum Flachdach, legt die Dachzeichnung das Vorgabe-Gestellsystem für
    ''' Flachdächer an (GestellsystemManager.getDefaultGestellsystem): LANDANEX mit der
    ''' Ost-West-Aufständerung, 30° Anstellwinkel.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_bekommt_die_Ost_West_Aufstaenderung()
        Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()

        dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH

        Dim basis = Assert.IsType(Of PVscout.BaseGestellsystem.LANDANEX)(dach.BaseGestellsystem)
        Assert.Equal(30, basis.Anstellwinkel_grad)
        Assert.IsType(Of LANDANEX.Gestellsystem.FlexOstWestAufstaenderung)(dach.Gestellsystem)
    End Sub

End Class
