Imports Xunit

''' <summary>
''' Ein Preis der Angebotsdaten, nach der Auslegung gegeben: die Wechselrichterzeilen der Stückliste tragen ihn, sobald die
''' Liste berechnet wird (vorher hielten sie den Preis, den die Auslegung kopiert hatte, 0 EUR, bis das Projekt gespeichert
''' und geöffnet war).
''' </summary>
Public Class StuecklistePreisWechselrichterTest

    <Fact>
    Public Sub Wechselrichterzeilen_tragen_den_Preis_nach_der_Auslegung()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim preise As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_DbPreise", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Dim preiseVorher As Object = preise.GetValue(Nothing)
        Try
            ' Preise der Angebotsdaten gelten ab Stufe 5 (AusgabeNachLizenzstufeTest)
            lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
            VerkabelungTest.planeBisVerkabelung(False,
                Sub(hauptfenster As FrmMain)
                    Dim wechselrichter = Function() ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True).Items.Cast(Of Galnelio.Stueckliste.BillOfMaterialsItem)().Where(Function(z) TypeOf z.Artikel Is PVscout.Artikel.Wechselrichter).ToList()
                    Assert.NotEmpty(wechselrichter())
                    ' die Preise, wie das Speichern der Angebotsdaten sie schreibt und die Datenbanken neu liest (schreibeDbPreiseInDB)
                    preise.SetValue(Nothing, wechselrichter().Select(Function(z) New Galnelio.DbPreise With {.Artikelnummer = z.Artikel.Artikelnummer, .Preis = 1600D}).ToList())
                    ModPVscout.reloadDatenbanken()
                    Assert.All(wechselrichter(), Sub(z) Assert.Equal(1600D, z.Artikel.Preis))
                End Sub)
        Finally
            lizenz.SetValue(Nothing, lizenzVorher)
            preise.SetValue(Nothing, preiseVorher)
            ModPVscout.reloadWRDatenbank()
        End Try
    End Sub

End Class
