Imports Xunit

''' <summary>
''' Die Stückliste nach dem Übernehmen einer Auslegung: die Strangverschaltung der Kombination wird in die Module des Dachs
''' geschrieben (Dachzeichnung.strangVerschaltungSchreibeKombination, wie ModPVscout.47 beim Übernehmen), danach zählen sie als
''' verschaltet und die Stückliste nimmt sie auf (vorher blieb IstVerschaltet False und die Liste ohne Modulzeile).
''' </summary>
Public Class StuecklisteNachAuslegungTest

    <Fact>
    Public Sub Module_eines_uebernommenen_Strangs_stehen_in_der_Stueckliste()
        Using l_Start As New Programmstart()
            Dim l_Modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-400", .Preis = 200D, .Pmpp_W = 400}
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = l_Modul, .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
            l_Dach.ListePVModule = Enumerable.Range(0, 1).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {
                .ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(1F, 1), New Drawing.PointF(2.134F, 1),
                                                                                  New Drawing.PointF(2.134F, 2.722F), New Drawing.PointF(1F, 2.722F)}}).ToList()
            l_Dach.SetzeGesamteStrangVerschaltungZurueck()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)

            Dim l_Strang As New Galnelio.Dachzeichnung.Data.Dachzeichnung.stangVerschaltungKombinationsDetailObjekt With {
                .stangFarbe = Drawing.Color.Red, .StrangFortlaufend = 1, .strangWr = 1, .wrNummer = 1, .anzahlModule = 1}
            Galnelio.Dachzeichnung.Data.Dachzeichnung.strangVerschaltungSchreibeKombination(New List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung.stangVerschaltungKombinationsDetailObjekt) From {l_Strang},
                                                                                         Galnelio.Typ.Richtung.LINKS, l_Dach.PvModule(l_Dach.ModulAusrichtungen(0)), 1722, 1134)

            Dim l_Position = Assert.Single(ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True).Items)
            Assert.Equal("M-400", l_Position.Artikel.Artikelnummer)
            Assert.Equal(1D, l_Position.Anzahl)
        End Using
    End Sub

End Class
