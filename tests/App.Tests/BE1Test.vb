Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 18, Welle 17 (be1): Warenkorb im laufenden Programm, wie der Anwender ihn in der reduzierten Version erreicht.
''' </summary>
Public Class BE1Test

    ''' <summary>
    ''' Ein neues Projekt ohne verschaltete Module: erst die Seite Stückliste (ihre Neuberechnung hat keine Modulliste),
    ''' dann Direkteingabe > Artikel hinzufügen; im Dialog wird die Anzahl 4 eingetippt und das Feld verlassen, OK gibt
    ''' die Position mit 4 Stück, die die Seite zeigt (vorher: das Verlassen des Felds setzte die Anzahl auf das Maximum 0,
    ''' und das Hinzufügen warf an der leeren Modulliste, die die Neuberechnung in die Liste gelegt hatte).
    ''' </summary>
    <Fact>
    Public Sub ArtikelVonHandMitEingetippterAnzahlOhneEntwurf()
        Using l_Start As New W18Start(), l_Katalog As New L1Modulkatalog()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("Stueckliste", False)
                l_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                Dim l_Seite As GUI.Warenkorb.UserManuelleBearbeitung = CType(l_Hauptfenster.AktivesModul, GUI.Warenkorb.UserManuelleBearbeitung)
                Dim l_Fehler As Exception = Nothing
                Using l_Dialog As New Timer With {.Interval = 200}
                    AddHandler l_Dialog.Tick, Sub()
                                                  Dim l_Frm As FrmArtikelHinzufuegen = Application.OpenForms.OfType(Of FrmArtikelHinzufuegen)().FirstOrDefault()
                                                  If l_Frm Is Nothing Then Return
                                                  l_Dialog.Stop()
                                                  Try
                                                      l_Frm.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedItem = Galnelio.Typ.ArtikelGruppe.PVMODUL
                                                      l_Frm.lvArtikel.Items(0).Selected = True
                                                      l_Frm.tbArtikelanzahl.txtValue.Focus()
                                                      l_Frm.tbArtikelanzahl.txtValue.Text = "4"
                                                      l_Frm.lvArtikel.Focus()
                                                      Application.DoEvents()
                                                      GetType(FrmBase).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm, {l_Frm, EventArgs.Empty})
                                                  Catch ex As Exception
                                                      l_Fehler = ex
                                                  Finally
                                                      If l_Frm.Visible Then l_Frm.Close()
                                                  End Try
                                              End Sub
                    l_Dialog.Start()
                    l_Seite.buArtikelHinzufuegen.PerformClick()
                End Using

                Assert.Null(l_Fehler)
                Dim l_Zeile As ListViewItem = Assert.Single(l_Seite.lvListe.Items.Cast(Of ListViewItem)())
                Assert.Equal("M-300", l_Zeile.SubItems(1).Text)
                Assert.Equal("4", l_Zeile.SubItems(4).Text)
            End Using
        End Using
    End Sub

End Class
