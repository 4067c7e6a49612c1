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

    ''' <summary>
    ''' Solarspeicher > Ergebnis, wie das Hauptfenster die Seite anbindet: die Speicherrechnung mit festem Lastgang
    ''' (W18WarenkorbTest: PV 3.000/3.000/0/0 W, Verbrauch je 1.000 W, 1.500 Wh nutzbar) liegt als Ergebnis im Projekt;
    ''' beim Anzeigen holt sich die Seite die Speicherergebnisse und zeigt den Eigenverbrauchsanteil 3.500 / 6.000 = 0,5833
    ''' (vorher hängte niemand den Schreiber der Speicherergebnisse, frmMain_schreibeAkkuKombinationAufGui, an das Ereignis
    ''' des Hauptfensters, und die Seite blieb leer).
    ''' </summary>
    <Fact>
    Public Sub SpeicherErgebnisseiteZeigtDenEigenverbrauchDesProjekts()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.setzeSelektiertesDachID(ModPVscout.g_projekt.Daecherliste.getErsteDachID())
            Dim l_Speicher As New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-1", .Energiespeicher = 2000, .Nutzkapazitaet = 1500}
            Dim l_Lastgang As New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
            l_Lastgang.Werte = Enumerable.Range(0, 4).Select(Function(i) New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data.Wert(New DateTime(2026, 6, 1, 10 + i, 0, 0), 1000)).ToArray()
            Dim l_Entwurf As New Galnelio.Auslegung.Kombination.Data
            Dim l_Rechnung As New Galnelio.Auslegung.Kombination.BerechneAkku(l_Entwurf, New List(Of Double) From {3000, 3000, 0, 0},
                                                                              New List(Of Galnelio.Interface.Elektrik.IPvSpeicher) From {l_Speicher}, 60, l_Lastgang, 0, 0, True, 0, True)
            l_Rechnung.Berechne()
            ModPVscout.g_projekt.Kombination = New Galnelio.Auslegung.Kombination.DataList
            ModPVscout.g_projekt.Kombination.Add(l_Entwurf)
            ModPVscout.g_projekt.AkkuKombinationen = New Galnelio.Auslegung.Kombination.DataList
            ModPVscout.g_projekt.AkkuKombinationen.AddKombination(l_Rechnung.getErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde), False)
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()

                l_Hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)

                Dim l_Seite As GUI.PVSpeicher.UserPVSpeicherErgebnis = CType(l_Hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherErgebnis)
                Dim l_Eigenverbrauch As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherErgebnis).GetField("_labEigenverbrauch", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Seite), Control)
                Assert.Equal(0.5833, CDbl(l_Eigenverbrauch.Text), 4)
            End Using
        End Using
    End Sub

End Class
