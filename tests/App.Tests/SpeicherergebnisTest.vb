Imports System.Reflection
Imports System.Windows.Forms
Imports Galnelio.Auslegung
Imports Xunit

''' <summary>
''' Das Speicherergebnis eines Projekts: Solarspeicher > Filter rechnet die angehakten Speicher mit der Erzeugungskurve
''' des Entwurfs gegen den Lastgang des Verbrauchs.
''' </summary>
Public Class SpeicherergebnisTest

    Private Const c_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static

    ''' <summary>
    ''' Der geplante Entwurf (AuslegungStartenTest.plane) an einem von Hand eingegebenen Standort bei Berlin, der Verbrauch mit dem
    ''' mitgelieferten Haushaltsprofil (Datenjahr 2010, seine Monatsmittel) auf 3000, dann 6000 kWh im Jahr skaliert: auf
    ''' der Filterseite sind die beiden mitgelieferten Speicher (5 und 10 kWh) angehakt, Berechnen gibt je Speicher ein
    ''' Ergebnis mit Eigenverbrauch und Autarkie zwischen 0 und 1, der größere Speicher mehr Eigenverbrauch; der größere
    ''' Verbrauch gibt mehr Eigenverbrauch und weniger Autarkie.
    ''' </summary>
    <Fact>
    Public Sub Zwei_Speicher_fuer_den_Entwurf_und_den_Verbrauch()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                Dim klein = rechne(hauptfenster, 3000D)
                Dim gross = rechne(hauptfenster, 6000D)

                Assert.Equal({"SP-10", "SP-5"}, klein.Keys.OrderBy(Function(k) k).ToArray())
                Assert.Equal({"SP-10", "SP-5"}, gross.Keys.OrderBy(Function(k) k).ToArray())
                For Each k In klein.Values.Concat(gross.Values)
                    Assert.InRange(k.Item1, 0.01, 0.99)
                    Assert.InRange(k.Item2, 0.01, 0.99)
                Next
                Assert.True(klein("SP-10").Item1 > klein("SP-5").Item1)
                Assert.True(gross("SP-5").Item1 > klein("SP-5").Item1)
                Assert.True(gross("SP-5").Item2 < klein("SP-5").Item2)
            End Sub)
    End Sub

    ''' <summary>
    ''' Nach Berechnen zeigen die Seiten die Ergebnisse des Entwurfs: Solarspeicher Ergebnis den Eigenverbrauch der
    ''' gewählten Kombination (vorher scheiterte das Zeichnen ihrer Verschaltungen an Zeilen der Größe 0 x 0, die Seite blieb
    ''' leer und verborgen), die Alternativen (Schritt Modulauswahl) je Speicher eine Zeile mit Eigenverbrauch und Autarkie
    ''' in Prozent (vorher füllte niemand die Liste), und ihr Knopf öffnet die Verbrauchsübersicht der Zeile.
    ''' </summary>
    <Fact>
    Public Sub Ergebnis_und_Alternativen_zeigen_jeden_Speicher()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                rechne(hauptfenster, 4000D)

                hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                Dim ergebnis As GUI.PVSpeicher.UserPVSpeicherErgebnis = CType(hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherErgebnis)
                Dim eigenverbrauch As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherErgebnis).GetField("_labEigenverbrauch", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ergebnis), Control)
                Assert.Equal(CType(ModPVscout.g_projekt.Kombination(0), Kombination.Data).EigenverbrauchsQuote_Absolut, CDbl(eigenverbrauch.Text), 4)

                hauptfenster.ShowUserCtrl("PVSpeicher", False)
                Dim alternativen As GUI.PVSpeicher.UserPVSpeicherAlternativen = CType(hauptfenster.AktivesModul, GUI.PVSpeicher.UserPVSpeicherAlternativen)
                Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), ListView)
                Dim ergebnisse = ModPVscout.g_projekt.AkkuKombinationen.getKombinationen()
                Assert.Equal(2, liste.Items.Count)
                For i As Integer = 0 To 1
                    Assert.Equal((ergebnisse(i).EigenverbrauchsQuote_Absolut * 100).ToString("0"), liste.Items(i).SubItems(4).Text)
                    Assert.Equal((ergebnisse(i).AutakieGrad_Absolut * 100).ToString("0"), liste.Items(i).SubItems(5).Text)
                Next

                ' Der Knopf "mit Speicher" der zweiten Zeile öffnet deren Verbrauchsübersicht (vorher hieß er nicht nach seiner
                ' Zeile, die Umwandlung seines Namens warf und beendete das Programm).
                Dim knopf As Control = liste.Controls.Cast(Of Control)().First(Function(c) "MitAkku_2".Equals(c.Tag))
                GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetMethod("ButtonDetailsMitAkku_Clicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alternativen, {knopf, EventArgs.Empty})
                Using info As FrmPvSpeicherVerbrauchInfo = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("m_frmDialogVerbrauchInfoMAkku", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), FrmPvSpeicherVerbrauchInfo)
                    Assert.True(info.Visible)
                    Assert.InRange(CDbl(info.labAutarkiegrad.TextValue), ergebnisse(1).AutakieGrad_Absolut * 100 - 0.01, ergebnisse(1).AutakieGrad_Absolut * 100 + 0.01)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' Berechnet (4500 kWh); ein zweiter Verbrauch setzt die Auswahl auf einen Entwurf ohne Speicher zurück, die Alternativen
    ''' (Schritt Modulauswahl) finden ihn nicht in ihrer Liste; dann 6000 kWh und wieder Berechnen: die Alternativen zeigen
    ''' sich mit dem Eigenverbrauch je Speicher (vorher blieb ihr Index hinter dem Ende der Liste, die Seite verborgen).
    ''' </summary>
    <Fact>
    Public Sub Alternativen_nach_einem_zweiten_Verbrauch()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                rechne(hauptfenster, 4500D)
                ModPVscout.g_projekt.Kombination = New Kombination.DataList
                ModPVscout.g_projekt.Kombination.Add(ModPVscout.g_projekt.KombinationListe.getKombinationen()(0).Copy())
                ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher = Nothing
                For Each seite As String In {"PVSpeicherErgebnisUebersicht", "PVSpeicher"}
                    hauptfenster.ShowUserCtrl(seite, False)
                Next
                rechne(hauptfenster, 6000D)
                hauptfenster.ShowUserCtrl("PVSpeicher", False)
                Dim alternativen As Control = CType(hauptfenster.AktivesModul, Control)
                Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), ListView)
                Assert.True(alternativen.Visible)
                Assert.Equal(ModPVscout.g_projekt.AkkuKombinationen.getKombinationen().Select(Function(k) (k.EigenverbrauchsQuote_Absolut * 100).ToString("0")), liste.Items.Cast(Of ListViewItem)().Select(Function(z) z.SubItems(4).Text))
            End Sub)
    End Sub

    ''' <summary>
    ''' Nach Berechnen zeigt Solarspeicher Ergebnis den Ertrag ohne und mit Speicher und den Eigenverbrauch in Feldern, die
    ''' sichtbar sind und vor denen nichts liegt (vorher lagen sie 100 x 20 oben links hinter gbxGesamt, man sah dessen Felder).
    ''' </summary>
    <Fact>
    Public Sub Ergebnis_zeigt_seine_Felder_unverdeckt()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                rechne(hauptfenster, 4500D)
                hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                Dim ergebnis As Control = CType(hauptfenster.AktivesModul, Control)
                For Each name As String In {"_txtAnlageErtragOhneAkku", "_txtAnlageErtragMitAkku", "_labEigenverbrauch"}
                    Dim c As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherErgebnis).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ergebnis), Control)
                    Assert.True(c.Visible, name)
                    Do Until c Is ergebnis
                        Dim vorne = c.Parent.Controls.Cast(Of Control)().TakeWhile(Function(s) s IsNot c).ToList()
                        Assert.DoesNotContain(vorne, Function(s) s.Visible AndAlso s.Bounds.IntersectsWith(c.Bounds))
                        c = c.Parent
                    Loop
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Beide Speicher angehakt und berechnet: Solarspeicher Ergebnis zeigt den Eigenverbrauch des übernommenen besten; auf
    ''' der Seite der Alternativen die Zeile des anderen doppelt geklickt und übernommen (Frage mit Ja), zeigt es dessen
    ''' Eigenverbrauch, dann wieder den des ersten (vorher waren Doppelklick und Knopf mit nichts verbunden, die Übernahme
    ''' leerte die Ergebnisliste des Projekts: 0, und danach fand die Seite die übernommene Kopie nicht in der Liste des Projekts
    ''' und blieb leer). Nach einer Übernahme bietet die Filterseite nur noch den Speicher des Projekts an: so wählt man eine
    ''' zweite Größe.
    ''' </summary>
    <Fact>
    Public Sub Zweiter_Speicher_auf_den_Alternativen_uebernommen()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                hauptfenster.Show()
                rechne(hauptfenster, 4500D)
                Dim ergebnisse = ModPVscout.g_projekt.AkkuKombinationen.getKombinationen().ToList()
                Dim andere As Integer = ergebnisse.FindIndex(Function(k) k.PVSpeicher.Artikelnummer <> ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher.Artikelnummer)
                Dim gezeigt As New List(Of Double)
                Dim eigenverbrauch As FieldInfo = GetType(GUI.PVSpeicher.UserPVSpeicherErgebnis).GetField("_labEigenverbrauch", BindingFlags.NonPublic Or BindingFlags.Instance)
                hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                gezeigt.Add(CDbl(CType(eigenverbrauch.GetValue(hauptfenster.AktivesModul), Control).Text))
                Using ja As New Timer With {.Interval = 200}
                    AddHandler ja.Tick, Sub()
                                            Dim frage As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "FrmMsgBox")
                                            If frage IsNot Nothing Then frage.Controls.Cast(Of Control)().SelectMany(Function(p) p.Controls.OfType(Of Button)()).Last().PerformClick()
                                        End Sub
                    ja.Start()
                    For Each zeile As Integer In {andere, 1 - andere}
                        hauptfenster.ShowUserCtrl("PVSpeicher", False)
                        Dim alternativen As Object = hauptfenster.AktivesModul
                        Assert.True(CType(alternativen, Control).Visible)
                        Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), ListView)
                        liste.SelectedItems.Clear()
                        liste.Items(zeile).Selected = True
                        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(liste, {EventArgs.Empty})
                        CType(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_butAuslegungUebernehmen", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alternativen), IButtonControl).PerformClick()
                        hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                        gezeigt.Add(CDbl(CType(eigenverbrauch.GetValue(hauptfenster.AktivesModul), Control).Text))
                    Next
                End Using
                Assert.Equal(ergebnisse(1 - andere).EigenverbrauchsQuote_Absolut, gezeigt(0), 4)
                Assert.Equal(ergebnisse(andere).EigenverbrauchsQuote_Absolut, gezeigt(1), 4)
                Assert.Equal(gezeigt(0), gezeigt(2))
                Assert.NotEqual(gezeigt(0), gezeigt(1))
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Projekt gespeichert und nach einem Neustart (noch keine Wetterdaten geholt) geöffnet (OpenProject): Berechnen
    ''' rechnet die Speicher mit dem Entwurf und dem Verbrauch der Datei, und das Öffnen protokolliert keinen Fehler beim
    ''' Neuladen der Seiten (vorher legte nur ein Wechsel des Verbrauchs oder Standorts die Wetterdaten an: NullReference;
    ''' und die Datei hielt das gewählte Lastprofil nicht: kein Ergebnis).
    ''' </summary>
    <Fact>
    Public Sub Speicher_fuer_ein_geoeffnetes_Projekt()
        Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Speicher_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim protokoll As New IO.StringWriter()
        Dim konsole As IO.TextWriter = Console.Out
        Dim modulDb As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", c_Flags)
        Dim modulDbVorher As Object = modulDb.GetValue(Nothing)
        Try
            imEntwurf(
                Sub(hauptfenster As FrmMain)
                    ' der Standort, wie der Start ihn setzt (StandortProjektdateiTest), an den Koordinaten des Entwurfs
                    GetType(ModPVscout).GetMethod("setDefaultStandort", c_Flags).Invoke(Nothing, Nothing)
                    ModPVscout.g_projekt.Standort.GeoBreite_grad = 52.5F
                    ModPVscout.g_projekt.Standort.GeoLaenge_grad = 13.4F
                    Dim vorher = rechne(hauptfenster, 4000D)
                    ' das Modul des Entwurfs in der Moduldatenbank, aus der das Öffnen es nach seiner Artikelnummer holt (AuslegungsseiteNachOeffnenTest)
                    modulDb.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {ModPVscout.g_projekt.KombinationListe.getKombinationen()(0).getVerschaltungen(False)(0).PVModul})
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    ModPVscout.g_projekt = New Projekt()
                    GetType(ModPVscout).GetField("s_Einstrahlung", c_Flags).SetValue(Nothing, Nothing)
                    GetType(ModPVscout).GetField("s_Temperatur", c_Flags).SetValue(Nothing, Nothing)
                    ' Fragen und Meldungen (OpenProject, Berechnen) werden geschlossen (ProjektOeffnenMaskeTest).
                    Using antwort As New Timer With {.Interval = 200}
                        AddHandler antwort.Tick, Sub()
                                                     For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                         If form.Modal Then form.Close()
                                                     Next
                                                 End Sub
                        antwort.Start()
                        Console.SetOut(protokoll)
                        ModPVscout.OpenProject(datei, False)
                        Console.SetOut(konsole)
                        Assert.Equal(4000D, ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)

                        Dim nachher = rechne(hauptfenster, ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
                        Assert.Equal(vorher("SP-10").Item1, nachher("SP-10").Item1, 6)
                        Assert.Equal(vorher("SP-5").Item2, nachher("SP-5").Item2, 6)
                    End Using
                End Sub)
        Finally
            Console.SetOut(konsole)
            modulDb.SetValue(Nothing, modulDbVorher)
            IO.File.Delete(datei)
        End Try
        Assert.DoesNotContain("Reload GUI Data", protokoll.ToString())
    End Sub

    ''' <summary>
    ''' Berechnet (4500 kWh, beide Speicher), gespeichert, Datei > Neu und geöffnet: Solarspeicher Ergebnis zeigt vor
    ''' einem neuen Berechnen den gespeicherten Eigenverbrauch, die Kombination ihren Speicher (vorher hielt die Datei je Kombination nur die Verschaltung,
    ''' ohne Speicher und Kennzahlen: 0), und die Alternativen listen je Speicher den gespeicherten Eigenverbrauch (vorher blieb
    ''' die Seite leer: ohne gewählten Speicher des Projekts endete erstelleLvListe in einer NullReference, und die gelesene
    ''' Auswahl, nicht dasselbe Objekt wie ihr Gleiches in der Liste, wurde nicht gefunden).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Projekt_zeigt_den_gespeicherten_Eigenverbrauch()
        Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Speicher_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim modulDb As FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", c_Flags)
        Dim modulDbVorher As Object = modulDb.GetValue(Nothing)
        Dim eigenverbrauch As FieldInfo = GetType(GUI.PVSpeicher.UserPVSpeicherErgebnis).GetField("_labEigenverbrauch", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim lvListe As FieldInfo = GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            imEntwurf(
                Sub(hauptfenster As FrmMain)
                    ' der Standort, wie der Start ihn setzt, und das Modul des Entwurfs in der Moduldatenbank (Speicher_fuer_ein_geoeffnetes_Projekt)
                    GetType(ModPVscout).GetMethod("setDefaultStandort", c_Flags).Invoke(Nothing, Nothing)
                    rechne(hauptfenster, 4500D)
                    modulDb.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {ModPVscout.g_projekt.KombinationListe.getKombinationen()(0).getVerschaltungen(False)(0).PVModul})
                    hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                    Dim gespeichert As Double = CDbl(CType(eigenverbrauch.GetValue(hauptfenster.AktivesModul), Control).Text)
                    Assert.InRange(gespeichert, 0.01, 0.99)
                    Dim speicher As String = ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher.Artikelnummer
                    Dim alternativen As New List(Of String)
                    For Each kombi As Galnelio.Auslegung.Kombination.Data In ModPVscout.g_projekt.AkkuKombinationen.getKombinationen()
                        alternativen.Add((kombi.getEigenverbrauchsquote() * 100).ToString("0"))
                    Next
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    hauptfenster.mIDateiProjektNeu.PerformClick()
                    ' Das Öffnen endet in der Statuszeile der Module (ein verborgener Name, CallByName), nachdem es die Seiten neu lud.
                    StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False))

                    hauptfenster.ShowUserCtrl("PVSpeicherErgebnisUebersicht", False)
                    Assert.Equal(gespeichert, CDbl(CType(eigenverbrauch.GetValue(hauptfenster.AktivesModul), Control).Text), 6)
                    Assert.Equal(speicher, ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher.Artikelnummer)

                    ' wie nach dem Öffnen auf dem Schirm: noch kein Speicher des Projekts gewählt
                    ModPVscout.g_projekt.PVSpeicher = Nothing
                    hauptfenster.ShowUserCtrl("PVSpeicher", False)
                    Dim liste As ListView = CType(lvListe.GetValue(hauptfenster.AktivesModul), ListView)
                    Assert.Equal(alternativen.Count, liste.Items.Count)
                    For i As Integer = 0 To alternativen.Count - 1
                        Assert.Equal(alternativen(i), liste.Items(i).SubItems(4).Text)
                    Next
                    ' die Seite steht auf der gewählten Kombination und zeigt sich (vorher lief ihr Index hinter die Liste)
                    Dim index As Integer = CInt(GetType(GUI.PVSpeicher.UserPVSpeicherAlternativen).GetField("m_index", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(hauptfenster.AktivesModul))
                    Assert.InRange(index, 0, alternativen.Count - 1)
                End Sub)
        Finally
            modulDb.SetValue(Nothing, modulDbVorher)
            IO.File.Delete(datei)
        End Try
    End Sub

    ''' <summary>
    ''' Nach dem Start (noch keine Wetterdaten geholt) Datei > Neu, der Jahresverbrauch nicht im Feld eingegeben, dessen
    ''' Verlassen die Ergebnisse zurücksetzt: Berechnen rechnet die Speicher des neuen Projekts (vorher legte für ein neues
    ''' Projekt nichts die Wetterdaten an: NullReference in getWetterDatenFuenfZehnMinutenWerteFuerMehereDaecher).
    ''' </summary>
    <Fact>
    Public Sub Speicher_fuer_ein_neues_Projekt()
        imEntwurf(
            Sub(hauptfenster As FrmMain)
                Dim entwurf As Projekt = ModPVscout.g_projekt
                GetType(ModPVscout).GetField("s_Einstrahlung", c_Flags).SetValue(Nothing, Nothing)
                GetType(ModPVscout).GetField("s_Temperatur", c_Flags).SetValue(Nothing, Nothing)
                hauptfenster.mIDateiProjektNeu.PerformClick()
                ' das neue Projekt, geplant wie der Entwurf, sein Dach gewählt
                ModPVscout.g_projekt = entwurf
                ModPVscout.setzeSelektiertesDachID(0)
                ' Meldungen (ein Fehler der Berechnung) werden geschlossen.
                Using antwort As New Timer With {.Interval = 200}
                    AddHandler antwort.Tick, Sub()
                                                 For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                     If form.Modal Then form.Close()
                                                 Next
                                             End Sub
                    antwort.Start()
                    Assert.Equal({"SP-10", "SP-5"}, rechne(hauptfenster, 4000D).Keys.OrderBy(Function(k) k).ToArray())
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' Endet die Berechnung mit einem Fehler, meldet die Filterseite ihn in einem Meldungsfenster (vorher übersah
    ''' RunWorkerCompleted e.Error, und der Anwender sah nichts).
    ''' </summary>
    <Fact>
    Public Sub Ein_Fehler_der_Berechnung_wird_gemeldet()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using seite As New GUI.PVSpeicher.UserPVSpeicherFilter()
                Dim gemeldet As New List(Of String)
                Using l_Timer As New Timer With {.Interval = 200}
                    AddHandler l_Timer.Tick, Sub()
                                                 Dim hinweis As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "FrmMsgBox")
                                                 If hinweis Is Nothing Then Return
                                                 sammle(hinweis, gemeldet)
                                                 hinweis.Close()
                                             End Sub
                    l_Timer.Start()
                    GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetMethod("PVSpeicherBackgroundworker_RunWorkerCompleted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite,
                        {seite, New System.ComponentModel.RunWorkerCompletedEventArgs(Nothing, New InvalidOperationException("Speicherfehler"), False)})
                End Using
                Assert.Contains(gemeldet, Function(t) t.Contains("Speicherfehler"))
            End Using
        End Using
    End Sub

    ''' <summary>Die Texte von p_Control und allen seinen Steuerelementen.</summary>
    Private Shared Sub sammle(ByVal p_Control As Control, ByVal p_Texte As List(Of String))
        p_Texte.Add(p_Control.Text)
        For Each c As Control In p_Control.Controls
            sammle(c, p_Texte)
        Next
    End Sub

    ''' <summary>
    ''' Der geplante Entwurf mit den mitgelieferten Speichern und Lastprofilen, einem von Hand eingegebenen Standort bei Berlin
    ''' und dem Haushaltsprofil (Datenjahr 2010) als Lastgang des Verbrauchs; dann prüft p_Pruefe mit dem Hauptfenster.
    ''' </summary>
    Friend Shared Sub imEntwurf(ByVal p_Pruefe As Action(Of FrmMain))
        Dim akku As FieldInfo = GetType(ModPVscout).GetField("Database_Akku", c_Flags)
        Dim lastgaenge As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", c_Flags)
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                AlternativenTest.kopiere("Datenbank_PvSpeicher.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                AlternativenTest.kopiere("Datenbank_Lastprofil_Datasets.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                akku.SetValue(Nothing, Nothing)
                lastgaenge.SetValue(Nothing, Nothing)
                Try
                    ErzeugungslastgangTest.setzeStandort(52.5F, 13.4F)
                    Dim profil As New System.Text.StringBuilder()
                    Using schreiber As New IO.StringWriter(profil)
                        Call New System.Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Profil)).Serialize(schreiber, Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Haushalt_ermittelt)
                    End Using
                    ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
                    ModPVscout.g_projekt.LastprofilDaten = profil.ToString()
                    ModPVscout.g_projekt.Lastprofil_Datenjahr = "2010"
                    p_Pruefe(hauptfenster)
                Finally
                    akku.SetValue(Nothing, Nothing)
                    lastgaenge.SetValue(Nothing, Nothing)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Der Jahresverbrauch p_Verbrauch_kWh, die Filterseite mit allen Speichern angehakt, Berechnen: die Ergebnisse des Projekts
    ''' (Speicher, Eigenverbrauch, Autarkie). Die Berechnung endet ohne Fehler (vorher warf sie an ihrem Ende: CancelAsync
    ''' ohne WorkerSupportsCancellation, die manuellen Kombinationen eines neuen Projekts Nothing).
    ''' </summary>
    Friend Shared Function rechne(ByVal p_Hauptfenster As FrmMain, ByVal p_Verbrauch_kWh As Decimal) As Dictionary(Of String, Tuple(Of Double, Double))
        ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = p_Verbrauch_kWh
        ModPVscout.g_projekt.Kombination = New Kombination.DataList
        ModPVscout.g_projekt.Kombination.Add(ModPVscout.g_projekt.KombinationListe.getKombinationen()(0))
        ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher = Nothing
        p_Hauptfenster.ShowUserCtrl("PVSpeicherFilter", False)
        Dim seite As GUI.PVSpeicher.UserPVSpeicherFilter = AuslegungStartenTest.finde(Of GUI.PVSpeicher.UserPVSpeicherFilter)(p_Hauptfenster)
        Dim liste As ListView = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("_lvListe", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), ListView)
        For Each zeile As ListViewItem In liste.Items
            zeile.Checked = True
        Next
        Assert.Equal(2, liste.Items.Count)
        Dim knopf As Control = CType(GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("_btn_AkkuBerechnen", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(seite), Control)
        Dim worker As FieldInfo = GetType(GUI.PVSpeicher.UserPVSpeicherFilter).GetField("m_PVSpeicherBackgroundworker", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim fehler As Exception = Nothing
        AddHandler CType(worker.GetValue(seite), System.ComponentModel.BackgroundWorker).RunWorkerCompleted, Sub(sender, e) fehler = e.Error
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(knopf, {EventArgs.Empty})
        Dim ende As Date = Date.Now.AddSeconds(60)
        Do While CType(worker.GetValue(seite), System.ComponentModel.BackgroundWorker).IsBusy AndAlso Date.Now < ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Application.DoEvents()
        Assert.Null(fehler)
        Return ModPVscout.g_projekt.AkkuKombinationen.getKombinationen().ToDictionary(Function(k) k.PVSpeicher.Artikelnummer, Function(k) Tuple.Create(k.EigenverbrauchsQuote_Absolut, k.AutakieGrad_Absolut))
    End Function

End Class
