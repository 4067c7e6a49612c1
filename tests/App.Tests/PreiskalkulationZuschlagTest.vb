Imports Xunit

''' <summary>
''' Die Kalkulation rechnet den Preis mit dem Zuschlag der Projektdaten auch für ein Dach mit dem Gestellsystem eines
''' anderen Herstellers als Calnovia: die Preisauffrischung beim Zeigen warf für ein solches Dach (InvalidCast), bevor die
''' Summe geschrieben war (nach einer Auslegung blieb sie 0).
''' </summary>
Public Class PreiskalkulationZuschlagTest

    ''' <summary>Stückliste 20 Module zu 250 EUR, 10 % Zuschlag der Projektdaten, ein LANDANEX-Dach: 5.000 * 1,1 = 5.500 EUR.</summary>
    <Fact>
    Public Sub Kalkulation_rechnet_mit_dem_Zuschlag_auf_einem_LANDANEX_Dach()
        Using l_Start As New Programmstart()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "PV-GM-400M", .Preis = 250D}, 1))
            ModPVscout.g_projekt = New Projekt()
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            l_Dach.BasisGestellsystem = New PVscout.BaseGestellsystem.LANDANEX()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            ModPVscout.g_projekt.Projektdaten = New Galnelio.Kontakt.Projektdaten With {.Zuschlag = 10}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Kalkulation As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Kalkulation)

                l_Kalkulation.setAktiv()

                Assert.Equal(5500D, Decimal.Parse(l_Kalkulation.lbl_value13.Text))
            End Using
        End Using
    End Sub

End Class
