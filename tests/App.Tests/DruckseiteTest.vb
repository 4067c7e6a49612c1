Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Druckseite (Report > Ausdruck): Teile, Knöpfe, Dialoge und der PDF-Knopf.
''' </summary>
Public Class DruckseiteTest
    ' Die Teile des Projektausdrucks, die die Seite Präsentation (Report → Ausdruck) erst jetzt
    ' anbietet, auf der Seite gewählt und als PDF gedruckt (ModuleDruck.starteProjektAusdruck, wie der PDF-Knopf).
    ''' <summary>
    ''' Legt die Seite an, wie der Schritt sie zeigt, kreuzt p_Kaestchen an, lässt p_VorDemDruck laufen und druckt;
    ''' gibt die Seitenzahl der PDF-Datei zurück (-1 ohne Datei).
    ''' </summary>
    Private Shared Function druckeVonDerSeite(ByVal p_Projekt As Projekt, ByVal p_Kaestchen As String(), Optional ByVal p_VorDemDruck As Action(Of GUI.Report.UserPraesentation) = Nothing) As Integer
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Programmstart()
        Try
            ModPVscout.g_projekt = p_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                If p_VorDemDruck IsNot Nothing Then p_VorDemDruck(l_Seite)
                For Each l_Name In p_Kaestchen
                    DirectCast(l_Seite.Controls.Find(l_Name, True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
                Next
                Galnelio.PrintEngine.setAnzahl(Enumerable.Range(0, 40).ToDictionary(Function(i) i, Function(i) 1))
                ModuleDruck.starteProjektAusdruck(p_Projekt, False, True, False, False)
            End Using
            Dim l_Dateien As String() = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(p_Projekt.ProjektdateiNameMitPfad) & "*")
            If l_Dateien.Length = 0 Then Return -1
            Return Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Dateien.Single())), "/Type\s*/Page\b").Count
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(p_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Function

    Private Shared Function projekt(ByVal p_Name As String) As Projekt
        Return ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "ae1_" & p_Name & "_" & Guid.NewGuid().ToString("N")))
    End Function

    ''' <summary>
    ''' Die Zusammenfassung (Rahmen Zusammenfassung, Kästchen Projektübersicht) eines Projekts mit einem von Hand
    ''' eingegebenen Standort, dessen Zonen auf der Standortseite gewählt sind: Deckblatt und Zählpunktseite, 2 Seiten.
    ''' Vorher lag das Kästchen auf keinem Rahmen der Seite.
    ''' </summary>
    <Fact>
    Public Sub Zusammenfassung_AufDerSeiteGewaehlt_ZweiSeiten()
        Assert.Equal(2, druckeVonDerSeite(projektMitStandort("zf"), {"cbProjektUebersicht"}))
    End Sub

    ''' <summary>Ein Projekt mit einem von Hand eingegebenen Standort, dessen Zonen gewählt sind.</summary>
    Private Shared Function projektMitStandort(ByVal p_Name As String) As Projekt
        Dim l_Projekt As Projekt = projekt(p_Name)
        l_Projekt.Standort = New Galnelio.Standort.Standort("")
        l_Projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2
        l_Projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
        l_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Die Zusammenfassung eines Projekts mit einem zweiten Dach "Carport" (wie die Dachliste es anlegt): 2 Seiten wie mit
    ''' einem Dach. Vorher las der Blitzschutzblock den Namen jedes Dachs an seiner Dachform, die keinen hat: keine Datei.
    ''' </summary>
    <Fact>
    Public Sub Zusammenfassung_ZweiDaecher_PdfEntsteht()
        Assert.Equal(2, druckeVonDerSeite(projektMitStandort("zd"), {"cbProjektUebersicht"}, Sub(l_Seite) ModPVscout.neuesDachErstellen("Carport")))
    End Sub

    ''' <summary>
    ''' Die vier Bemaßungsseiten (Rahmen Dachzeichnung: innen, außen, Außenabmessungen, Kettenmaß) gewählt: je eine Seite
    ''' des Dachs, 4 Seiten. Vorher lag keines ihrer Kästchen auf einem Rahmen der Seite.
    ''' </summary>
    <Fact>
    Public Sub Bemassungsseiten_AufDerSeiteGewaehlt_VierSeiten()
        Assert.Equal(4, druckeVonDerSeite(projekt("bm"), {"cbDachzeichnungBemassungInnen", "cbDachzeichnungBemassungAussen", "cbDachzeichnungBemassung", "cbDachzeichnungBemassungKettenmass"}))
    End Sub

    ''' <summary>
    ''' Ertragsminderung und Materialliste gewählt, das Projekt noch ohne Standort: createPrintRangeErtragsminderung
    ''' gibt dann Nothing, die Seite entfällt und die Materialliste wird gedruckt (1 Seite). Solange die Funktion Object
    ''' zurückgab, fand der spät gebundene Aufruf von addPrintRage zu Nothing keine Überladung, und der ganze Ausdruck
    ''' brach ohne Datei ab.
    ''' </summary>
    <Fact>
    Public Sub Ertragsminderung_OhneStandort_UebrigerAusdruckEntsteht()
        Dim l_Projekt As Projekt = projekt("em")
        Assert.Null(l_Projekt.Standort)
        Assert.Equal(1, druckeVonDerSeite(l_Projekt, {"cbErtragsminderung", "cbStuecklisteMaterialliste"}))
        Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung))
    End Sub

    ''' <summary>
    ''' Eigene Seiten: ein Freitext und ein Bild mit Text über den Knopf Eigene Seiten im Dialog abgelegt, das Kästchen
    ''' Eigene Seiten (Rahmen Optionale Ausdrucke) gewählt: die Freitextseite und die Fotoseite, 2 Seiten.
    ''' </summary>
    <Fact>
    Public Sub EigeneSeiten_AufDerSeiteGewaehlt_FreitextUndFotoseite()
        Dim l_Projekt As Projekt = projekt("es")
        Using l_Bild As New Drawing.Bitmap(400, 300)
            l_Bild.SetResolution(96, 96) ' wie ein Bild aus einer Datei (der Klick auf den Platz lädt es von dort)
            Assert.Equal(2, druckeVonDerSeite(l_Projekt, {"cbEigeneSeiten"}, Sub(l_Seite) EigeneSeiteUeberOk(l_Seite, l_Bild, "Angebot")))
        End Using
    End Sub

    ''' <summary>
    ''' Der Knopf Eigene Seiten der Seite p_Seite: im Dialog p_Bild mit dem Text "Zählerschrank" auf Platz 1 und
    ''' p_Freitext (wo angegeben) im Freitext, mit OK übernommen. Gibt zurück, ob OK sichtbar war.
    ''' </summary>
    Friend Shared Function EigeneSeiteUeberOk(ByVal p_Seite As Control, ByVal p_Bild As Drawing.Image, Optional ByVal p_Freitext As String = Nothing) As Boolean
        Dim l_OkSichtbar As Boolean = False
        Using l_Antwort As New Timer With {.Interval = 200}
            AddHandler l_Antwort.Tick, Sub()
                                           For Each l_Dialog In Application.OpenForms.OfType(Of FrmAusdruckErweiterung)().ToList()
                                               l_Antwort.Stop()
                                               DirectCast(l_Dialog.Controls.Find("PicGruppe1_1", True).Single(), Galnelio.Controls.PictureBox).Image = p_Bild
                                               DirectCast(l_Dialog.Controls.Find("TboGruppe1_1", True).Single(), Galnelio.Controls.TextBox).Text = "Zählerschrank"
                                               If p_Freitext IsNot Nothing Then DirectCast(l_Dialog.Controls.Find("tboBeschreibung", True).Single(), Galnelio.Controls.TextBox).Text = p_Freitext
                                               Dim l_Ok = DirectCast(l_Dialog.Controls.Find("buFrmBaseOk", True).Single(), Galnelio.Controls.ButtonLanguage)
                                               l_OkSichtbar = l_Ok.Visible
                                               l_Ok.PerformClick()
                                               If l_Dialog.Visible Then l_Dialog.Close()
                                           Next
                                       End Sub
            l_Antwort.Start()
            DirectCast(p_Seite.Controls.Find("buEigeneAusdruckseite", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
        End Using
        Return l_OkSichtbar
    End Function

    ''' <summary>
    ''' Monitoring gewählt (die Seite bietet es nicht an; das Projekt trägt die Wahl, wie eine geladene Projektdatei):
    ''' die erste Seite mit dem Einleitungstext, 1 Seite. Vorher blieb das Kennzeichen der ersten Seite gesetzt, wenn
    ''' sie den letzten (hier: keinen) Eingangsblock trug, hasMorePages blieb True und der Ausdruck endete nie.
    ''' </summary>
    <Fact>
    Public Sub Monitoring_EineSeite()
        Dim l_Projekt As Projekt = projekt("mo")
        l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring, True)
        Assert.Equal(1, druckeVonDerSeite(l_Projekt, {}))
    End Sub

    ''' <summary>
    ''' Monitoring gewählt, der Eingang trägt 1 Strang zu 12 Modulen, aber kein Modul (weder an der Klemme noch an der
    ''' Verschaltung): die erste Seite mit dem Block, Leistung, Spannung und Strom leer, 1 Seite. Vorher las der Block
    ''' Pmpp, Uoc und Isc am fehlenden Modul, und der Ausdruck brach ab.
    ''' </summary>
    <Fact>
    Public Sub Monitoring_EingangOhneModul_EineSeite()
        Dim l_Projekt As Projekt = projekt("mm")
        l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring, True)
        Dim l_Verschaltung As Galnelio.Auslegung.Verschaltung = l_Projekt.Kombination(0).getVerschaltungen(False)(0)
        l_Verschaltung.Wechselrichter.ListMPPTracker = New List(Of Galnelio.Interface.Elektrik.IMPPTracker) From {New Galnelio.Datentypen.MPPTracker(2, 12D, 6000D, 15D, 200D, 500D, 0D, 0D, Nothing)}
        l_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen(0).PVModul = Nothing
        Assert.Equal(1, druckeVonDerSeite(l_Projekt, {}))
    End Sub

    ' Die Dateitypen der Speichern-Dialoge kommen aus der Sprachdatei des Programms.

    ''' <summary>
    ''' Der PDF-Knopf der Seite Präsentation (Report → Ausdruck) mit angekreuztem PV-Generator: nach dem Lesen der
    ''' Sprachdatei, wie der Splash es tut, nimmt der Speichern-Dialog die Dateitypen aus dem Text
    ''' ANZEIGEN_DACH_DATEITYP an, und der Ausdruck landet unter dem im Dialog eingegebenen Namen. Ohne Sprachdatei
    ''' war der Schlüssel selbst der Filter, der Dialog wurde abgewiesen und keine Datei geschrieben.
    ''' </summary>
    <Fact>
    Public Sub PdfKnopf_DialogMitFilterAusSprachdatei_SchreibtDatei()
        Dim l_Start As New Programmstart()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bl1_druck_" & Guid.NewGuid().ToString("N")))
        Dim l_Ziel As String = l_Projekt.ProjektdateiNameMitPfad & "_dialog.pdf"
        Dim l_Filter As String = Nothing
        Try
            Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                DirectCast(l_Seite.Controls.Find("cbDachzeichnungPVGenerator", True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
                Using l_Antwort = dialogAntwort(l_Ziel, Sub(p_Filter) l_Filter = p_Filter)
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buPrintToPdf", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
            End Using

            Assert.Equal("PDF (*.pdf)", l_Filter)
            Assert.True(File.Exists(l_Ziel))
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Ziel)), "/Type\s*/Page\b").Count)
        Finally
            l_Start.Dispose()
            If File.Exists(l_Ziel) Then File.Delete(l_Ziel)
        End Try
    End Sub

    ''' <summary>Beantwortet den Speichern-Dialog (unter Mono ein Formular): meldet seinen ersten Dateityp, trägt den Namen ein und bestätigt.</summary>
    Friend Shared Function dialogAntwort(ByVal p_Datei As String, ByVal p_Filter As Action(Of String)) As System.Windows.Forms.Timer
        Dim l_Timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                         If Not l_Form.Modal Then Continue For
                                         Dim l_Name = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
                                         Dim l_Typen = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList)
                                         If l_Typen IsNot Nothing AndAlso l_Typen.Items.Count > 0 Then p_Filter(l_Typen.Items(0).ToString())
                                         If l_Name IsNot Nothing AndAlso l_Form.AcceptButton IsNot Nothing Then
                                             l_Name.Text = p_Datei
                                             DirectCast(l_Form.AcceptButton, System.Windows.Forms.Button).PerformClick()
                                         Else
                                             l_Form.Close()
                                         End If
                                     Next
                                 End Sub
        Return l_Timer
    End Function

    Private Shared Iterator Function alleControls(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            Yield l_Kind
            For Each l_Enkel In alleControls(l_Kind)
                Yield l_Enkel
            Next
        Next
    End Function

    ' Der Projektausdruck von der Seite Präsentation aus (Navigation Report → Ausdruck): die Seite, wie
    ' UserMainFrame sie anlegt und der Schritt sie zeigt (setAktiv), ihre Kästchen melden die Auswahl über
    ' das Hauptfenster an das Projekt, ihr PDF-Knopf druckt die gewählten Seiten.

    Private Shared Sub kreuzeAn(ByVal p_Seite As GUI.Report.UserPraesentation, ByVal p_Name As String)
        DirectCast(p_Seite.Controls.Find(p_Name, True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
    End Sub

    ''' <summary>
    ''' Auf der Seite Dachzeichnung PV-Generator, Auslegung, Materialliste und Finanzplan angekreuzt: die
    ''' Druckknöpfe werden frei, das Projekt hat die vier Teile gewählt, und der Ausdruck mit den Anzahlen, die
    ''' der PDF-Knopf übergibt (praesentationSeitenErzeugen, hier ohne Speichern-Dialog), hat 1 + 1 + 1 + 2 = 5
    ''' Seiten. Ohne Steuerelemente lief setAktiv auf Nothing; ohne Anzahlfelder gab der Knopf keine Anzahlen
    ''' (Nothing), und der Druck brach an der ersten Seite ab.
    ''' </summary>
    <Fact>
    Public Sub VierTeileAufDerSeiteGewaehlt_PdfMitFuenfSeiten()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New Programmstart()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "c6_druck_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Assert.False(l_Seite.Controls.Find("buPrintToPdf", True).Single().Enabled)

                For Each l_Name In {"cbDachzeichnungPVGenerator", "cbAuslegungInfo", "cbStuecklisteMaterialliste", "cbWirtschaftlichkeitFinanzplan"}
                    kreuzeAn(l_Seite, l_Name)
                Next

                Assert.True(l_Seite.Controls.Find("buPrintToPdf", True).Single().Enabled)
                Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator))
                Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan))
                Assert.False(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise))

                ' der PDF-Knopf gibt die Anzahlen der Seite an den Druck (eventSetMultipageanzahlen) und druckt; sein
                ' Speichern-Dialog (falls einer kommt) wird geschlossen, der Ausdruck dann ohne Dialog neben die Projektdatei
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If l_Form.Modal Then l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buPrintToPdf", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
                l_Projekt.praesentationSeitenErzeugen(False, True, False, False)
            End Using

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(5, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                If Environment.GetEnvironmentVariable("C6_PDF") IsNot Nothing Then File.Copy(l_Datei, "/tmp/c6_ausdruck.pdf", True)
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ' Die Knöpfe der Druckseite (Navigation Report → Ausdruck), deren Anfragen das Hauptfenster weiterreicht und
    ' die ModPVscout.58 beantwortet: Dachnotizen öffnet den Notizdialog mit den Dächern des Projekts, Eigene Seiten den
    ' Dialog der Bilder, die der Projektausdruck als eigene Seiten druckt.

    Private Shared Function finde(Of T As Control)(ByVal p_Fenster As Control, ByVal p_Name As String) As T
        Return DirectCast(p_Fenster.Controls.Find(p_Name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Der Knopf Dachnotizen der Druckseite öffnet FrmDachNotizen mit dem Dach des Projekts gewählt; die dort
    ''' mit Übernehmen übernommene Notiz steht am Dach. Ohne den Anschluss von eventStarteDachNotizen öffnete der Knopf
    ''' nichts, ohne initDaten blieb die Dachauswahl leer und Übernehmen legte die Notiz nirgends ab.
    ''' </summary>
    <Fact>
    Public Sub Dachnotiz_ueber_die_Druckseite_steht_am_Dach()
        Dim l_Start As New Programmstart()
        Dim l_Projekt As New Projekt()
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(l_Projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
        l_Dach.Name = "Süddach"
        Dim l_Gewaehlt As Object = Nothing
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Using l_Antwort As New Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog In Application.OpenForms.OfType(Of FrmDachNotizen)().ToList()
                                                       l_Antwort.Stop()
                                                       l_Gewaehlt = finde(Of Galnelio.Controls.ComboBoxLanguage)(l_Dialog, "comboDachauswahl").SelectedItem
                                                       finde(Of Galnelio.Controls.TextBox)(l_Dialog, "tbDachnotiz").Text = "Zugang über die Leiter an der Nordseite"
                                                       finde(Of Galnelio.Controls.ButtonLanguage)(l_Dialog, "buNotizUebernehmen").PerformClick()
                                                       l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    finde(Of Galnelio.Controls.ButtonLanguage)(l_Seite, "buDachNotiz").PerformClick()
                End Using
            End Using
            Assert.Equal("Süddach", l_Gewaehlt)
            Assert.Equal("Zugang über die Leiter an der Nordseite", l_Dach.DruckDatenDachNotizen)
        Finally
            l_Start.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Der Knopf Eigene Seiten öffnet FrmAusdruckErweiterung; ein Bild am ersten Platz (wie es der Klick auf den Platz
    ''' aus der Datei lädt) mit seinem Text steht nach OK (dem AcceptButton des Dialogs) in den Druckdaten der eigenen Seiten des Projekts, die
    ''' createPrintRangeEigeneSeiten druckt. Ohne Anschluss öffnete der Knopf nichts; ohne die Handler des Dialogs
    ''' übernahm OK nichts.
    ''' </summary>
    <Fact>
    Public Sub Bild_ueber_die_Druckseite_steht_in_den_eigenen_Seiten()
        Dim l_Start As New Programmstart()
        Dim l_Projekt As New Projekt()
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation(), l_Bild As New Drawing.Bitmap(40, 30)
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Using l_Antwort As New Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog In Application.OpenForms.OfType(Of FrmAusdruckErweiterung)().ToList()
                                                       l_Antwort.Stop()
                                                       finde(Of Galnelio.Controls.PictureBox)(l_Dialog, "PicGruppe1_1").Image = l_Bild
                                                       finde(Of Galnelio.Controls.TextBox)(l_Dialog, "TboGruppe1_1").Text = "Zählerschrank"
                                                       finde(Of Galnelio.Controls.ButtonLanguage)(l_Dialog, "buFrmBaseOk").PerformClick()
                                                       If l_Dialog.Visible Then l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    finde(Of Galnelio.Controls.ButtonLanguage)(l_Seite, "buEigeneAusdruckseite").PerformClick()
                End Using
                Assert.Same(l_Bild, l_Projekt.DruckdatenEigeneSeiten.Bilderliste(0))
                Assert.Equal("Zählerschrank", l_Projekt.DruckdatenEigeneSeiten.Bildertextliste(0))
            End Using
        Finally
            l_Start.Dispose()
        End Try
    End Sub

End Class
