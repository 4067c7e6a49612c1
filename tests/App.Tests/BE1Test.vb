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

    ''' <summary>
    ''' Was die Stücklisten-Tests teilen: 4 Module hochkant ab (p_X, p_Y) cm auf die Zeichnung der Seite, "Statik berechnen"
    ''' der Menüleiste (ihr Hinweis vorher wird bestätigt), das Dach als Dach des Projekts, die Seite verlassen (sie schreibt
    ''' die Zeichnung ins Dach, SaveMe), die Module verschaltet (wie der Entwurf, die Strangverschaltung, sie markiert), dann die
    ''' Seite Stückliste, die ihre Liste neu rechnet.
    ''' </summary>
    Friend Shared Function ZurStueckliste(ByVal p_Hauptfenster As FrmMain, ByVal p_Seite As GUI.PVGenerator.UserDachZeichnung, ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung,
                                          ByVal p_X As Integer, ByVal p_Y As Integer) As GUI.Warenkorb.UserStueckliste
        p_Seite.Roof1.RoofElemente.AddModulAb(p_X, p_Y, 4, 1, True, -1, True)
        X1Test.StatikBerechnen(p_Hauptfenster)
        ModPVscout.g_projekt.Daecherliste.Clear()
        ModPVscout.g_projekt.Daecherliste.Add(p_Dach)
        p_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
        For Each l_Modul In p_Dach.ListePVModule
            l_Modul.IstVerschaltet = True
        Next
        p_Hauptfenster.ShowUserCtrl("Stueckliste", False)
        Return CType(p_Hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste)
    End Function

    ''' <summary>
    ''' Die Stückliste eines Entwurfs mit dem herstellerneutralen Gestellsystem (MelvaTo_OneFitsAll), wie die Seite
    ''' Stückliste sie zeigt: ein Satteldach (Sparren) mit 4 Modulen M-1 hochkant, "Statik berechnen" legt 8 Schienen von
    ''' 2,34 m, die Module sind verschaltet (wie die Strangverschaltung sie markiert), die Zeichnung schreibt ihre Daten ins
    ''' Dach (getDatenDachzeichnung, wie SaveMe). Die Liste hat das Modul mit 4 Stück, die Schiene als eine Position mit der
    ''' Gesamtlänge 8 * 2,34 = 18,72 m, 2 Montageplatten je Schiene = 16 und Mittelklemmen; die Artikel kommen aus den
    ''' mitgelieferten Tabellen Datenbank_Schiene/_Klemme/_Haken.dat (vorher gab es sie nicht, und addItem ließ die
    ''' Positionen ohne Artikel weg).
    ''' </summary>
    <Fact>
    Public Sub StuecklisteMitDemNeutralenGestellsystem()
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "BE1Test_" & Guid.NewGuid().ToString("N"))
        Dim l_PfadVorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Tabellen As FieldInfo() = {"Database_Schienen", "Database_Klemme", "Database_Haken"}.Select(Function(n) GetType(ModPVscout).GetField(n, BindingFlags.NonPublic Or BindingFlags.Static)).ToArray()
        Dim l_TabellenVorher As Object() = l_Tabellen.Select(Function(f) f.GetValue(Nothing)).ToArray()
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
            Dim l_Datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(l_Datenbank)
            Dim l_Quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"))
                l_Quelle = l_Quelle.Parent
            Loop
            For Each l_Name In {"Datenbank_Schiene.dat", "Datenbank_Klemme.dat", "Datenbank_Haken.dat"}
                IO.File.Copy(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank", l_Name), l_Datenbank & l_Name)
            Next
            For Each l_Feld In l_Tabellen
                l_Feld.SetValue(Nothing, Nothing)
            Next

            Using l_Start As New W18Start(), l_Hauptfenster As New FrmMain()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim l_Seite = DirectCast(l_Hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung() With {.ID = 1, .Dachart = Galnelio.Typ.Dachart.SATTELDACH, .DachNeigung_grad = 30,
                    .Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE, .DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
                    .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}}
                Dim l_Argumente As Object() = {New PVscout.BaseGestellsystem.MelvaTo_OneFitsAll(), l_Dach}
                l_Dach.Gestellsystem = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, l_Argumente)
                l_Dach.BaseGestellsystem = CType(l_Argumente(0), PVscout.Dachzeichnung.BaseGestellsystem)
                l_Dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)), New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(1800, 1100)), New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 1100))}
                l_Seite.Roof1.setDaten(l_Dach)
                l_Seite.importDatenAusDatenDachzeichnung(l_Dach)
                l_Seite.Roof1.UpdateModul(l_Dach.PVModul, False)
                Dim l_Zeilen = ZurStueckliste(l_Hauptfenster, l_Seite, l_Dach, 0, 110).lvListe.Items.Cast(Of ListViewItem)().ToDictionary(Function(z) z.SubItems(1).Text)
                Assert.Equal({"AluSchieneLang", "KlemmeMittel", "KlemmeMontageplatte", "M-1"}, l_Zeilen.Keys.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
                Assert.Equal("4", l_Zeilen("M-1").SubItems(4).Text)
                Assert.Equal("16", l_Zeilen("KlemmeMontageplatte").SubItems(4).Text)
                Dim l_Schiene = ModPVscout.g_projekt.getStuecklisteByID(-1, -1).Items.Single(Function(p) p.Artikel.Artikelnummer = "AluSchieneLang")
                Assert.Equal(18.72D, l_Schiene.VerpackungsEinheit * l_Schiene.Anzahl, 2)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_PfadVorher)
            For i As Integer = 0 To l_Tabellen.Length - 1
                l_Tabellen(i).SetValue(Nothing, l_TabellenVorher(i))
            Next
            Try
                IO.Directory.Delete(l_Ordner, True)
            Catch
            End Try
        End Try
    End Sub

End Class
