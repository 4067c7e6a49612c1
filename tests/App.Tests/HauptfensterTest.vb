Imports Xunit

''' <summary>
''' Das Hauptfenster im laufenden Programm, wie der Anwender Warenkorb und Stückliste erreicht.
''' </summary>
Public Class HauptfensterTest
    ''' <summary>
    ''' Die Registerkarten der Schritte bringen sich beim Zeichnen nach vorn; der Inhaltsbereich
    ''' (Unternavigation und Seiten) liegt trotzdem unter ihnen und nicht verdeckt hinter ihnen
    ''' (vorher dockte er vor ihnen und begann an ihrer Oberkante).
    ''' </summary>
    <Fact>
    Public Sub InhaltsbereichBeginntUnterDenRegisterkarten()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                l_Hauptfenster.Size = New System.Drawing.Size(1270, 1000)
                System.Windows.Forms.Application.DoEvents()

                Dim l_Karten As System.Drawing.Rectangle = l_Hauptfenster.navRegisterkarten.RectangleToScreen(l_Hauptfenster.navRegisterkarten.ClientRectangle)
                Dim l_Unternavigation As System.Drawing.Rectangle = l_Hauptfenster.navUserSubNavContainer.RectangleToScreen(l_Hauptfenster.navUserSubNavContainer.ClientRectangle)
                Assert.True(l_Karten.Height > 0)
                Assert.Equal(l_Karten.Bottom, l_Unternavigation.Top)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Seite Stückliste, wie das Hauptfenster sie anbindet: beim Anzeigen holt sie die Stückliste
    ''' des Projekts (ein Dach mit 12 verschalteten Modulen M-300) und zeigt ihre Position (vorher bekam
    ''' sie den Text der Liste statt der Liste, und die Liste blieb leer).
    ''' </summary>
    <Fact>
    Public Sub StuecklistenseiteZeigtDieStuecklisteDesEntwurfs()
        Using l_Start As New Programmstart()
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Pmpp_W = 300},
                                                                             .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
            l_Dach.ListePVModule = Enumerable.Range(0, 12).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {.IstVerschaltet = True}).ToList()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserStueckliste
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()

                Dim l_Zeile As System.Windows.Forms.ListViewItem = Assert.Single(l_Seite.lvListe.Items.Cast(Of System.Windows.Forms.ListViewItem)())
                Assert.Equal("M-300", l_Zeile.SubItems(1).Text)
                Assert.Equal("12", l_Zeile.SubItems(4).Text)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Mit Angebotsdaten zeigt die Stückliste Preis und Summe mit Cent: 12 Module M-300 zu 123,45 EUR (vorher gerundet auf 123 und
    ''' 1.481 EUR statt 1.481,40 EUR).
    ''' </summary>
    <Fact>
    Public Sub StuecklistenseiteZeigtPreiseMitCent()
        Dim lizenz As Reflection.FieldInfo = GetType(ModMelvaToLizenz).GetField("m_Lizenz", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim lizenzVorher As Object = lizenz.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                lizenz.SetValue(Nothing, New Galnelio.Lizenz.Lizenz() With {.SoftwareLevel = 5})
                Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Pmpp_W = 300, .Preis = 123.45D},
                                                                                 .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
                l_Dach.ListePVModule = Enumerable.Range(0, 12).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {.IstVerschaltet = True}).ToList()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Daecherliste.Clear()
                ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    Dim l_Seite As New GUI.Warenkorb.UserStueckliste
                    l_Hauptfenster.addHandlers(l_Seite)

                    l_Seite.setAktiv()

                    Dim l_Zeile As System.Windows.Forms.ListViewItem = Assert.Single(l_Seite.lvListe.Items.Cast(Of System.Windows.Forms.ListViewItem)())
                    Assert.StartsWith(123.45D.ToString("#,##0.00") & " €", l_Zeile.SubItems(7).Text)
                    Assert.Equal(1481.4D.ToString("#,##0.00") & " €", l_Zeile.SubItems(8).Text)
                End Using
            Finally
                lizenz.SetValue(Nothing, lizenzVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Der Schritt "Direkteingabe" in der Unternavigation des Warenkorbs, wie der Anwender ihn anklickt:
    ''' der Eintrag zeigt seine Seite im Inhaltsbereich (vorher suchte er den Inhaltsbereich unter dem
    ''' leeren Namen, den die Steuerelementliste nie findet, und nichts geschah) und ist mit seiner
    ''' Schrift bemessen (vorher hatte er keine: er blieb ungezeichnet 150 x 150 groß).
    ''' </summary>
    <Fact>
    Public Sub UnternavigationZeigtDieSeiteDesSchritts()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.Show()
                Dim l_Eintrag As Galnelio.Controls.Navigation.UserSubNavItem = l_Hauptfenster.navUserSubNavContainer.UserSubNavItemGroups.
                    SelectMany(Function(g) g.ItemList).Single(Function(i) i.userControlName = "StuecklisteEingabe")

                GetType(System.Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Eintrag, {EventArgs.Empty})

                Assert.IsType(Of GUI.Warenkorb.UserManuelleBearbeitung)(l_Hauptfenster.navUserMainFrameUserContainer.SelectedElement)
                Assert.True(l_Eintrag.Height < 150)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Direkteingabe: der Knopf "Artikel hinzufügen" öffnet den Dialog zum Hinzufügen (vorher rief
    ''' niemand die Handler der Seite an, und der Knopf tat nichts); der Dialog bietet die Produktgruppen
    ''' des Katalogs an (ein Modul).
    ''' </summary>
    <Fact>
    Public Sub DirekteingabeKnopfOeffnetArtikelHinzufuegen()
        Using l_Start As New Programmstart(), l_Katalog As New Modulkatalog()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserManuelleBearbeitung
                l_Hauptfenster.addHandlers(l_Seite)
                l_Hauptfenster.Controls.Add(l_Seite)
                Dim l_Geoeffnet As System.Windows.Forms.Form = Nothing
                ' der Dialog wird modal gezeigt: er wird gemerkt und geschlossen
                Using l_Schliessen As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Schliessen.Tick, Sub()
                                                      For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                          If l_Form.Modal Then l_Geoeffnet = l_Form : l_Form.Close()
                                                      Next
                                                  End Sub
                    l_Schliessen.Start()
                    l_Seite.buArtikelHinzufuegen.PerformClick()
                End Using

                Assert.IsType(Of FrmArtikelHinzufuegen)(l_Geoeffnet)
            End Using
        End Using
    End Sub

End Class
