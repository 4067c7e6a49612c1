Imports Xunit

''' <summary>
''' Planen > Modulauswahl nach einer Auslegung ohne Kombination und einer mit Kombinationen: Liste und beide Knöpfe sind
''' gleich beim ersten Zeigen danach frei (vorher las setAktiv hatKombinationen, bevor die Seite die neue Liste lud,
''' und sie blieben bis zum zweiten Zeigen gesperrt).
''' </summary>
Public Class ModulauswahlFreigabeTest

    <Fact>
    Public Sub Modulauswahl_ist_nach_einer_Auslegung_mit_Kombinationen_gleich_frei()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                Dim ergebnis As Galnelio.Auslegung.Kombination.DataList = ModPVscout.g_projekt.Kombinationen
                ModPVscout.g_projekt.Kombinationen = Nothing
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Assert.False(seite.lvListe.Enabled)

                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                ModPVscout.g_projekt.Kombinationen = ergebnis
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Assert.True(seite.lvListe.Enabled)
                Assert.True(seite.butUebersichtAnzeigen.Enabled)
                Assert.True(seite.butDetailsAnzeigen.Enabled)
            End Sub)
    End Sub

    ' Gleich nach dem Start, ohne die Auswahl zu zeigen (das Projekt hat noch keine gewählte Kombination), listet die
    ' Seite die Kombinationen; ein weiteres Zeigen lässt die Knöpfe, wo sie stehen.
    <Fact>
    Public Sub Modulauswahl_listet_gleich_nach_dem_Start_und_die_Knoepfe_bleiben_stehen()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.Null(ModPVscout.g_projekt.Kombination(0))
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Dim seite As GUI.Auslegung.UserAuslegungAlternative = AuslegungStartenTest.finde(Of GUI.Auslegung.UserAuslegungAlternative)(hauptfenster)
                Assert.True(seite.lvListe.Enabled)
                Assert.Equal(5, seite.lvListe.Items.Count)
                Assert.True(seite.butDetailsAnzeigen.Enabled)
                Dim oben As Integer = seite.butDetailsAnzeigen.Top
                hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                hauptfenster.ShowUserCtrl("AuslegungAlternativen", False)
                Assert.Equal(oben, seite.butDetailsAnzeigen.Top)
            End Sub)
    End Sub

End Class
