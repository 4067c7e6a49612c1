Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 14, wave 16: die Bildschirme von Renvotro und Zenlalio im Auswahlrahmen (FrmGestellsystem), gewählt wie
''' X14HerstellerTest es tut, für ein Ziegel-Satteldach. Ihre Designer legten Platzhalter (ComboBox1 ...), der Code
''' füllte eigene, nie platzierte Listen: jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und die Wahl
''' des Systemtyps dort bestimmt das System, das der Bildschirm baut.
''' </summary>
Public Class Z3bTest

    ''' <summary>Öffnet den Rahmen für ein Ziegel-Satteldach 30°, wählt den Hersteller T und gibt dessen Bildschirm an p_Pruefe.</summary>
    Private Shared Sub MitBildschirm(Of T As PVscout.Dachzeichnung.BaseGestellsystem, B As Control)(ByVal p_Pruefe As Action(Of B))
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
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
    ''' Renvotro: Typ- und Schienenliste sind die platzierten, gefüllt (einlagig gewählt, die zweite Lage verborgen),
    ''' die Flachdach-Eingaben über den Listen sind auf dem Schrägdach verborgen; Zweilagig gewählt baut das
    ''' zweilagige Klemmsystem.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Bildschirm_zeigt_und_nimmt_seine_Listen()
        MitBildschirm(Of PVscout.BaseGestellsystem.Renvotro, Renvotro.GUI.UserGestellsystem)(
            Sub(b)
                LiegtAuf(b, b.comboGestellsystemTyp)
                LiegtAuf(b, b.comboGrundProfilArt)
                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG, b.comboGestellsystemTyp.SelectedItem)
                Assert.NotEmpty(b.comboGrundProfilArt.Items.OfType(Of Renvotro.Typ.Schienentyp)())
                Assert.False(b.comboTraegerProfilArt.Visible)
                Assert.False(b.gbDatenflachdach.Visible)

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_ZWEILAGIG
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Renvotro)(b.erstelleGestellsystemVonGUI(True))
                Assert.IsType(Of Renvotro.Gestellsystem.ZweilagigesKlemmsystem)(gestell.IGestellsystem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Zenlalio: die Typliste ist die platzierte und gefüllt (GestellsystemAufGUISchreiben wählte in einer leeren
    ''' Liste), die Klemmenliste der Schrägdachtafel ebenso; Zweilagig gewählt baut das zweilagige System.
    ''' </summary>
    <Fact>
    Public Sub Zenlalio_Bildschirm_zeigt_und_nimmt_seine_Listen()
        MitBildschirm(Of PVscout.BaseGestellsystem.Zenlalio, Zenlalio.GUI.UserGestellsystem)(
            Sub(b)
                LiegtAuf(b, b.comboGestellsystemTyp)
                LiegtAuf(b, b.comboKlemmsystem)
                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_EINLAGIG, b.comboGestellsystemTyp.SelectedItem)
                Assert.NotEmpty(b.comboKlemmsystem.Items.OfType(Of Zenlalio.Typ.Klemmsystem)())

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Zenlalio)(b.erstelleGestellsystemVonGUI(True))
                Assert.True(gestell.IstZweilagig)
            End Sub)
    End Sub

End Class
