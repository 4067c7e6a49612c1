Imports Xunit

''' <summary>
''' Die Seite Kalkulation zeigt den Preis mit dem Zuschlag: beim Anzeigen rechnet sie die Summe des Projekts
''' (ModPVscout.getZusatzzeilenSummeMitAnlagenpreis mit Zuschlag und Rabatt) mit dem Zuschlag der Projektdaten; vorher zeigte
''' sie nur die gespeicherte Summe, die nichts rechnete, und den Zuschlag las niemand von einer Seite.
''' </summary>
Public Class PreiskalkulationTest

    ''' <summary>Stückliste 20 Module zu 100 EUR, 10 % Zuschlag der Projektdaten: 2.000 * 1,1 = 2.200 EUR; mit der getippten
    ''' Zusatzzeile Montage 500 EUR, nach dem Speichern und erneuten Zeigen: 2.700 EUR.</summary>
    <Fact>
    Public Sub Kalkulation_zeigt_den_Preis_mit_dem_Zuschlag_der_Projektdaten()
        Using l_Start As New Programmstart()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-300", .Preis = 100D}, 1))
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            ModPVscout.g_projekt.Projektdaten = New Galnelio.Kontakt.Projektdaten With {.Zuschlag = 10}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()
                Assert.Equal(2200D, Decimal.Parse(l_Seite.lbl_value13.Text))

                ' die Zusatzzeile, getippt; die vier leeren Zeilen gehen mit dem Preis 0 ins Projekt (mit leerem Text warf die Summe)
                l_Seite.box_text3.Text = "Montage"
                l_Seite.box_value3.Text = "500"
                l_Seite.SaveMe()
                l_Seite.setAktiv()
                Assert.Equal(2700D, Decimal.Parse(l_Seite.lbl_value13.Text))
            End Using
        End Using
    End Sub

End Class
