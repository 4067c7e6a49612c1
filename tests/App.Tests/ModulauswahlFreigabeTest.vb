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

End Class
