Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

Public Class DirekteingabeTest

    ''' <summary>
    ''' Ruft den Dialog auf, den p_Ausloeser öffnet, und bestätigt ihn mit OK, nachdem p_Eingabe seine Felder gefüllt hat.
    ''' </summary>
    Private Shared Sub bestaetige(Of T As FrmBase)(ByVal p_Eingabe As Action(Of T), ByVal p_Ausloeser As Action)
        Dim l_Fehler As Exception = Nothing
        Using l_Timer As New Timer With {.Interval = 200}
            AddHandler l_Timer.Tick, Sub()
                                         Dim l_Frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                         If l_Frm Is Nothing Then Return
                                         l_Timer.Stop()
                                         Try
                                             p_Eingabe(l_Frm)
                                             Application.DoEvents()
                                             GetType(FrmBase).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm, {l_Frm, EventArgs.Empty})
                                         Catch ex As Exception
                                             l_Fehler = ex
                                         Finally
                                             If l_Frm.Visible Then l_Frm.Close()
                                         End Try
                                     End Sub
            l_Timer.Start()
            p_Ausloeser()
        End Using
        Assert.Null(l_Fehler)
    End Sub

    ''' <summary>
    ''' Direkteingabe: ein Artikel von Hand (4 Stück) bleibt, wenn die Stückliste wieder gezeigt (neu berechnet) wird;
    ''' Anzahl ändern auf 6 gibt eine Differenzzeile von 2 Stück; eine leere Anzahl mit OK fügt nichts hinzu und lässt
    ''' den Dialog offen, statt zu werfen.
    ''' </summary>
    <Fact>
    Public Sub Artikel_von_Hand_bleibt_und_seine_Anzahl_aendert_sich()
        Using l_Start As New Programmstart(), l_Katalog As New Modulkatalog()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                ' gezeigt wie im Programm: Mono behält die Auswahl einer Liste erst, wenn sie ihr Fenster hat
                l_Hauptfenster.Show()
                l_Hauptfenster.ShowUserCtrl("Stueckliste", False)
                l_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                Dim l_Seite As GUI.Warenkorb.UserManuelleBearbeitung = CType(l_Hauptfenster.AktivesModul, GUI.Warenkorb.UserManuelleBearbeitung)
                Dim l_Auswahl As Action(Of FrmArtikelHinzufuegen) = Sub(f)
                                                                        f.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedItem = Galnelio.Typ.ArtikelGruppe.PVMODUL
                                                                        f.lvArtikel.Items(0).Selected = True
                                                                    End Sub
                Dim l_Offen As Boolean
                bestaetige(Of FrmArtikelHinzufuegen)(Sub(f)
                                                          l_Auswahl(f)
                                                          f.tbArtikelanzahl.txtValue.Text = ""
                                                      End Sub, Sub() l_Seite.buArtikelHinzufuegen.PerformClick())
                Assert.Empty(l_Seite.lvListe.Items)

                bestaetige(Of FrmArtikelHinzufuegen)(Sub(f)
                                                          l_Auswahl(f)
                                                          f.tbArtikelanzahl.txtValue.Focus()
                                                          f.tbArtikelanzahl.txtValue.Text = "4"
                                                          f.lvArtikel.Focus()
                                                      End Sub, Sub() l_Seite.buArtikelHinzufuegen.PerformClick())
                l_Hauptfenster.ShowUserCtrl("Stueckliste", False)
                l_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                Dim l_Zeile As ListViewItem = Assert.Single(l_Seite.lvListe.Items.Cast(Of ListViewItem)())
                Assert.Equal("M-300", l_Zeile.SubItems(1).Text)
                Assert.Equal("4", l_Zeile.SubItems(4).Text)

                l_Zeile.Selected = True
                bestaetige(Of FrmArtikelAnzahlAendern)(Sub(f) f.tbArtikelanzahl.TextKeyValue = "6",
                                                       Sub() GetType(GUI.Warenkorb.UserManuelleBearbeitung).GetMethod("cmArtikelAnzahlAendern_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite, {l_Seite, EventArgs.Empty}))
                Assert.Equal({"4", "2"}, l_Seite.lvListe.Items.Cast(Of ListViewItem)().Select(Function(z) z.SubItems(4).Text).ToArray())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Anzahl ändern sucht den Artikel ohne Gruppe (g_dlgMain_holeArtiklemitArtikelnummer): mit den mitgelieferten Katalogen
    ''' findet es einen RALLATIX-Haken (vorher warf die Suche im allgemeinen Katalog, getArtikelDatabase, an den Katalogen
    ''' ohne Datei, und ihr Catch gab Nothing).
    ''' </summary>
    <Fact>
    Public Sub Anzahl_aendern_findet_einen_Haken_aus_dem_Herstellerkatalog()
        Dim l_Vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "Direkteingabe_" & Guid.NewGuid().ToString("N")))
            Dim l_Datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(l_Datenbank)
            Dim l_Quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"))
                l_Quelle = l_Quelle.Parent
            Loop
            For Each l_Datei In IO.Directory.GetFiles(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"))
                IO.File.Copy(l_Datei, l_Datenbank & IO.Path.GetFileName(l_Datei))
            Next
            Dim l_Haken As Galnelio.Artikel.Artikel = ModPVscout.g_dlgMain_holeArtiklemitArtikelnummer("5980802001", Nothing)
            Assert.NotNull(l_Haken)
            Assert.Equal("5980802001", l_Haken.Artikelnummer)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Vorher)
        End Try
    End Sub

    ''' <summary>
    ''' Anzahl ändern auf der Zeile eines Artikels ohne Beschreibung gibt die Differenz diesem Artikel, nicht dem ersten der
    ''' Liste mit derselben (leeren) Beschreibung (getArtikelnummer verglich den Hersteller mit sich selbst).
    ''' </summary>
    <Fact>
    Public Sub Anzahl_aendern_gilt_dem_Artikel_der_Zeile()
        Using l_Start As New Programmstart(), l_Seite As New GUI.Warenkorb.UserManuelleBearbeitung()
            ModPVscout.g_projekt = New Projekt()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 80D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "SK-6", .Hersteller = "Allgemein"}, 1))
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 4D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "SP-10", .Hersteller = "Speicher"}, 1))
            GetType(GUI.Warenkorb.UserStueckliste).GetMethod("schreibeWerteAufGui", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(Galnelio.Stueckliste.BillOfMaterials)}, Nothing).Invoke(l_Seite, {l_Liste})
            Dim l_Nummer As String = Nothing
            AddHandler l_Seite.AddArtikelHinzufuegen, Sub(s, n, g, a, f, v) l_Nummer = n
            ' die Seite mit ihrem Fenster, wie der Anwender die Zeile wählt (ohne Fenster behält Mono keine Auswahl)
            l_Seite.CreateControl()
            l_Seite.lvListe.Items(1).Selected = True
            bestaetige(Of FrmArtikelAnzahlAendern)(Sub(f) f.tbArtikelanzahl.TextKeyValue = "6",
                                                   Sub() GetType(GUI.Warenkorb.UserManuelleBearbeitung).GetMethod("cmArtikelAnzahlAendern_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite, {l_Seite, EventArgs.Empty}))
            Assert.Equal("SP-10", l_Nummer)
        End Using
    End Sub

    ''' <summary>
    ''' Anzahl ändern mit geleertem Feld der Verpackungseinheit (ohne Einheitenumrechner) und OK gibt die Änderung
    ''' weiter, statt beim Lesen des leeren Felds (getValueInBaseUnit) zu werfen.
    ''' </summary>
    <Fact>
    Public Sub Anzahl_aendern_mit_leerer_Verpackungseinheit()
        Using l_Start As New Programmstart(), l_Seite As New GUI.Warenkorb.UserManuelleBearbeitung()
            ModPVscout.g_projekt = New Projekt()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 4D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "SP-10", .Hersteller = "Speicher"}, 1))
            GetType(GUI.Warenkorb.UserStueckliste).GetMethod("schreibeWerteAufGui", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(Galnelio.Stueckliste.BillOfMaterials)}, Nothing).Invoke(l_Seite, {l_Liste})
            Dim l_Nummer As String = Nothing
            AddHandler l_Seite.AddArtikelHinzufuegen, Sub(s, n, g, a, f, v) l_Nummer = n
            l_Seite.CreateControl()
            l_Seite.lvListe.Items(0).Selected = True
            bestaetige(Of FrmArtikelAnzahlAendern)(Sub(f) f.tbVerpackungseinheit.txtValue.Text = "",
                                                   Sub() GetType(GUI.Warenkorb.UserManuelleBearbeitung).GetMethod("cmArtikelAnzahlAendern_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite, {l_Seite, EventArgs.Empty}))
            Assert.Equal("SP-10", l_Nummer)
        End Using
    End Sub

End Class
