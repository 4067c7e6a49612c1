Imports Xunit

''' <summary>
''' Die Seite Kalkulation, wie das Hauptfenster sie anbindet: ihr Preis mit den Artikeln von Hand (Direkteingabe) und ihre
''' Zusatzzeilen bei einem neuen Projekt.
''' </summary>
Public Class KalkulationGesamtpreisTest

    Private Shared Function stueckliste() As Galnelio.Stueckliste.BillOfMaterialsListe
        Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
        l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-210", .Preis = 210D}, 1))
        Dim l_Listen As New Galnelio.Stueckliste.BillOfMaterialsListe
        l_Listen.addStueckliste(l_Liste)
        Return l_Listen
    End Function

    ''' <summary>
    ''' 20 Module zu 210 EUR und, wie Direkteingabe sie in die Differenzliste legt, 2 Wechselrichter zu 900 EUR von Hand:
    ''' 4.200 + 1.800 = 6.000 EUR (vorher rechnete die Summe nur die berechnete Liste, 4.200 EUR).
    ''' </summary>
    <Fact>
    Public Sub Preis_rechnet_die_Artikel_von_Hand_mit()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.StueckListe = stueckliste()
            ModPVscout.g_projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 2D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "WR-8", .Preis = 900D}, -1))
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)
                l_Seite.setAktiv()
                Assert.Equal(6000D, Decimal.Parse(l_Seite.lbl_value13.Text))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Zusatzzeile Montage 750 EUR, die Seite verlassen (ans Projekt), ein neues Projekt, und das Speichern der Seiten
    ''' (saveMainFrame gibt jede Seite ans Projekt): das neue Projekt hält keine Montage (vorher ließ das leere ResetMe die
    ''' Zeile in den Feldern, und das Speichern gab sie dem neuen Projekt).
    ''' </summary>
    <Fact>
    Public Sub Zusatzzeilen_gehen_nicht_ins_naechste_Projekt()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.StueckListe = stueckliste()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)
                l_Seite.setAktiv()
                l_Seite.box_text3.Text = "Montage"
                l_Seite.box_value3.Text = "750"
                l_Seite.setDeaktiv()
                Assert.Equal("Montage", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(0))

                ModPVscout.g_projekt = New Projekt()
                l_Seite.SaveMe()
                Assert.DoesNotContain(ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen.Values, Function(p_Zeile) p_Zeile(0) = "Montage")
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ein Speicher von Hand (SP-10 x 3, beim Hinzufügen 0 EUR) und sein Preis in den Angebotsdaten danach (420 EUR, wie
    ''' schreibeDbPreiseInDB ihn hinterlässt): die Zeile trägt ihn, 4.200 + 3 x 420 = 5.460 EUR (vorher blieb sie 0 EUR).
    ''' </summary>
    <Fact>
    Public Sub Artikel_von_Hand_traegt_den_Preis_der_Angebotsdaten()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim preise As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_DbPreise", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Dim preiseVorher As Object = preise.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Daecherliste.Clear()
                ModPVscout.g_projekt.StueckListe = stueckliste()
                ModPVscout.g_projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
                ModPVscout.g_projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 3D, 1D, New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-10"}, -1))
                preise.SetValue(Nothing, New List(Of Galnelio.DbPreise) From {New Galnelio.DbPreise With {.Artikelnummer = "SP-10", .Preis = 420D}})
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                    l_Hauptfenster.addHandlers(l_Seite)
                    l_Seite.setAktiv()
                    Assert.Equal(5460D, Decimal.Parse(l_Seite.lbl_value13.Text))
                End Using
            Finally
                lizenz.SetValue(Nothing, lizenzVorher)
                preise.SetValue(Nothing, preiseVorher)
            End Try
        End Using
    End Sub

End Class
