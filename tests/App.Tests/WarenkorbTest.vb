Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Warenkorb: Stückliste, Direkteingabe, Speicher, Preiskalkulation und Angebotstext.
''' </summary>
Public Class WarenkorbTest
    ' Warenkorb im laufenden Programm, wie der Anwender ihn in der reduzierten Version erreicht.
    ''' <summary>
    ''' Ein neues Projekt ohne verschaltete Module: erst die Seite Stückliste (ihre Neuberechnung hat keine Modulliste),
    ''' dann Direkteingabe > Artikel hinzufügen; im Dialog wird die Anzahl 4 eingetippt und das Feld verlassen, OK gibt
    ''' die Position mit 4 Stück, die die Seite zeigt (vorher: das Verlassen des Felds setzte die Anzahl auf das Maximum 0,
    ''' und das Hinzufügen warf an der leeren Modulliste, die die Neuberechnung in die Liste gelegt hatte).
    ''' </summary>
    <Fact>
    Public Sub ArtikelVonHandMitEingetippterAnzahlOhneEntwurf()
        Using l_Start As New Programmstart(), l_Katalog As New Modulkatalog()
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
    ''' (WarenkorbTest: PV 3.000/3.000/0/0 W, Verbrauch je 1.000 W, 1.500 Wh nutzbar) liegt als Ergebnis im Projekt;
    ''' beim Anzeigen holt sich die Seite die Speicherergebnisse und zeigt den Eigenverbrauchsanteil 3.500 / 6.000 = 0,5833
    ''' (vorher hängte niemand den Schreiber der Speicherergebnisse, frmMain_schreibeAkkuKombinationAufGui, an das Ereignis
    ''' des Hauptfensters, und die Seite blieb leer).
    ''' </summary>
    <Fact>
    Public Sub SpeicherErgebnisseiteZeigtDenEigenverbrauchDesProjekts()
        Using l_Start As New Programmstart()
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
                                          ByVal p_X As Integer, ByVal p_Y As Integer, Optional ByVal p_Hochkant As Boolean = True) As GUI.Warenkorb.UserStueckliste
        p_Seite.Roof1.RoofElemente.AddModulAb(p_X, p_Y, 4, 1, p_Hochkant, -1, True)
        StatikBerechnenTest.StatikBerechnen(p_Hauptfenster)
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
    ''' Stückliste sie zeigt: ein Satteldach (Sparren) mit 4 Modulen M-1 hochkant, "Statik berechnen" legt je Modul 2 Schienen von
    ''' 0,444 m (bei jedem Zoom), die Module sind verschaltet (wie die Strangverschaltung sie markiert), die Zeichnung schreibt ihre Daten ins
    ''' Dach (getDatenDachzeichnung, wie SaveMe). Die Liste hat das Modul mit 4 Stück, die Schiene als eine Position mit der
    ''' Gesamtlänge 8 * 0,444 = 3,55 m, 2 Montageplatten je Schiene = 16 und die gesetzten Dachhaken, keine Mittelklemme (eine Schiene trägt ein Modul); die Artikel kommen aus den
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

            Using l_Start As New Programmstart(), l_Hauptfenster As New FrmMain()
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
                Assert.Equal({"AluSchieneLang", "HakenSchraubeHolzbalken", "KlemmeMontageplatte", "M-1"}, l_Zeilen.Keys.OrderBy(Function(k) k, StringComparer.Ordinal).ToArray())
                Assert.Equal("4", l_Zeilen("M-1").SubItems(4).Text)
                Assert.Equal("16", l_Zeilen("KlemmeMontageplatte").SubItems(4).Text)
                Dim l_Schiene = ModPVscout.g_projekt.getStuecklisteByID(-1, -1).Items.Single(Function(p) p.Artikel.Artikelnummer = "AluSchieneLang")
                Assert.Equal(3.55D, l_Schiene.VerpackungsEinheit * l_Schiene.Anzahl, 2)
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

    ' Warenkorb und Speicher im Hauptfenster: Artikel von Hand hinzufügen, Speicherrechnung starten.

    Private Shared Sub Warte(ByVal p_Bedingung As Func(Of Boolean))
        Dim l_Ende As Date = Date.Now.AddSeconds(30)
        Do Until p_Bedingung() OrElse Date.Now > l_Ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Direkteingabe > Artikel hinzufügen: der Dialog bietet die Produktgruppen des Katalogs an, die Gruppe
    ''' füllt die Artikelliste; der gewählte Artikel mit 3 Stück geht mit OK als weitere Position in die Stückliste des
    ''' Projekts (ein Dach mit 12 verschalteten Modulen M-300; über die Differenzliste, getGesamteStueckliste) (vorher: keine Gruppe zur Wahl, OK erreichte buok_click nicht, die leere Verpackungseinheit warf).
    ''' </summary>
    <Fact>
    Public Sub ArtikelHinzufuegenUeberDenDialog()
        Using l_Start As New Programmstart(), l_Katalog As New Modulkatalog()
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Pmpp_W = 300},
                                                                             .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
            l_Dach.ListePVModule = Enumerable.Range(0, 12).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {.IstVerschaltet = True}).ToList()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                Dim l_Seite As GUI.Warenkorb.UserManuelleBearbeitung = CType(l_Hauptfenster.AktivesModul, GUI.Warenkorb.UserManuelleBearbeitung)
                Using l_Dialog As New Timer With {.Interval = 200}
                    AddHandler l_Dialog.Tick, Sub()
                                                  Dim l_Frm As FrmArtikelHinzufuegen = Application.OpenForms.OfType(Of FrmArtikelHinzufuegen)().FirstOrDefault()
                                                  If l_Frm Is Nothing Then Return
                                                  l_Dialog.Stop()
                                                  Try
                                                      l_Frm.upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedItem = Galnelio.Typ.ArtikelGruppe.PVMODUL
                                                      l_Frm.lvArtikel.Items(0).Selected = True
                                                      l_Frm.tbArtikelanzahl.TextKeyValue = "3"
                                                      GetType(FrmBase).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm, {l_Frm, EventArgs.Empty})
                                                  Finally
                                                      If l_Frm.Visible Then l_Frm.Close()
                                                  End Try
                                              End Sub
                    l_Dialog.Start()
                    l_Seite.buArtikelHinzufuegen.PerformClick()
                End Using

                Dim l_Positionen = ModPVscout.g_projekt.getGesamteStueckliste(-1, -1, False).Items.Where(Function(p) p.Artikel.Artikelnummer = "M-300").ToList()
                Assert.Equal({12D, 3D}, l_Positionen.Select(Function(p) p.Anzahl).ToArray())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Solarspeicher > Filter: der Knopf Berechnen startet die Speicherrechnung mit dem angehakten Speicher der Liste
    ''' (vorher war er an nichts angeschlossen, ihr Hintergrundthread nie angelegt, die Zeile kannte GetStartarticle nicht,
    ''' und das Übernehmen der Eingaben speicherte auch die nie gezeigte Finanzierungsseite und warf).
    ''' </summary>
    <Fact>
    Public Sub SpeicherBerechnenStartetDieRechnungMitDemGewaehltenSpeicher()
        Dim l_Akku As FieldInfo = GetType(ModPVscout).GetField("Database_Akku", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AkkuVorher As Object = l_Akku.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                l_Akku.SetValue(Nothing, New List(Of Galnelio.Artikel.PvSpeicher) From {New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-1", .Energiespeicher = 2000, .Nutzkapazitaet = 1500}})
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
                ModPVscout.g_projekt.Kombination = New Galnelio.Auslegung.Kombination.DataList
                ModPVscout.g_projekt.Kombination.Add(New Galnelio.Auslegung.Kombination.Data)
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("PVSpeicherFilter", False)
                    Dim l_Seite As GUI.PVSpeicher.UserPVSpeicherFilter = CType(l_Hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherFilter)
                    Dim l_Knopf As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("_btn_AkkuBerechnen", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Seite), Control)
                    Dim l_Worker As FieldInfo = GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("m_PVSpeicherBackgroundworker", BindingFlags.NonPublic Or BindingFlags.Instance)

                    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Knopf, {EventArgs.Empty})
                    Warte(Function() Not CType(l_Worker.GetValue(l_Seite), System.ComponentModel.BackgroundWorker).IsBusy)

                    Dim l_Gewaehlt = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("m_gewaehltePVspeicher", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Seite), List(Of Galnelio.Interface.Elektrik.IPvSpeicher))
                    Assert.Equal("SP-1", Assert.Single(l_Gewaehlt).Artikelnummer)
                End Using
            Finally
                l_Akku.SetValue(Nothing, l_AkkuVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Report > Ausdruck: der Knopf Angebotstext öffnet den Dialog (vorher an nichts angeschlossen); der Text geht mit
    ''' OK in die Anwenderdaten, danach wird die Auslegung unter dem Schlüssel des Projekts gesichert, der ohne
    ''' Projektnummer leer ist (vorher Nothing: Path.Combine warf nach dem Dialog).
    ''' </summary>
    <Fact>
    Public Sub AngebotstextAusDerDruckseite()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("Praesentation", False)
                Dim l_Seite As GUI.Report.UserPraesentation = CType(l_Hauptfenster.AktivesModul, GUI.Report.UserPraesentation)
                Using l_Dialog As New Timer With {.Interval = 200}
                    AddHandler l_Dialog.Tick, Sub()
                                                  Dim l_Frm As FrmAngebotstext = Application.OpenForms.OfType(Of FrmAngebotstext)().FirstOrDefault()
                                                  If l_Frm Is Nothing Then Return
                                                  l_Dialog.Stop()
                                                  l_Frm.tbAngebotstext.Text = "Wir bieten Ihnen an:"
                                                  GetType(FrmAngebotstext).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Frm, {l_Frm, EventArgs.Empty})
                                                  If l_Frm.Visible Then l_Frm.Close()
                                              End Sub
                    l_Dialog.Start()
                    l_Seite.buAngebotstext.PerformClick()
                End Using

                Assert.Equal("Wir bieten Ihnen an:", ModPVscout.getAnwenderdaten().Angebotstext)
            End Using
        End Using
    End Sub

    ' Speicher, Stückliste und Preiskalkulation (Warenkorb), wie das Hauptfenster sie rechnet.

    ''' <summary>
    ''' Der Angebotspreis mit Zuschlag (getZusatzzeilenSummeMitAnlagenpreis, den auch der Ausdruck
    ''' nimmt): Stückliste 20 Module zu 100 EUR = 2.000 EUR, 10 % Zuschlag: 2.000 * 1,1 = 2.200 EUR,
    ''' dazu die Zusatzzeile Montage 500 EUR (ohne Zuschlag): 2.700 EUR; ohne Zuschlag 2.500 EUR.
    ''' </summary>
    <Fact>
    Public Sub AngebotspreisMitZuschlagUndZusatzzeile()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 20D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-300", .Preis = 100D}, 1))
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            ModPVscout.g_projekt.Projektdaten = New Galnelio.Kontakt.Projektdaten With {.Zuschlag = 10}
            ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen = New Dictionary(Of Integer, List(Of String)) From {
                {1, New List(Of String) From {"Montage", "500"}}}

            Assert.Equal(2700D, ModPVscout.getZusatzzeilenSummeMitAnlagenpreis(True, False))
            Assert.Equal(2500D, ModPVscout.getZusatzzeilenSummeMitAnlagenpreis(False, False))
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    ''' <summary>
    ''' Die Speicherrechnung, wie die Speicherfilter-Seite sie startet (BerechneAkku mit dem
    ''' Erzeugungs- und dem Verbrauchslastgang, Schritte von 60 Minuten): PV 3.000/3.000/0/0 W, Verbrauch
    ''' je 1.000 W, Speicher 1.500 Wh nutzbar. Schritt 1: 1.000 direkt, 1.500 geladen, 500 eingespeist;
    ''' Schritt 2: 1.000 direkt, Speicher voll, 2.000 eingespeist; Schritt 3: 1.000 aus dem Speicher;
    ''' Schritt 4: 500 aus dem Speicher, 500 aus dem Netz. Eigenverbrauch (2.000 + 1.500) / 6.000 =
    ''' 0,5833, Autarkie 3.500 / 4.000 = 0,875, Einspeisung 2,5 kWh, Bezug 0,5 kWh.
    ''' </summary>
    <Fact>
    Public Sub SpeicherEigenverbrauchUndAutarkieFuerFestenLastgang()
        Dim l_Speicher As New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-1", .Energiespeicher = 2000, .Nutzkapazitaet = 1500}
        Dim l_Lastgang As New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data
        l_Lastgang.Werte = Enumerable.Range(0, 4).Select(Function(i) New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data.Wert(New DateTime(2026, 6, 1, 10 + i, 0, 0), 1000)).ToArray()

        Dim l_Rechnung As New Galnelio.Auslegung.Kombination.BerechneAkku(New Galnelio.Auslegung.Kombination.Data, New List(Of Double) From {3000, 3000, 0, 0},
                                                                          New List(Of Galnelio.Interface.Elektrik.IPvSpeicher) From {l_Speicher}, 60, l_Lastgang, 0, 0, True, 0, True)
        l_Rechnung.Berechne()
        Dim l_Ergebnis = l_Rechnung.getErgebnis(Galnelio.Berechnung.Elektrik.VerbraucherArt.Privatkunde)

        Assert.Equal(0.5833, l_Ergebnis.getEigenverbrauchsquote(), 4)
        Assert.Equal(0.875, l_Ergebnis.getAutarkiequote(), 4)
        Assert.Equal(2.5, l_Ergebnis.EingespeistNetz_kWh, 4)
        Assert.Equal(0.5, l_Ergebnis.BezogenNetz_kWh, 4)
        Assert.Same(l_Speicher, l_Ergebnis.PVSpeicher)
    End Sub

    ''' <summary>
    ''' Zuschlag und Rabatt der Preiskalkulation, wie die Projektdatei sie schreibt, kommen beim
    ''' Lesen zurück (vorher schrieb WriteXml sie, ReadXml übersprang sie); die vorher gelesene
    ''' Vorgabe der manuellen Windlast (Decimal.MinValue) bricht das Lesen nicht mehr ab.
    ''' </summary>
    <Fact>
    Public Sub ZuschlagUndRabattKommenAusDerProjektdateiZurueck()
        Dim l_Projekt As New Projekt()
        l_Projekt.Preiskalkulation_Aufschlag = 12.5D
        l_Projekt.Preiskalkulation_Rabatt = 3D
        Dim l_Text As New System.Text.StringBuilder
        Using l_Writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(l_Text)
            l_Writer.WriteStartElement("Projekt")
            l_Projekt.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using

        Dim l_Gelesen As New Projekt()
        Using l_Reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(l_Text.ToString()))
            l_Reader.MoveToContent()
            l_Gelesen.ReadXml(l_Reader)
        End Using

        Assert.Equal(12.5D, l_Gelesen.Preiskalkulation_Aufschlag)
        Assert.Equal(3D, l_Gelesen.Preiskalkulation_Rabatt)
        Assert.Equal(Decimal.MinValue, l_Gelesen.Windgeschwindigkeit_Manuell)
    End Sub

    ''' <summary>
    ''' Die Seite Kalkulation, wie das Hauptfenster sie anbindet: beim Anzeigen holt sie über das
    ''' Hauptfenster die Zusatzzeilen des Projekts und rechnet mit ihnen die Summe (ohne Stückliste
    ''' die Zusatzzeile allein), beim Speichern gibt sie die geänderten Zeilen zurück ins Projekt.
    ''' </summary>
    <Fact>
    Public Sub KalkulationsseiteZeigtUndSpeichertZusatzzeilenDesProjekts()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ' ein Projekt ohne Dach (die Preise der Stückliste frischt die Seite je Dach auf)
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen = New Dictionary(Of Integer, List(Of String)) From {
                {1, New List(Of String) From {"Montage", "500"}}}
            ModPVscout.g_projekt.Preiskalkulation_Summe = 2700D
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Warenkorb.UserPreiskalkulation_PVscout
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()
                Assert.Equal("Montage", l_Seite.box_text3.Text)
                Assert.Equal(500D, Decimal.Parse(l_Seite.lbl_value13.Text))

                l_Seite.box_text4.Text = "Gerüst"
                l_Seite.SaveMe()
                Assert.Equal("Gerüst", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(2)(0))
                Assert.Equal("Montage", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(0))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Stückliste eines festen Entwurfs, wie die Stücklistenseite sie neu berechnen lässt
    ''' (Projekt.getStuecklisteByID mit Neuberechnung): ein Dach mit 12 Modulen M-300 zu 300 W, alle
    ''' verschaltet, gibt die Position M-300 mit 12 Stück; zu
    ''' 180 EUR je Modul kostet die Liste 12 * 180 = 2.160 EUR.
    ''' </summary>
    <Fact>
    Public Sub StuecklisteEinesFestenEntwurfs()
        Using l_Start As New Programmstart()
            Dim l_Modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Preis = 180D, .Pmpp_W = 300}
            Dim l_Dach As New PVscout.Dachzeichnung.DatenDachzeichnung With {.ID = 1, .PVModul = l_Modul, .ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)}
            l_Dach.ListePVModule = Enumerable.Range(0, 12).Select(Function(i) New Galnelio.Dachzeichnung.Data.PVModul With {.IstVerschaltet = True}).ToList()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(l_Dach)

            Dim l_Liste As Galnelio.Stueckliste.BillOfMaterials = ModPVscout.g_projekt.getStuecklisteByID(-1, -1, True)

            Dim l_Position = Assert.Single(l_Liste.Items)
            Assert.Equal("M-300", l_Position.Artikel.Artikelnummer)
            Assert.Equal(12D, l_Position.Anzahl)
            Assert.Equal(2160D, ModPVscout.g_projekt.calcStuecklisteGesamtpreis(-1, -1, False))
        End Using
    End Sub

    ''' <summary>
    ''' Anzahl ändern in der Direkteingabe (der Dialog ruft fireEventAddArtikelHinzufuegen mit der
    ''' Differenz): 12 Module M-300 auf 10 gibt über das Hauptfenster eine Differenzposition -2 in der
    ''' Differenzliste des Projekts, mit der Stückliste zusammen 12 - 2 = 10; die Seite bekommt die Liste neu geschrieben.
    ''' </summary>
    <Fact>
    Public Sub DirekteingabeAendertAnzahlUeberDifferenzposition()
        Using l_Start As New Programmstart()
            Dim l_Liste As New Galnelio.Stueckliste.BillOfMaterials("Stückliste", -1, -1)
            l_Liste.addItem(New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 12D, 1D, New Galnelio.Artikel.Artikel With {.Artikelnummer = "M-300", .Preis = 180D}, -1))
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            ModPVscout.g_projekt.StueckListe.addStueckliste(l_Liste)
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                ModPVscout.g_dlgMain = l_Hauptfenster
                Dim l_Seite As New GUI.Warenkorb.UserManuelleBearbeitung
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.fireEventAddArtikelHinzufuegen("M-300", Galnelio.Typ.ArtikelGruppe.PVMODUL, -2D, 1D)

                Dim l_Positionen = ModPVscout.g_projekt.getGesamteStueckliste(-1, -1, False).Items.Where(Function(p) p.Artikel.Artikelnummer = "M-300").ToList()
                Assert.Contains(l_Positionen, Function(p) p.Anzahl = -2D)
                Assert.Equal(10D, l_Positionen.Sum(Function(p) p.Anzahl))
                Assert.NotEmpty(l_Seite.lvListe.Items)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Angebotstext (Dialog aus der Präsentation, eventStarteAngebotstext): der eingegebene Text
    ''' geht mit OK in die Anwenderdaten des offenen Projekts, aus denen der Ausdruck ihn nimmt.
    ''' </summary>
    <Fact>
    Public Sub AngebotstextGehtMitOkInDieAnwenderdatenDesProjekts()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten
            Using l_Hauptfenster As New FrmMain()
                Using l_Dialog As New FrmAngebotstext(l_Hauptfenster)
                    l_Dialog.tbAngebotstext.Text = "Sehr geehrte Damen und Herren, wir bieten Ihnen an:"
                    GetType(FrmAngebotstext).GetMethod("buFrmBaseOk_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Dialog, {l_Dialog, EventArgs.Empty})
                End Using
            End Using

            Assert.Equal("Sehr geehrte Damen und Herren, wir bieten Ihnen an:", ModPVscout.getAnwenderdaten().Angebotstext)
            Assert.Same(ModPVscout.g_projekt.Anwenderdaten, ModPVscout.getAnwenderdaten())
        End Using
    End Sub

    ''' <summary>
    ''' Warenkorb > Monitoring eines neuen Projekts: die Gesamtnennleistung zeigt Beschreibung, Wert und Einheit in der
    ''' Schrift, die die Seite ihr gibt (Arial 9), nicht in der Schrift der Umgebung.
    ''' </summary>
    <Fact>
    Public Sub MonitoringZeigtDieNennleistungInDerSchriftDerSeite()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("Monitoring", False)
                Dim l_Nennleistung As Galnelio.Controls.LabelDescValueUnitLanguage = CType(l_Hauptfenster.AktivesModul, GUI.Warenkorb.UserMonitoring).labNennleistung_kWp
                For Each l_Teil As Control In New Control() {l_Nennleistung.labDesc, l_Nennleistung.labValue, l_Nennleistung.labUnit}
                    Assert.Equal(9.0F, l_Teil.Font.Size)
                Next
            End Using
        End Using
    End Sub

End Class
