Imports Xunit

''' <summary>
''' Ein Preis der Angebotsdaten, nach der Auslegung gegeben: die Modulzeile der Stückliste trägt ihn, sobald die Liste
''' berechnet wird, wie die Wechselrichterzeilen (vorher hielt sie den beim Belegen kopierten Preis, 0 EUR, bis die
''' Kalkulation gezeigt war).
''' </summary>
Public Class StuecklistePreisModulTest

    <Fact>
    Public Sub Modulzeile_traegt_den_Preis_nach_der_Auslegung()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim preise As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_DbPreise", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Dim preiseVorher As Object = preise.GetValue(Nothing)
        Try
            lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
            VerkabelungTest.planeBisVerkabelung(False,
                Sub(hauptfenster As FrmMain)
                    Dim module_ = Function() ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True).Items.Cast(Of Galnelio.Stueckliste.BillOfMaterialsItem)().Where(Function(z) TypeOf z.Artikel Is Galnelio.Artikel.PVModul).ToList()
                    Assert.NotEmpty(module_())
                    ' das Modul des Dachs in der Datenbank, als Benutzermodul, wie der Anwender es anlegt (schreibeBenutzerModulInDB)
                    GetType(ModPVscout).GetMethod("schreibeBenutzerModulInDB", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {Nothing, module_()(0).Artikel})
                    ' die Preise, wie das Speichern der Angebotsdaten sie schreibt und die Datenbanken neu liest (schreibeDbPreiseInDB)
                    preise.SetValue(Nothing, module_().Select(Function(z) New Galnelio.DbPreise With {.Artikelnummer = z.Artikel.Artikelnummer, .Preis = 180D}).ToList())
                    ModPVscout.reloadDatenbanken()
                    Assert.All(module_(), Sub(z) Assert.Equal(180D, z.Artikel.Preis))
                End Sub)
        Finally
            lizenz.SetValue(Nothing, lizenzVorher)
            preise.SetValue(Nothing, preiseVorher)
            ModPVscout.reloadDatenbanken()
        End Try
    End Sub

End Class
