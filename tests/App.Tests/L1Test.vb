Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Warenkorb und Speicher im Hauptfenster (issue 18): Artikel von Hand hinzufügen, Speicherrechnung starten.
''' </summary>
Public Class L1Test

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
        Using l_Start As New W18Start(), l_Katalog As New L1Modulkatalog()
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
        Using l_Start As New W18Start()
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
        Using l_Start As New W18Start()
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

End Class

''' <summary>Ein Modulkatalog aus einem Modul M-300 (der zwischengespeicherte Katalog des Moduls); Dispose stellt den alten her.</summary>
Friend Class L1Modulkatalog
    Implements IDisposable

    Private ReadOnly m_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly m_Vorher As Object = m_Feld.GetValue(Nothing)

    Public Sub New()
        m_Feld.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-300", .Hersteller = "H", .Pmpp_W = 300, .Aktiv = True, .ArtikelIstVerfuegbar = True}})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Feld.SetValue(Nothing, m_Vorher)
    End Sub
End Class
