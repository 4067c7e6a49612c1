Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports System.Reflection

''' <summary>
''' MiveTro: Bildschirm, Aufständerung, Schienen, Klemmen und Stückliste.
''' </summary>
Public Class MiveTroTest
    ' Die Bildschirme von MiveTro und Obrotor im Auswahlrahmen (FrmGestellsystem), gewählt wie
    ' ElmeniaTest es tut. Ihre Designer legten Platzhalter, der Code füllte eigene, nie platzierte Listen:
    ' jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und was dort gewählt ist, baut das System.
    ''' <summary>Öffnet den Rahmen für ein Dach der Art p_Dachart mit p_Eindeckung, wählt den Hersteller T und gibt dessen Bildschirm an p_Pruefe.</summary>
    Friend Shared Sub MitBildschirm(Of T As PVscout.Dachzeichnung.BaseGestellsystem, B As Control)(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Pruefe As Action(Of B))
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = p_Dachart
            dach.Dacheindeckung = p_Eindeckung
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = If(p_Dachart = Galnelio.Typ.Dachart.FLACHDACH, 0, 30)
            dach.Blechdicke_mm = 0.75D
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.Show()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                p_Pruefe(dialog.Controls.OfType(Of B)().Single())
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>Das Steuerelement liegt auf dem Bildschirm (seine Eltern führen zu ihm).</summary>
    Friend Shared Sub LiegtAuf(ByVal p_Bildschirm As Control, ByVal p_Element As Control)
        Dim c As Control = p_Element.Parent
        While c IsNot Nothing AndAlso c IsNot p_Bildschirm
            c = c.Parent
        End While
        Assert.Same(p_Bildschirm, c)
    End Sub

    ''' <summary>
    ''' MiveTro auf dem Flachdach (Rahmen gezeigt): Typ- und Bautenschutzliste sind die platzierten, gefüllt, die
    ''' Aufständerungstafel gezeigt; 20° dort gewählt baut die Aufständerung mit diesem Winkel (ohne Tafel: 15°).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Bildschirm_zeigt_und_nimmt_seine_Listen()
        MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                LiegtAuf(b, b.comboGestellsystemTyp)
                LiegtAuf(b, b.comboBautenschutz)
                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG, b.comboGestellsystemTyp.SelectedItem)
                Assert.NotEmpty(b.comboBautenschutz.Items.OfType(Of MiveTro.Typ.Bautenschutz)())
                Assert.True(b.pAufstaenderung.Visible)

                b.numAufstaenderungswinkel.Value = 20D
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.MiveTro)(b.erstelleGestellsystemVonGUI(True))
                Assert.True(gestell.istAufstaenderung())
                Assert.Equal(20, gestell.Aufstaenderungswinkel)
            End Sub)
    End Sub

    ''' <summary>MiveTro auf dem Ziegel-Satteldach: die Aufständerungstafel liegt nicht über den Schrägdach-Listen.</summary>
    <Fact>
    Public Sub MiveTro_Schraegdach_ohne_Aufstaenderungstafel()
        MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE,
            Sub(b)
                LiegtAuf(b, b.comboDachhaken)
                Assert.True(b.comboDachhaken.Visible)
                Assert.False(b.pAufstaenderung.Visible)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das System, das der MiveTro-Bildschirm baut, auf dem Dach: jeder Arbeitsschritt (Füllen) kopiert das Dach über
    ''' sein XML, und das System schrieb seine Belegung unter einem leeren Namen (ArgumentException, nichts gefüllt).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Dach_mit_dem_System_des_Bildschirms_wird_kopiert()
        MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE,
            Sub(b)
                ' ohne Haken, wie im Programm (keine MiveTro-Hakentabelle; ein Haken schriebe Felder unter verborgenen Namen)
                b.comboDachhaken.SelectedIndex = -1
                Dim dach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.Gestellsystem = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.MiveTro).IGestellsystem
                Assert.NotNull(dach.Copy())
            End Sub)
    End Sub

    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.

    ''' <summary>
    ''' MiveTro-Aufständerung auf dem Flachdach: der Sonneneinfallswinkel des Rahmens (numSonnenEinfallwinkel_grad) ist
    ''' der des gebauten Systems, und mit ihm hält die Reihe Abstand zur nächsten (mit 0° gab die Formel keinen Abstand).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Aufstaenderung_nimmt_den_Sonneneinfallswinkel_des_Rahmens()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.MiveTro, UserGestellsystemMiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                b.Parent.numSonnenEinfallwinkel_grad.Value = 25D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.MiveTro)
                Assert.Equal(25, gestell.Sonneneinfallswinkel)
                Dim aufstaenderung = Assert.IsType(Of PVscout.Gestellsystem.MiveTro.Aufstaenderung)(gestell.IGestellsystem)
                Assert.True(aufstaenderung.VertikalAbstand_m(False) > 0D)
            End Sub)
    End Sub

    ' Die Stücklisten der Hersteller RALLATIX, MiveTro, Obrotor und welvinex mit verschalteten
    ' Modulen, wie die Seite Stückliste sie zeigt.

    ''' <summary>
    ''' Ein Dach (1,8 m x 1,1 m) der gegebenen Art im Hauptfenster; im Schritt "Dachhaken" (FrmGestellsystem, gezeigt, wie die
    ''' Navigation ihn öffnet) der Hersteller T gewählt und OK; 4 Module M-1 (35 mm) gelegt, "Statik berechnen", die Seite
    ''' verlassen, die Module verschaltet (wie WarenkorbTest), dann die Seite Stückliste: ihre Zeilen (Artikelnummer, Anzahl).
    ''' Die Tabellen Datenbank_&lt;p_Hersteller&gt;_*.dat werden wie bei der Installation kopiert; p_Leeren leert die
    ''' Zwischenspeicher der Tabellen des Herstellers vorher und nachher.
    ''' </summary>
    Friend Shared Function Stueckliste(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung,
                                                                                     ByVal p_Hersteller As String, ByVal p_Leeren As Action) As Dictionary(Of String, String)
        Dim l_Zeilen As Dictionary(Of String, String) = Nothing
        RenvotroTest.MitTabellen(p_Hersteller, p_Leeren,
            Sub()
                Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain()
                    ModPVscout.g_projekt = New Projekt()
                    ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                    ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
                    ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim l_Seite = DirectCast(l_Hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 1, .Dachart = p_Dachart, .DachNeigung_grad = If(p_Dachart = Galnelio.Typ.Dachart.FLACHDACH, 0, 30),
                        .Dacheindeckung = p_Eindeckung, .DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
                        .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D},
                        .ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                            New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)), New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(1800, 0)),
                            New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(1800, 1100)), New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 1100))}}
                    ModPVscout.g_projekt.Daecherliste.Clear()
                    ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
                    ModPVscout.setzeSelektiertesDachID(l_Dach.ID)
                    l_Seite.Roof1.setDaten(l_Dach)
                    l_Seite.importDatenAusDatenDachzeichnung(l_Dach)
                    l_Seite.Roof1.UpdateModul(l_Dach.PVModul, False)

                    Using l_Dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), l_Hauptfenster), FrmGestellsystem)
                        ModPVscout.addHandlerToWindowsForm(l_Dialog)
                        l_Dialog.setAktiv()
                        l_Dialog.Show()
                        l_Dialog.comboGestellsystemHersteller.SelectedItem = l_Dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                        GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Dialog, {Nothing, EventArgs.Empty})
                        ModPVscout.removeHandlerToWindowsForm(l_Dialog)
                    End Using
                    Assert.IsType(Of T)(l_Dach.BaseGestellsystem)

                    l_Zeilen = WarenkorbTest.ZurStueckliste(l_Hauptfenster, l_Seite, l_Dach, 0, 110).lvListe.Items.Cast(Of ListViewItem)().ToDictionary(Function(z) z.SubItems(1).Text, Function(z) z.SubItems(4).Text)
                End Using
            End Sub)
        Return l_Zeilen
    End Function

    Private Shared Sub MiveTroLeeren()
        ModDatenbankMiveTro.getDatabase_MiveTroSchienentyp().Clear()
        ModDatenbankMiveTro.getDatabaseSchraubenMiveTro().Clear()
        ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro().Clear()
    End Sub

    ''' <summary>
    ''' MiveTro auf dem Flachdach (Kies): die Aufständerung listet je Modul ihre Klemmen und Schrauben
    ''' (Aufstaenderung.getStueckliste, Artikel aus Datenbank_MiveTro_Schraube/_Unterkonstruktion.dat): 4 Module geben
    ''' 4 Mittel- und 4 Endklemmen, 16 Flachkopf- und 16 Sechskantschrauben, 3 Distanzstücke; ihre Grundschienen aus 2 Stangen
    ''' der Schiene 4.931.030 mit je einer Schraube 4.903.142 (BasisGestellMiveTro.getSchienen). Ohne Bautenschutz (auf
    ''' dem Bildschirm nicht angehakt) keine Schutzmatte (vorher warf die Liste an ihm, und sie hielt nur die Module).
    ''' Auf dem Ziegel-Satteldach das einlagige System: je Modul außer einem die Schraube CRP (BasisGestellMiveTro).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_listet_Klemmen_und_Schrauben_je_Modul()
        Dim l_Zeilen = Stueckliste(Of PVscout.BaseGestellsystem.MiveTro)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, "MiveTro", AddressOf MiveTroLeeren)
        Assert.Equal({"4.903.142", "4.931.030", "4100576", "4100582", "4100690", "4101102", "4101696", "M-1"}, l_Zeilen.Keys.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
        Assert.Equal({"2", "2", "3", "16", "4", "4", "16", "4"}, l_Zeilen.OrderBy(Function(z) z.Key, StringComparer.Ordinal).Select(Function(z) z.Value).ToArray())

        l_Zeilen = Stueckliste(Of PVscout.BaseGestellsystem.MiveTro)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, "MiveTro", AddressOf MiveTroLeeren)
        Assert.Equal("3", l_Zeilen("CRP/A4/A4 6.3/19 (20mm)"))
    End Sub

    ''' <summary>
    ''' Schritt "Dachhaken" (geöffnet wie die Navigation ihn öffnet) auf dem Ziegel-Satteldach: MiveTro Zweilagig mit dem
    ''' zweiten Haken und "jede 2. DK", OK; der Schritt noch einmal geöffnet zeigt Typ, Haken und Belegung des Systems auf
    ''' dem Dach, und OK behält sie (vorher zeigte er den ersten Haken und "automatisch", und OK baute das System damit).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Dachhaken_noch_einmal_geoeffnet_zeigt_und_behaelt_Haken_und_Belegung()
        RenvotroTest.MitTabellen("MiveTro", Sub() ModDatenbankMiveTro.getDatabaseHakenMiveTro().Clear(),
            Sub()
                Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
                    ModPVscout.g_projekt = New Projekt()
                    Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung() With {.Dachart = Galnelio.Typ.Dachart.SATTELDACH, .DachNeigung_grad = 30,
                        .Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, .DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
                        .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}}
                    ModPVscout.g_projekt.Daecherliste.Add(dach)
                    ModPVscout.setzeSelektiertesDachID(dach.ID)
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    Dim haken As Object = Nothing
                    For Each l_Wahl In {True, False}
                        Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                            ModPVscout.addHandlerToWindowsForm(dialog)
                            dialog.Show()
                            If l_Wahl Then dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.MiveTro)().Single()
                            Dim b = dialog.Controls.OfType(Of UserGestellsystemMiveTro)().Single()
                            Dim belegung = CType(UserGestellsystemMiveTro.GetComboGestellbelegung(b), ComboBox)
                            If l_Wahl Then
                                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG
                                b.comboDachhaken.SelectedIndex = 1
                                haken = b.comboDachhaken.SelectedItem
                                belegung.SelectedItem = Galnelio.Typ.GestellBelegung.JEDE_ZWEITE_DK
                            Else
                                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG, b.comboGestellsystemTyp.SelectedItem)
                                Assert.Same(haken, b.comboDachhaken.SelectedItem)
                                Assert.Same(Galnelio.Typ.GestellBelegung.JEDE_ZWEITE_DK, belegung.SelectedItem)
                            End If
                            GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {Nothing, EventArgs.Empty})
                            ModPVscout.removeHandlerToWindowsForm(dialog)
                        End Using
                        Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.MiveTro)(dach.BaseGestellsystem)
                        Assert.True(gestell.istZweilagig())
                        Assert.Same(haken, gestell.Dachhaken)
                        Assert.Equal(2, gestell.IGestellSys.jedeXteDk)
                    Next
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' MiveTro-Aufständerung auf dem Flachdach der Seite (ObrotorTest.AufDemDach) mit den mitgelieferten MiveTro-Tabellen: im
    ''' Schritt "Dachhaken" (gezeigt) das Häkchen Bautenschutz im Feld der Aufständerung gesetzt und der zweite Bautenschutz
    ''' gewählt, OK, gefüllt, "Statik berechnen": das System des Dachs hält ihn, die Stückliste führt seine Matte (eine je
    ''' Grundschiene) und nicht die erste, und der Schritt noch einmal geöffnet zeigt Häkchen und Wahl; ohne Häkchen bestätigt,
    ''' zeigt er es danach nicht (vorher lag das Häkchen nirgends, und der gewählte Bautenschutz kam nie ins System).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Aufstaenderung_mit_Bautenschutz_in_der_Stueckliste()
        Dim zweiter As MiveTro.Typ.Bautenschutz = Nothing
        RenvotroTest.MitTabellen("MiveTro", AddressOf MiveTroLeeren,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MiveTro)(True,
                Sub(dialog)
                    dialog.Show()
                    Dim b = dialog.Controls.OfType(Of UserGestellsystemMiveTro)().Single()
                    b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.MiveTro_AUFSTAENDERUNG
                    LiegtAuf(b.pAufstaenderung, b.chkBautenschutz)
                    Assert.True(b.chkBautenschutz.Visible)
                    b.chkBautenschutz.Checked = True
                    b.comboBautenschutz.SelectedIndex = 1
                    zweiter = CType(b.comboBautenschutz.SelectedItem, MiveTro.Typ.Bautenschutz)
                End Sub,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Assert.Equal(zweiter.Artikelnummer, CType(dach.BaseGestellsystem, PVscout.BaseGestellsystem.MiveTro).BautenSchutz?.Artikelnummer)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.Equal(zeilen("4.931.030").SubItems(4).Text, zeilen(zweiter.Artikelnummer).SubItems(4).Text)
                    Assert.DoesNotContain(MiveTro.Typ.Bautenschutz.getBautenschutze()(0).Artikelnummer, zeilen.Keys)
                    ' wieder geöffnet das Häkchen genommen, OK: noch einmal geöffnet ohne Häkchen
                    For Each l_Bautenschutz In {True, False}
                        Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                            ModPVscout.addHandlerToWindowsForm(dialog)
                            dialog.Show()
                            Dim b = dialog.Controls.OfType(Of UserGestellsystemMiveTro)().Single()
                            Assert.Equal(l_Bautenschutz, b.chkBautenschutz.Checked)
                            If l_Bautenschutz Then
                                Assert.Same(zweiter, b.comboBautenschutz.SelectedItem)
                                b.chkBautenschutz.Checked = False
                                GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                            End If
                            ModPVscout.removeHandlerToWindowsForm(dialog)
                        End Using
                    Next
                End Sub))
    End Sub

    Friend Shared Sub RALLATIXLeeren()
        ModDatenbankRALLATIX.getDatabaseHakenRALLATIX().Clear()
        ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp().Clear()
        ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX().Clear()
        ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX().Clear()
    End Sub

    ' MiveTro im Auswahlrahmen (FrmGestellsystem) gewählt wie sein Auswahl-Handler es tut, gelegt wie
    ' GestellsystemHerstellerTest.Lege (4 Module Kante an Kante, 4 Felder); der Befestiger-Nachweis des
    ' Obrotor-Trapez-Systems.

    <Fact>
    Public Sub MiveTro_im_Rahmen_gewaehlt_legt_Schienen_und_Endklemmen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = ElmeniaTest.Waehle(Of PVscout.BaseGestellsystem.MiveTro)()
        Assert.IsType(Of PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem)(basis.IGestellsystem)
        ' je Feld 2 Schienen und 4 Endklemmen
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf).Count)
        Assert.Equal(16, bedarf.AnzahlEndklemmen_St)
    End Sub

    ''' <summary>
    ''' Ein Schienentyp mit zwei Arten, ohne Einrückung geschrieben (wie XmlWriter es ohne Einstellungen tut) und
    ''' wieder gelesen, behält beide Arten (vorher sprang das Lesen in den Text der ersten Art, und die Liste blieb leer).
    ''' </summary>
    <Fact>
    Public Sub MiveTro_Schienentyp_ohne_Einrueckung_behaelt_seine_Arten()
        Dim l_Arten As New List(Of Galnelio.Typ.Profilart) From {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Modultraegerprofil}
        Dim l_Typ As New MiveTro.Typ.Schienentyp(Nothing, l_Arten, Nothing, False, "Schiene", "Icon")
        Dim l_Text As New System.Text.StringBuilder()
        Using l_Writer = System.Xml.XmlWriter.Create(l_Text)
            l_Writer.WriteStartElement(MiveTro.Typ.Schienentyp.Gruppe)
            l_Typ.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using

        Dim l_Gelesen As New MiveTro.Typ.Schienentyp()
        Using l_Reader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))
            l_Reader.MoveToContent()
            l_Gelesen.ReadXml(l_Reader)
        End Using
        Assert.Equal(l_Arten, l_Gelesen.Arten)
        Assert.Equal("Schiene", l_Gelesen.Bezeichnung)
    End Sub

End Class
