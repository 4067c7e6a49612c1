Imports System.Reflection
Imports Xunit

''' <summary>
''' Calnovia auf dem Pultdach, wie auf dem Bildschirm: im Schritt "Dachhaken" Calnovia und sein Typ gewählt und OK,
''' Füllen aus dem Kontextmenü der Dachzeichnung, "Statik berechnen"; mit den mitgelieferten Calnovia-Tabellen
''' (Schienentypen, Schienen, Klemmen, Haken ECO S 135, Unterkonstruktion) in einem eigenen Anwenderdatenordner.
''' </summary>
Public Class CalnoviaSchraegdachTest

    Friend Shared Sub MitCalnoviaTabellen(ByVal p_Lauf As Action)
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "CS1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim daten As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar
            IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
            For Each name In {"Datenbank_Calnovia_Schienentyp.dat", "Datenbank_Calnovia_Haken.dat", "Datenbank_Calnovia_Unterkonstruktion.dat", "Datenbank_Calnovia_Schiene.dat", "Datenbank_Calnovia_Klemme.dat",
                             "Datenbank_Calnovia_Stuetze.dat", "Datenbank_Calnovia_Schraube.dat"}
                IO.File.Copy(daten & name, ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & name)
            Next
            ModDatenbankCalnovia.resetDatenbanken()
            p_Lauf()
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            ModDatenbankCalnovia.resetDatenbanken()
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    Private Shared Sub AufDemPultdach(ByVal p_Typ As PVscout.Gestellsystem.Gestellsystemtyp, ByVal p_Danach As Action(Of GUI.PVGenerator.UserDachZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung))
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = p_Typ,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                p_Danach(seite, dach)
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia einlagig: die Seite gibt dem System den Haken ihrer Hakenauswahl (vorher füllte sie nichts, das System
    ''' hatte keinen Haken, und "Statik berechnen" endete in getHakenProQmTheoretisch), und die Statik legt Schienen
    ''' des Schienentyps SOLO mit Haken auf den Sparren.
    ''' </summary>
    <Fact>
    Public Sub Einlagig_legt_Schienen_und_Haken()
        AufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(seite, dach)
                Assert.Equal("616.030", DirectCast(DirectCast(dach.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).Dachhaken, Calnovia.Artikel.Haken).Artikelnummer)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.RafterPoints)
            End Sub)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig: die Seite zeigt die Modulklemmen und das Trägerprofil (je eine Liste unter den Namen, unter denen
    ''' ihre Teile sie füllen und lesen; vorher stand nur die Typliste auf der Seite), und OK gibt dem System die gewählten.
    ''' </summary>
    <Fact>
    Public Sub Einlagig_nimmt_Klemmen_und_Traegerprofil_der_Seite()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog)
                Dim seite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                seite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
                Assert.Contains(seite.comboModulKlemmen, seite.Controls.Cast(Of Windows.Forms.Control)())
                Assert.Contains(seite.comboTraegerProfilArt, seite.Controls.Cast(Of Windows.Forms.Control)())
                seite.comboModulKlemmen.SelectedItem = Calnovia.Typ.Klemmsystem.RAPID
                seite.comboTraegerProfilArt.SelectedItem = Calnovia.Typ.TraegerProfilArt.PROFI_05
            End Sub,
            Sub(hauptfenster, seite, dach)
                Dim gestell = DirectCast(dach.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia)
                Assert.Same(Calnovia.Typ.Klemmsystem.RAPID, gestell.Klemmsystem)
                Assert.True(gestell.RapidKlemmeVerwenden)
                Assert.Same(Calnovia.Typ.TraegerProfilArt.PROFI_05, gestell.TraegerProfilArt)
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia zweilagig: das System hat seine Schienentypen (die des Trägerprofils, SchieneEinlagig/SchieneZweilagig;
    ''' vorher setzte sie nichts, und das Modulfeld schluckte die NullReference ohne Meldung), und die Statik legt Grund-
    ''' und Modulträgerschienen.
    ''' </summary>
    <Fact>
    Public Sub Zweilagig_legt_Grund_und_Traegerschienen()
        AufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG,
            Sub(seite, dach)
                Dim schienen = seite.Roof1.RoofElemente1.ListeSchienen
                Assert.Contains(schienen, Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.GrundSchiene)
                Assert.Contains(schienen, Function(s) s.ArtDerSchiene <> Galnelio.Dachzeichnung.enumArtDerSchiene.GrundSchiene)
            End Sub)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig, Seite Stückliste mit verschalteten Modulen: der Haken ECO S 135 (616.030) so oft, wie die Zeichnung
    ''' Haken gesetzt hat (die Datenkopie des Dachs zählte keinen gesetzten Haken, die Liste nahm 616.030 x 0).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_Stueckliste_mit_gesetzten_Haken()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim gesetzt As Integer = seite.Roof1.RoofElemente1.RafterPoints.Where(Function(p) p.Selected).Count()
                Assert.True(gesetzt > 0)
                Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                Assert.Equal(gesetzt.ToString(), zeilen("616.030").SubItems(4).Text)
            End Sub))
    End Sub

    Private Shared Sub StuecklisteAufDemPultdach(ByVal p_Typ As PVscout.Gestellsystem.Gestellsystemtyp, ByVal p_Pruefe As Action(Of PVscout.Dachzeichnung.DatenDachzeichnung, Dictionary(Of String, Windows.Forms.ListViewItem)))
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = p_Typ,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                p_Pruefe(dach, HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach))
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia zweilagig, Seite Stückliste: die Liste bleibt (der Verbinder des Grundträgers, SoloVerbinder, und die
    ''' Endkappe V1KASS0106U04 fehlten in der Unterkonstruktion; die NullReference nahm die ganze Liste), mit den
    ''' Modulen, den Endklemmen je Modulträgerschiene der oberen Lage (vorher je Grundschiene der unteren Lage, an der
    ''' keine Modulklemme sitzt), einer Endkappe je Schienenkreuzung und den Schienen.
    ''' </summary>
    <Fact>
    Public Sub Zweilagig_Stueckliste_mit_Klemmen_und_Endkappen()
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG,
            Sub(dach, zeilen)
                Assert.Equal(dach.ListePVModule.Count.ToString(), zeilen("PV-GM-400M").SubItems(4).Text)
                Assert.Equal((2 * dach.getModulTraegerSchienen().Count).ToString(), zeilen("Endklemme Alu").SubItems(4).Text)
                Assert.Equal(dach.BedarfsListe.AnzahlDerSchnittpunkteDerSchienen.ToString(), zeilen("V1KASS0106U04").SubItems(4).Text)
                Assert.True(zeilen.ContainsKey("41336") OrElse zeilen.ContainsKey("41337"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig, Seite Stückliste: die Datenkopie des Dachs trägt die Art der gezeichneten Schienen
    ''' (Modulträger), so zählt die Liste ihre Klemmen (zwei Endklemmen je Schiene) und schneidet ihre Schienen aus den
    ''' mitgelieferten SOLO-Schienen (vorher nur der Haken); der Schienenverbinder mit Hersteller und Text (die Zeile
    ''' war ohne beide).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_Stueckliste_mit_Klemmen_und_Schienen()
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(dach, zeilen)
                Dim traeger As Integer = dach.getModulTraegerSchienen().Count
                Assert.True(traeger > 0)
                Assert.Equal((2 * traeger).ToString(), zeilen("Endklemme Alu").SubItems(4).Text)
                Assert.True(zeilen.ContainsKey("41336") OrElse zeilen.ContainsKey("41337"))
                Assert.True(zeilen.ContainsKey("616.030"))
                Assert.Equal("Calnovia", zeilen("SoloVerbinder").SubItems(2).Text)
                Assert.Equal("Schienenverbinder Solo", zeilen("SoloVerbinder").SubItems(3).Text)
            End Sub)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig mit dem Trägerprofil Profi05 und den Rapid-Klemmen der Seite, Seite Stückliste: die gesetzten Haken,
    ''' die Profi05-Schienen, ihr Verbinder und die Rapid-Klemmen (vorher lieferten die Calnovia-Tabellen nur den Schienentyp
    ''' SOLO: das System hatte keinen Schienentyp, und die Liste hielt nur die Module; das erzeugte System suchte Aluklemmen).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_Stueckliste_mit_Traegerprofil_Profi05()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog)
                Dim seite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                seite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
                seite.comboTraegerProfilArt.SelectedItem = Calnovia.Typ.TraegerProfilArt.PROFI_05
                seite.comboModulKlemmen.SelectedItem = Calnovia.Typ.Klemmsystem.RAPID
            End Sub,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim gesetzt As Integer = seite.Roof1.RoofElemente1.RafterPoints.Where(Function(p) p.Selected).Count()
                Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                Assert.True(gesetzt > 0)
                Assert.Equal(gesetzt.ToString(), zeilen("616.030").SubItems(4).Text)
                Assert.True(zeilen.ContainsKey("361724") OrElse zeilen.ContainsKey("361725"))
                Assert.False(zeilen.ContainsKey("41336") OrElse zeilen.ContainsKey("41337"))
                Assert.True(zeilen.ContainsKey("ProfiVerbinder"))
                Assert.True(zeilen.ContainsKey("Mittelklemme Rapid") AndAlso Not zeilen.ContainsKey("Endklemme Alu"))
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia einlagig mit den Klemmen Aluminium mit Erdung und den angehakten Holzschrauben der Seite, Seite Stückliste: die
    ''' Mittelklemme mit Erdung statt der ohne und die Holzschraube (das erzeugte System bekam weder die Erdung noch die Holzschraube
    ''' der Seite, es nahm eine Schraube, die nichts setzte; die Tabellen hielten keine Klemme mit Erdung und keine Holzschraube).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_Stueckliste_mit_Erdungsmittelklemme_und_Holzschrauben()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog)
                Dim seite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                seite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
                seite.comboModulKlemmen.SelectedItem = Calnovia.Typ.Klemmsystem.ALUMINIUM_MIT_ERDUNG
                seite.cbHolzschrauben.Checked = True
                seite.comboHolzschrauben.SelectedIndex = 0
            End Sub,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                Assert.True(zeilen.ContainsKey("Mittelklemme Alu Erdung") AndAlso Not zeilen.ContainsKey("Mittelklemme Alu"))
                Assert.True(zeilen.ContainsKey("StdHolzschraube"))
            End Sub))
    End Sub

    ''' <summary>
    ''' Calnovia einlagig gelegt, gerechnet, gespeichert und wieder geöffnet (OpenProject): das Dach hat sein System wieder
    ''' (es war als Element BaseGestellsystem geschrieben, das der Leser übersprang), Statik und Stückliste zählen wie vorher.
    ''' </summary>
    <Fact>
    Public Sub Einlagig_geoeffnetes_Projekt_behaelt_sein_System()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(dach, zeilen)
                Dim hauptfenster = ModPVscout.g_dlgMain
                SpeichernUndOeffnen(l_Datei)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim geoeffnet = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.IsType(Of PVscout.BaseGestellsystem.Calnovia)(geoeffnet.BaseGestellsystem)
                Dim danach = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, geoeffnet)
                For Each l_Nummer In {"616.030", "Endklemme Alu", "SoloVerbinder"}
                    Assert.Equal(zeilen(l_Nummer).SubItems(4).Text, danach(l_Nummer).SubItems(4).Text)
                Next
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig gelegt, gerechnet, gespeichert und wieder geöffnet: die Stückliste des geöffneten Projekts hat
    ''' ohne neue Statik die Haken wie vorher (die Datei hielt ihr Selected, das der Export nicht setzte: false für jeden
    ''' Haken, und die Zeile 616.030 fehlte).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_geoeffnetes_Projekt_zaehlt_die_Haken_ohne_Statik()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaHaken_" & Guid.NewGuid().ToString("N") & ".pvs")
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(dach, zeilen)
                Dim l_Haken As String = zeilen("616.030").SubItems(4).Text
                SpeichernUndOeffnen(l_Datei)
                Dim geoeffnet = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.Equal(l_Haken, HerstellerStueckliste.ZeilenDerSeite(ModPVscout.g_dlgMain, geoeffnet)("616.030").SubItems(4).Text)
                ' das Dachhakenraster des Ausdrucks zeichnet dieselben Haken als gesetzt
                Assert.Equal(l_Haken, geoeffnet.getDachhakenGesetzt().Count(Function(g) g).ToString())
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig gelegt, gerechnet, Strangverschaltung, gespeichert, geöffnet, Dachmaße und Strangverschaltung
    ''' besucht, gespeichert und geöffnet: die Modulfelder, die die Bemaßungsseiten zeichnen, liegen wie vorher (das Feld
    ''' der Daten trug Lage und Größe nicht, die Zeichnung las es mit der Größe 0 ein und schrieb es so zurück, und die
    ''' Strangverschaltung hängte die Felder des geöffneten Dachs an die des vorigen), die Datei hält die Abmessungen der
    ''' Statik und den Haken des Systems.
    ''' </summary>
    <Fact>
    Public Sub Einlagig_geoeffnet_behaelt_nach_den_Dachmassen_seine_Modulfelder()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaFelder_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim felder = Function(d As PVscout.Dachzeichnung.DatenDachzeichnung) String.Join(";", d.getPVModulfelderEckpunkteVonLinksUnten_m(-1).Select(Function(g) g.GetBounds().ToString()))
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(dach, zeilen)
                Dim hauptfenster = ModPVscout.g_dlgMain, vorher As String = felder(dach)
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                SpeichernUndOeffnen(l_Datei)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                SpeichernUndOeffnen(l_Datei)
                Dim geoeffnet = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.Equal(vorher, felder(geoeffnet))
                Assert.NotNull(geoeffnet.AbmessungenStatikModulfelder_m)
                Assert.NotNull(DirectCast(geoeffnet.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).Dachhaken)
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig mit Eindeckung Trapezblech, Klemmen Aluminium mit Erdung und Trägerprofil Profi05 im Schritt
    ''' "Dachhaken", gefüllt, gerechnet, gespeichert und geöffnet: das System hat Eindeckung und Erdung wieder (die Datei schrieb
    ''' die Eindeckung nicht, das Öffnen las MitErdung nicht), der Schritt zeigt dieselbe Wahl (das geöffnete Profil ist ein
    ''' eigenes Objekt, die Liste wählte keines, und OK nahm Solo05), und nach seinem OK setzt die Statik so viele Haken wie vorher.
    ''' </summary>
    <Fact>
    Public Sub Einlagig_geoeffnet_zeigt_die_Wahl_der_Seite()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaWahl_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim wahl = Function(s As UserGestellsystemCalnovia) String.Join("|", s.comboDacheindeckung.SelectedItem, s.comboDachhaken.SelectedItem, s.comboHakenVariante.SelectedItem, s.comboModulKlemmen.SelectedItem, s.comboTraegerProfilArt.SelectedItem)
        Dim dach = Function() CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        Dim vorher As String = Nothing
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog)
                Dim seite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
                seite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG
                seite.comboDacheindeckung.SelectedItem = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
                seite.comboModulKlemmen.SelectedItem = Calnovia.Typ.Klemmsystem.ALUMINIUM_MIT_ERDUNG
                seite.comboTraegerProfilArt.SelectedItem = Calnovia.Typ.TraegerProfilArt.PROFI_05
                vorher = wahl(seite)
            End Sub,
            Sub(hauptfenster, seite, d)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim haken As Integer = d.BedarfsListe.AnzahlBefestigungsmittel_St
                SpeichernUndOeffnen(l_Datei)
                Dim gestell = DirectCast(dach().BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia)
                Assert.Equal("TRAPEZBLECH|True", gestell.CalnoviaDacheindeckung?.TextKey & "|" & gestell.MitErdung)
                DachhakenSchritt(Of UserGestellsystemCalnovia)(hauptfenster, Sub(s) Assert.Equal(vorher, wahl(s)))
                hauptfenster.ShowUserCtrl("FrmDach", False)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.True(haken > 0)
                Assert.Equal(haken, dach().BedarfsListe.AnzahlBefestigungsmittel_St)
            End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>Der Schritt "Dachhaken" noch einmal, wie das Programm ihn öffnet: die Seite des Herstellers geprüft, dann OK.</summary>
    Friend Shared Sub DachhakenSchritt(Of T As System.Windows.Forms.Control)(ByVal p_Hauptfenster As FrmMain, ByVal p_Pruefe As Action(Of T))
        Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), p_Hauptfenster), FrmGestellsystem)
        ModPVscout.addHandlerToWindowsForm(dialog)
        dialog.setAktiv()
        p_Pruefe(dialog.Controls.OfType(Of T)().Single())
        GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
        ModPVscout.removeHandlerToWindowsForm(dialog)
        dialog.Dispose()
    End Sub

    Friend Shared Sub SpeichernUndOeffnen(ByVal p_Datei As String)
        ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest): er und seine Windlastzone kommen
        ' nach dem Öffnen wieder (ohne ihn nimmt das Öffnen die Zone eines neuen Standorts)
        Dim l_Standort = ModPVscout.g_projekt.Standort
        Dim l_Zone = ModPVscout.g_projekt.Windlastzone
        ModPVscout.g_projekt.Standort = Nothing
        Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(p_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
        ModPVscout.g_dlgMain.mIDateiProjektNeu.PerformClick()
        Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(p_Datei, False)))
        ModPVscout.g_projekt.Standort = l_Standort
        ModPVscout.g_projekt.Windlastzone = l_Zone
    End Sub

    ''' <summary>
    ''' Calnovia zweilagig, Sparren alle 65 cm, das Dach quer gefüllt: die Statik setzt an den Kreuzungen der Grundschienen
    ''' mit den Sparren Punkte und wählt davon die Haken; die Bedarfsliste zählt die gewählten, wie die Stückliste (vorher
    ''' jeden Punkt, auch die nicht gewählten).
    ''' </summary>
    <Fact>
    Public Sub Zweilagig_Bedarfsliste_zaehlt_die_gewaehlten_Haken()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulQuerformatVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim punkte = seite.Roof1.RoofElemente1.RafterPoints
                Dim gesetzt As Integer = punkte.Where(Function(p) p.Selected).Count()
                Assert.True(gesetzt > 0 AndAlso gesetzt < punkte.Count, gesetzt & " von " & punkte.Count)
                Assert.Equal(gesetzt, dach.BedarfsListe.AnzahlBefestigungsmittel_St)
                Assert.Equal(gesetzt.ToString(), HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)("616.030").SubItems(4).Text)
            End Sub,
            Sub(generator) generator.NumericUpDownSparrenabstand.Value = 0.65D))
    End Sub

    ''' <summary>
    ''' Calnovia einlagig auf dem Pultdach 9 x 6, mit der Leiste gefüllt, ein Modul ausgeschnitten und Zurück: der Schritt bringt
    ''' das Modul wieder, das Dach behält seine Maße (vorher hielt jede Kopie des Verlaufs ein leeres Dach von 10 x 10 m).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_Ausschneiden_und_Zurueck_bringt_das_Modul_wieder()
        MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(hauptfenster, seite, dach)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddLaengs.PerformClick()
                Dim belegt As Integer = elemente.ListePVModule.Count
                Dim masse As Drawing.SizeF = seite.Roof1.DachDaten.getDachabmessungen_mm()
                elemente.ListePVModule(0).Selected = True
                menue.menuItemCut.PerformClick()
                Assert.Equal(belegt - 1, elemente.ListePVModule.Count)

                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Equal(belegt, elemente.ListePVModule.Count)
                Assert.Equal(New Drawing.SizeF(9000, 6000), masse)
                Assert.Equal(masse, seite.Roof1.DachDaten.getDachabmessungen_mm())
            End Sub,
            Sub(generator)
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
            End Sub))
    End Sub

    ''' <summary>
    ''' Winddruck auf dem Pultdach, Spalte 0 zwischen 15° (-2,4) und 30° (-2,1) gerade verbunden: 20° gibt -2,3 und 29°
    ''' -2,12 (vorher -2,12 und -1,75).
    ''' </summary>
    <Fact>
    Public Sub Winddruck_Pultdach_zwischen_15_und_30_Grad()
        Assert.Equal(-2.3, Calnovia.[Const].WindDruck.GetDruckAusPultdach2(20, 0))
        Assert.Equal(-2.12, Calnovia.[Const].WindDruck.GetDruckAusPultdach2(29, 0))
    End Sub

    ''' <summary>
    ''' Eine Längsschiene von 4 m, in vier Stücke zu 1 m gesägt, hat drei Stöße und so drei Schienenverbinder (vorher
    ''' zählten nur die Stücke an den Schienenenden, und der Stoß zwischen den beiden inneren Stücken fehlte).
    ''' </summary>
    <Fact>
    Public Sub Laengsschiene_in_vier_Stuecken_hat_drei_Verbinder()
        Dim schiene As New Drawing.Drawing2D.GraphicsPath()
        schiene.AddRectangle(New Drawing.RectangleF(0, 0, 0.04F, 4))
        Dim stuecke As New List(Of Drawing.Drawing2D.GraphicsPath)
        For i As Integer = 0 To 3
            Dim stueck As New Drawing.Drawing2D.GraphicsPath()
            stueck.AddRectangle(New Drawing.RectangleF(0, i, 0.04F, 1))
            stuecke.Add(stueck)
        Next
        Assert.Equal(3, New PVscout.BaseGestellsystem.Calnovia().getListeProfilverbindeLaengsGraphicsPath({schiene}, stuecke.ToArray(), Nothing, Nothing).Count)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig auf dem Sparrendach gelegt, gerechnet, gespeichert und geöffnet: das geöffnete System gibt den
    ''' Reihenabstand des Sparrendachs wie vorher (die gelesene Dachkonstruktion war ein eigenes Objekt, das der Vergleich
    ''' mit SPARRENDACH nicht erkannte, und gab den Abstand der Mittelklemme).
    ''' </summary>
    <Fact>
    Public Sub Einlagig_geoeffnet_gibt_den_Reihenabstand_des_Sparrendachs()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "CalnoviaSparren_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim gestellDes = Function(d As PVscout.Dachzeichnung.DatenDachzeichnung) DirectCast(d.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).IGestellsystem
        StuecklisteAufDemPultdach(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(dach, zeilen)
                Assert.Equal(0.01D, gestellDes(dach).VertikalAbstand_m(True))
                SpeichernUndOeffnen(l_Datei)
                Dim geoeffnet = Assert.IsType(Of PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig)(gestellDes(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)))
                Assert.Equal(0.01D, geoeffnet.VertikalAbstand_m(True))
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Die FixZ-Parameter mit Nachkommastellen geschrieben und wieder gelesen: Modulhöhe, Dachneigung, Einrückabstand und
    ''' Sonneneinfallswinkel kommen zurück (vorher machte das Lesen aus dem Punkt ein Komma, das XmlConvert ablehnt).
    ''' </summary>
    <Fact>
    Public Sub FixZ_Parameter_lesen_ihre_Nachkommastellen_wieder()
        Dim vorher As New PVscout.Gestellsystem.Calnovia.FixZParameter(PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ15, 1.65, 12.5, 0.25, 61.5)
        Dim text As New IO.StringWriter()
        Using schreiber = Xml.XmlWriter.Create(text)
            schreiber.WriteStartElement("Parameter")
            vorher.WriteXml(schreiber)
            schreiber.WriteEndElement()
        End Using
        Dim gelesen As New PVscout.Gestellsystem.Calnovia.FixZParameter()
        Using leser = Xml.XmlReader.Create(New IO.StringReader(text.ToString()))
            leser.MoveToContent()
            gelesen.ReadXml(leser)
        End Using
        Assert.Equal("FixZ15|1.65|12.5|0.25|61.5", String.Join("|", gelesen.GewaehltesSystem, Xml.XmlConvert.ToString(gelesen.Modulhoehe), Xml.XmlConvert.ToString(gelesen.Dachneigung), Xml.XmlConvert.ToString(gelesen.Einrueckabstand), Xml.XmlConvert.ToString(gelesen.Sonneneinfallswinkel)))
    End Sub

End Class
