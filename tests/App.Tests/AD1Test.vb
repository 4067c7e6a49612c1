Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 15, wave 16: die Bildschirme von MiveTro und Obrotor im Auswahlrahmen (FrmGestellsystem), gewählt wie
''' X14HerstellerTest es tut. Ihre Designer legten Platzhalter, der Code füllte eigene, nie platzierte Listen:
''' jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und was dort gewählt ist, baut das System.
''' </summary>
Public Class AD1Test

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
    Private Shared Sub LiegtAuf(ByVal p_Bildschirm As Control, ByVal p_Element As Control)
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

    ''' <summary>
    ''' Obrotor auf dem Trapezblech-Satteldach: Typ- und Befestigerliste sind die platzierten, gefüllt (die Typen mit
    ''' den Trapez-Systemen dieses Dachs, die Befestiger von initBautenschutz, das nichts aufrief); Trapez LL und der dort
    ''' gewählte Befestiger sind die des gebauten Trapez-Systems, und sein Modulfeld weist ihn auf 0,75 mm Blech nach.
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Trapez_Bildschirm_zeigt_und_nimmt_seinen_Befestiger()
        MitBildschirm(Of PVscout.BaseGestellsystem.Obrotor, UserGestellsystemObrotor)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH,
            Sub(b)
                LiegtAuf(b, b.comboGestellsystemTyp)
                LiegtAuf(b, b.comboBautenschutz)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF, b.comboGestellsystemTyp.Items.OfType(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.NotEmpty(b.comboBautenschutz.Items.OfType(Of Obrotor.Typ.BefestigungselementBfmTrapez)())

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF
                b.comboBautenschutz.SelectedIndex = b.comboBautenschutz.Items.Count - 1
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Obrotor)(b.erstelleGestellsystemVonGUI(True))
                Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Trapez)(gestell.IGestellsystem)
                Assert.Same(b.comboBautenschutz.SelectedItem, gestell.Befestiger)
                Dim dach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.Gestellsystem = gestell.IGestellsystem
                dach.BaseGestellsystem = gestell
                Assert.True(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))
            End Sub)
    End Sub

End Class
