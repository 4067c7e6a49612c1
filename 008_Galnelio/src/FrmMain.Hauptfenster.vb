Imports Galnelio.Controls.Navigation

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>Ist eine Projektansicht aktiv (siehe setAnsichtAktiv)?</summary>
    Private m_AnsichtAktiv As Boolean

    ''' <summary>Kopfzeile, Navigationsleiste und Dachvarianten-Panels, die New() einrichtet.</summary>
    Friend WithEvents pnl_Kopfzeile As Galnelio.Controls.Panel
    Friend WithEvents pnl_Navigation As Galnelio.Controls.Panel
    Friend WithEvents pnl_Dachvariante_DachbelegungStart As Galnelio.Controls.Panel
    Friend WithEvents pnl_Dachvariante_Auflastplanung As Galnelio.Controls.Panel

    ''' <summary>Der Inhaltsbereich, in dem die Masken der Schritte stehen.</summary>
    Public ReadOnly Property MainFrame As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Die Positionseingabe (Dachpunkte, PV-Objekte) im Eigenschaftenbereich.</summary>
    Public ReadOnly Property Main_Fenster As Galnelio.Controls.PVObjektPosition
        Get
            Return Me.toolPvObjekt
        End Get
    End Property

    ''' <summary>Das PV-Modul, das die Dachbelegung gerade legt: das des Dachs, an dem die Seiten arbeiten (getAktuellesDach).</summary>
    Public Property PVModul As Galnelio.Artikel.PVModul
        Get
            If ModPVscout.getAktuellesDach() Is Nothing Then Return Nothing
            Return TryCast(ModPVscout.getAktuellesDach().PVModul, Galnelio.Artikel.PVModul)
        End Get
        Set(ByVal value As Galnelio.Artikel.PVModul)
            If ModPVscout.getAktuellesDach() IsNot Nothing Then ModPVscout.getAktuellesDach().PVModul = value
        End Set
    End Property

    ''' <summary>Alle Bereiche des Fensters (zum Neuladen nach dem Öffnen eines Projekts).</summary>
    Public ReadOnly Property Bereiche As Control.ControlCollection
        Get
            Return Me.Controls
        End Get
    End Property

#Region "Hauptfenster aufbauen"

    ''' <summary>
    ''' Legt die Menüleiste menuBarMI mit den Einträgen mI*, die Statusleiste statusBarSI und die
    ''' Navigationscontainer an, setzt sie ins Fenster und verbindet die Click-Routinen der Einträge.
    ''' </summary>
    Private Sub InitializeHauptfenster()

        Me.SuspendLayout()

        Me.pnl_Kopfzeile = New Galnelio.Controls.Panel()
        Me.pnl_Navigation = New Galnelio.Controls.Panel()
        Me.pnl_Dachvariante_DachbelegungStart = New Galnelio.Controls.Panel()
        Me.pnl_Dachvariante_Auflastplanung = New Galnelio.Controls.Panel()

        '--- Menüleiste
        Me.menuBarMI = New Galnelio.Controls.MenuStrip()
        Me.menuBarMI.Name = "menuBarMI"

        Me.mIDatei = neuerHauptmenuePunkt("mIDatei")
        Me.mIDateiProjektNeu = neuerMenuePunkt("mIDateiProjektNeu")
        Me.miDateiProjektOeffnenPVscout = neuerMenuePunkt("miDateiProjektOeffnenPVscout")
        Me.mIDateiProjektSpeichern = neuerMenuePunkt("mIDateiProjektSpeichern")
        Me.mIDateiSpeichernUnter = neuerMenuePunkt("mIDateiSpeichernUnter")
        Me.mIDateiSepExport = New System.Windows.Forms.ToolStripSeparator()
        Me.mIDateiExport = neuerMenuePunkt("mIDateiExport")
        Me.mIDateiExport_Quavitec = neuerMenuePunkt("mIDateiExport_Quavitec")
        Me.mIDateiExport_Velterex = neuerMenuePunkt("mIDateiExport_Velterex")
        Me.mIDateiExport_ZenlalioArtikelstamm = neuerMenuePunkt("mIDateiExport_ZenlalioArtikelstamm")
        Me.mIDateiExport_Obrotor = neuerMenuePunkt("mIDateiExport_Obrotor")
        Me.mIDateiExportPVscoutStueckliste = neuerMenuePunkt("mIDateiExportPVscoutStueckliste")
        Me.mIDateiExportPVscoutBestellliste = neuerMenuePunkt("mIDateiExportPVscoutBestellliste")
        Me.mIDateiExportCADDatei = neuerMenuePunkt("mIDateiExportCADDatei")
        Me.mIDateiExportPVModuleiPad = neuerMenuePunkt("mIDateiExportPVModuleiPad")
        Me.mIDateiSepImport = New System.Windows.Forms.ToolStripSeparator()
        Me.mIDateiImport = neuerMenuePunkt("mIDateiImport")
        Me.mIDateiImport_pv_web_Projekt = neuerMenuePunkt("mIDateiImport_pv_web_Projekt")
        Me.mIDateiImportIpadDaten = neuerMenuePunkt("mIDateiImportIpadDaten")
        Me.mIDateiSepProjektVerlauf = New System.Windows.Forms.ToolStripSeparator()
        Me.mIDateiProjektVerlauf = neuerMenuePunkt("mIDateiProjektVerlauf")
        Me.mIDateiSepDrucken = New System.Windows.Forms.ToolStripSeparator()
        Me.mIDateiDruckenVorschau = neuerMenuePunkt("mIDateiDruckenVorschau")
        Me.mIDateiProjektDrucken = neuerMenuePunkt("mIDateiProjektDrucken")
        Me.mIDateiERPBestellungAbschliessen = neuerMenuePunkt("mIDateiERPBestellungAbschliessen")
        Me.mIDateiSepBeenden = New System.Windows.Forms.ToolStripSeparator()
        Me.mIDateiBeenden = neuerMenuePunkt("mIDateiBeenden")

        Me.mIBearbeiten = neuerHauptmenuePunkt("mIBearbeiten")
        Me.mIBearbeitenDatenbanken = neuerMenuePunkt("mIBearbeitenDatenbanken")
        Me.mIBearbeitenDatenbankenPVModule = neuerMenuePunkt("mIBearbeitenDatenbankenPVModule")
        Me.mIBearbeitenDatenbankenPVSpeicher = neuerMenuePunkt("mIBearbeitenDatenbankenPVSpeicher")
        Me.mIBearbeitenDatenbankenWechselrichter = neuerMenuePunkt("mIBearbeitenDatenbankenWechselrichter")
        Me.mIBearbeitenDatenbankenKundendaten = neuerMenuePunkt("mIBearbeitenDatenbankenKundendaten")
        Me.mIBearbeitenDatenbankenAnsprechpartner = neuerMenuePunkt("mIBearbeitenDatenbankenAnsprechpartner")
        Me.mIBearbeitenDatenbankenModulverteiler = neuerMenuePunkt("mIBearbeitenDatenbankenModulverteiler")
        Me.mIBearbeitenDatenbankenAngebotsdaten = neuerMenuePunkt("mIBearbeitenDatenbankenAngebotsdaten")

        Me.mIAnsicht = neuerHauptmenuePunkt("mIAnsicht")

        Me.mIEinstellungen = neuerHauptmenuePunkt("mIEinstellungen")
        Me.mIEinstellungenProgramm = neuerMenuePunkt("mIEinstellungenProgramm")
        Me.mIEinstellungenProxy = neuerMenuePunkt("mIEinstellungenProxy")
        Me.mIEinstellungenProjekt = neuerMenuePunkt("mIEinstellungenProjekt")
        Me.mIEinstellungenBenutzer = neuerMenuePunkt("mIEinstellungenBenutzer")
        Me.mIEinstellungenStueckliste = neuerMenuePunkt("mIEinstellungenStueckliste")
        Me.mIEinstellungenAnwenderdaten = neuerMenuePunkt("mIEinstellungenAnwenderdaten")
        Me.mIEinstellungenSepLanguage = New System.Windows.Forms.ToolStripSeparator()
        Me.mIEinstellungenLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguageEntry()
        Me.mIEinstellungenLanguage.Name = "mIEinstellungenLanguage"
        Me.mIEinstellungenLanguage.TextKey = "mIEinstellungenLanguage"
        AddHandler Me.mIEinstellungenLanguage.LanguageChanged, AddressOf LanguageChanged

        Me.mIHilfe = neuerHauptmenuePunkt("mIHilfe")
        Me.mIHilfeHandbuch = neuerMenuePunkt("mIHilfeHandbuch")
        Me.mIHilfeAufnahmebogen = neuerMenuePunkt("mIHilfeAufnahmebogen")
        Me.mIHilfeAufnahmebogenErgaenzung = neuerMenuePunkt("mIHilfeAufnahmebogenErgaenzung")
        Me.mIHilfeChangelog = neuerMenuePunkt("mIHilfeChangelog")
        Me.mIHilfeSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mIHilfeInternetUpdate = neuerMenuePunkt("mIHilfeInternetUpdate")
        Me.mIHilfeSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mIHilfeLinks = neuerMenuePunkt("mIHilfeLinks")
        Me.mIHilfeLinksWebShop = neuerMenuePunkt("mIHilfeLinksWebShop")
        Me.mIHilfeLinksPVscoutInternetseite = neuerMenuePunkt("mIHilfeLinksPVscoutInternetseite")
        Me.miHilfeSupport = neuerMenuePunkt("miHilfeSupport")
        Me.miHilfeSupportTeamViewer = neuerMenuePunkt("miHilfeSupportTeamViewer")
        Me.mIHilfeSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mIHilfeLizenzverwaltung = neuerMenuePunkt("mIHilfeLizenzverwaltung")
        Me.mIHilfeEula = neuerMenuePunkt("mIHilfeEula")
        Me.mIHilfeInfo = neuerMenuePunkt("mIHilfeInfo")

        ' prepareMenueBarNewUpdates füllt miUpdate und blendet es erst ein, wenn es Neues gibt.
        Me.miUpdate = neuerHauptmenuePunkt("miUpdate")
        Me.miUpdate.Visible = False
        Me.miDachauswahl = neuerHauptmenuePunkt("miDachauswahl")

        Me.mIDateiExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIDateiExport_Quavitec, Me.mIDateiExport_Velterex, Me.mIDateiExport_ZenlalioArtikelstamm, Me.mIDateiExport_Obrotor, Me.mIDateiExportPVscoutStueckliste, Me.mIDateiExportPVscoutBestellliste, Me.mIDateiExportCADDatei, Me.mIDateiExportPVModuleiPad})
        Me.mIDateiImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIDateiImport_pv_web_Projekt, Me.mIDateiImportIpadDaten})
        Me.mIDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIDateiProjektNeu, Me.miDateiProjektOeffnenPVscout, Me.mIDateiProjektSpeichern, Me.mIDateiSpeichernUnter, Me.mIDateiSepExport, Me.mIDateiExport, Me.mIDateiSepImport, Me.mIDateiImport, Me.mIDateiSepProjektVerlauf, Me.mIDateiProjektVerlauf, Me.mIDateiSepDrucken, Me.mIDateiDruckenVorschau, Me.mIDateiProjektDrucken, Me.mIDateiERPBestellungAbschliessen, Me.mIDateiSepBeenden, Me.mIDateiBeenden})
        Me.mIBearbeitenDatenbanken.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIBearbeitenDatenbankenPVModule, Me.mIBearbeitenDatenbankenPVSpeicher, Me.mIBearbeitenDatenbankenWechselrichter, Me.mIBearbeitenDatenbankenKundendaten, Me.mIBearbeitenDatenbankenAnsprechpartner, Me.mIBearbeitenDatenbankenModulverteiler, Me.mIBearbeitenDatenbankenAngebotsdaten})
        Me.mIBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIBearbeitenDatenbanken})
        Me.mIEinstellungen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIEinstellungenProgramm, Me.mIEinstellungenProxy, Me.mIEinstellungenProjekt, Me.mIEinstellungenBenutzer, Me.mIEinstellungenStueckliste, Me.mIEinstellungenAnwenderdaten, Me.mIEinstellungenSepLanguage, Me.mIEinstellungenLanguage})
        Me.mIHilfeLinks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIHilfeLinksWebShop, Me.mIHilfeLinksPVscoutInternetseite})
        Me.miHilfeSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHilfeSupportTeamViewer})
        Me.mIHilfe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIHilfeHandbuch, Me.mIHilfeAufnahmebogen, Me.mIHilfeAufnahmebogenErgaenzung, Me.mIHilfeChangelog, Me.mIHilfeSep1, Me.mIHilfeInternetUpdate, Me.mIHilfeSep2, Me.mIHilfeLinks, Me.miHilfeSupport, Me.mIHilfeSep3, Me.mIHilfeLizenzverwaltung, Me.mIHilfeEula, Me.mIHilfeInfo})
        Me.menuBarMI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mIDatei, Me.mIBearbeiten, Me.mIAnsicht, Me.mIEinstellungen, Me.mIHilfe, Me.miUpdate, Me.miDachauswahl})

        AddHandler Me.mIDateiProjektNeu.Click, AddressOf mIDateiProjektNeu_Click
        AddHandler Me.miDateiProjektOeffnenPVscout.Click, AddressOf miDateiProjektOeffnenPVscout_click
        AddHandler Me.mIDateiProjektSpeichern.Click, AddressOf mIDateiProjektSpeichern_Click
        AddHandler Me.mIDateiSpeichernUnter.Click, AddressOf mIDateiSpeichernUnter_Click
        AddHandler Me.mIDateiExport_Quavitec.Click, AddressOf mIDateiExport_Quavitec_Click
        AddHandler Me.mIDateiExport_Velterex.Click, AddressOf mIDateiExport_Velterex_Click
        AddHandler Me.mIDateiExport_Obrotor.Click, AddressOf mIDateiExport_Obrotor_Click
        AddHandler Me.mIDateiExportPVscoutStueckliste.Click, AddressOf mIDateiExportPVscoutStueckliste_Click
        AddHandler Me.mIDateiExportPVscoutBestellliste.Click, AddressOf mIDateiExportPVscoutBestellliste_Click
        AddHandler Me.mIDateiExportCADDatei.Click, AddressOf mIDateiExportCADDatei_Click
        AddHandler Me.mIDateiExportPVModuleiPad.Click, AddressOf mIDateiExportPVModuleiPad_Click
        AddHandler Me.mIDateiImport_pv_web_Projekt.Click, AddressOf mIDateiImport_pv_web_Projekt_Click
        AddHandler Me.mIDateiImportIpadDaten.Click, AddressOf mIDateiImportIpadDaten_Click
        AddHandler Me.mIDateiDruckenVorschau.Click, AddressOf mIDateiDruckenVorschau_Click
        AddHandler Me.mIDateiProjektDrucken.Click, AddressOf mIDateiProjektDrucken_Click
        AddHandler Me.mIDateiERPBestellungAbschliessen.Click, AddressOf mIERPBestellungAbschliessen_Click
        AddHandler Me.mIDateiBeenden.Click, AddressOf mIProjektBeenden_Click
        AddHandler Me.mIBearbeitenDatenbankenPVModule.Click, AddressOf mIBearbeitenDatenbankenPVModule_Click
        AddHandler Me.mIBearbeitenDatenbankenPVSpeicher.Click, AddressOf mIBearbeitenDatenbankenPVSpeicher_Click
        AddHandler Me.mIBearbeitenDatenbankenWechselrichter.Click, AddressOf mIBearbeitenDatenbankenWechselrichter_Click
        AddHandler Me.mIBearbeitenDatenbankenKundendaten.Click, AddressOf mIBearbeitenDatenbankenKundendaten_Click
        AddHandler Me.mIBearbeitenDatenbankenAnsprechpartner.Click, AddressOf mIBearbeitenDatenbankenAnsprechpartner_Click
        AddHandler Me.mIBearbeitenDatenbankenModulverteiler.Click, AddressOf mIBearbeitenDatenbankenModulverteiler_Click
        AddHandler Me.mIBearbeitenDatenbankenAngebotsdaten.Click, AddressOf mIBearbeitenDatenbankenAngebotsdaten_Click
        AddHandler Me.mIEinstellungenProgramm.Click, AddressOf mIEinstellungenProgramm_Click
        AddHandler Me.mIEinstellungenProxy.Click, AddressOf mIEinstellungenProxy_Click
        AddHandler Me.mIEinstellungenStueckliste.Click, AddressOf mIEinstellungenStueckliste_Click
        AddHandler Me.mIEinstellungenAnwenderdaten.Click, AddressOf mIEinstellungenAnwenderdaten_Click
        AddHandler Me.mIEinstellungenBenutzer.Click, AddressOf mIEinstellungenBenutzer_Click
        AddHandler Me.mIEinstellungenProjekt.Click, AddressOf mIEinstellungenProjekt_Click
        AddHandler Me.mIHilfeHandbuch.Click, AddressOf mIHilfePVscout_Click
        AddHandler Me.mIHilfeAufnahmebogen.Click, AddressOf mIHilfeAufnahmebogen_Click
        AddHandler Me.mIHilfeAufnahmebogenErgaenzung.Click, AddressOf mIHilfeAufnahmebogenErgaenzung_Click
        AddHandler Me.mIHilfeChangelog.Click, AddressOf mIHilfeChangelog_Click
        AddHandler Me.mIHilfeInternetUpdate.Click, AddressOf mIHilfeInternetUpdate_Click
        AddHandler Me.mIHilfeLinksWebShop.Click, AddressOf mIHilfeLinksWebShop_Click
        AddHandler Me.mIHilfeLinksPVscoutInternetseite.Click, AddressOf mIHilfeLinksPVscoutInternetseite_Click
        AddHandler Me.miHilfeSupportTeamViewer.Click, AddressOf miHilfeSupportTeamViewer_Click
        AddHandler Me.mIHilfeLizenzverwaltung.Click, AddressOf mIHilfeLizenzverwaltung_Click
        AddHandler Me.mIHilfeEula.Click, AddressOf mIHilfeEula_Click
        AddHandler Me.mIHilfeInfo.Click, AddressOf mIHilfeInfo_Click
        AddHandler Me.miDachauswahl.DropDownOpened, AddressOf miDachauswahl_DropDownOpened
        AddHandler Me.miDachauswahl.DropDownItemClicked, AddressOf miDachauswahl_DropDownItemClicked

        '--- Statusleiste
        Me.statusBarSI = New Galnelio.Controls.StatusStrip()
        Me.statusBarSI.Name = "statusBarSI"
        Me.sIStandort = New Galnelio.Controls.ToolStripStatusLabel()
        Me.sIStandort.Name = "sIStandort"
        Me.sIPVGenerator = New Galnelio.Controls.ToolStripStatusLabelMaskedLanguage()
        Me.sIPVGenerator.Name = "sIPVGenerator"
        Me.sINavigationsBereich = New Galnelio.Controls.ToolStripStatusLabel()
        Me.sINavigationsBereich.Name = "sINavigationsBereich"
        Me.sINavigationsBereich.Spring = True
        Me.sIeMailLink = New Galnelio.Controls.ToolStripStatusLabel()
        Me.sIeMailLink.Name = "sIeMailLink"
        Me.statusBarSI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sIStandort, Me.sIPVGenerator, Me.sINavigationsBereich, Me.sIeMailLink})
        AddHandler Me.sIeMailLink.Click, AddressOf sIeMailLink_Click

        '--- Navigation: Registerkarten (Schritte), Unternavigation, Hilfebereich und Inhaltsbereich
        Me.navRegisterkarten = New Galnelio.Controls.Navigation.RegisterkartenScrollable()
        Me.navRegisterkarten.Name = "navRegisterkarten"
        Me.navRegisterkarten.Dock = DockStyle.Top
        Me.navUserSubNavContainer = New Galnelio.Controls.Navigation.UserSubNav()
        Me.navUserSubNavContainer.Name = "navUserSubNavContainer"
        Me.navUserSubNavContainer.Dock = DockStyle.Top
        ' Pfeile zum Blättern der Unternavigation; UserSubNav meldet, wann sie gebraucht werden.
        Me.panPicScroller = New Galnelio.Controls.Panel()
        Me.panPicScroller.Dock = DockStyle.Right
        Me.panPicScroller.Width = 36
        Me.panPicScroller.Visible = False
        Me.picScrollerNachLinksNavUserSubNavContainer = New Galnelio.Controls.PictureBox()
        Me.picScrollerNachLinksNavUserSubNavContainer.Dock = DockStyle.Left
        Me.picScrollerNachLinksNavUserSubNavContainer.Width = 18
        Me.picScrollerNachRechtsNavUserSubNavContainer = New Galnelio.Controls.PictureBox()
        Me.picScrollerNachRechtsNavUserSubNavContainer.Dock = DockStyle.Right
        Me.picScrollerNachRechtsNavUserSubNavContainer.Width = 18
        Me.panPicScroller.Controls.Add(Me.picScrollerNachLinksNavUserSubNavContainer)
        Me.panPicScroller.Controls.Add(Me.picScrollerNachRechtsNavUserSubNavContainer)
        Me.navUserSubNavContainer.Controls.Add(Me.panPicScroller)
        AddHandler Me.picScrollerNachLinksNavUserSubNavContainer.Click, AddressOf picScrollerNachLinksNavUserSubNavContainer_Click
        AddHandler Me.picScrollerNachLinksNavUserSubNavContainer.MouseEnter, AddressOf picScrollerNachLinksNavUserSubNavContainer_MouseEnter
        AddHandler Me.picScrollerNachLinksNavUserSubNavContainer.MouseLeave, AddressOf picScrollerNachLinksNavUserSubNavContainer_MouseLeave
        AddHandler Me.picScrollerNachRechtsNavUserSubNavContainer.Click, AddressOf picScrollerNachRechtsNavUserSubNavContainer_Click
        AddHandler Me.picScrollerNachRechtsNavUserSubNavContainer.MouseEnter, AddressOf picScrollerNachRechtsNavUserSubNavContainer_MouseEnter
        AddHandler Me.picScrollerNachRechtsNavUserSubNavContainer.MouseLeave, AddressOf picScrollerNachRechtsNavUserSubNavContainer_MouseLeave
        AddHandler Me.navUserSubNavContainer.eventSetVisibleScrollSubNav, AddressOf navUserSubNavContainer_eventSetVisibleScrollSubNav
        AddHandler Me.navRegisterkarten.SelectedIndexChangedRegister, AddressOf navRegisterkarten_SelectedIDChangedRegisterkarten
        Me.navUserHelpFrameUserContainer = New Galnelio.Controls.Navigation.UserHelpFrame()
        Me.navUserHelpFrameUserContainer.Name = "navUserHelpFrameUserContainer"
        Me.navUserHelpFrameUserContainer.Dock = DockStyle.Right
        Me.subNavUserSubNavHistory = New Galnelio.Controls.Navigation.UserSubNavHistory()
        Me.subNavUserSubNavHistory.Dock = DockStyle.Top
        Me.subNavUserStatusMonitor = New Galnelio.Controls.StatusMonitor.UserControl()
        Me.subNavUserStatusMonitor.Dock = DockStyle.Top
        Me.navUserHelpFrameUserContainer.Controls.Add(Me.subNavUserStatusMonitor)
        Me.navUserHelpFrameUserContainer.Controls.Add(Me.subNavUserSubNavHistory)
        Me.navUserMainFrameUserContainer = New Galnelio.Controls.Navigation.UserMainFrame()
        ' Unternavigation und Inhaltsbereich liegen zusammen in panContentDummy: der
        ' Inhaltsbereich findet das Hauptfenster zwei Ebenen über sich.
        Me.navUserMainFrameUserContainer.Name = "InstanzenList"
        Me.navUserMainFrameUserContainer.Dock = DockStyle.Fill
        AddHandler Me.navUserMainFrameUserContainer.SelectedIDChanged, AddressOf navRegisterkarten_SelectedIDChangedUserMainFrame
        AddHandler Me.subNavUserSubNavHistory.doHistoryNextFromHistory, AddressOf doHistoryNext_UserSubNavHistory
        AddHandler Me.subNavUserSubNavHistory.doHistoryPreFromHistory, AddressOf doHistoryPre_UserSubNavHistory

        ' Angedockt wird vom zuletzt hinzugefügten Control an: Menü ganz oben, Statusleiste unten,
        ' der Inhaltsbereich füllt den Rest.
        Me.panContentDummy = New Galnelio.Controls.Panel() With {.Name = "pNavi"}
        Me.panContentDummy.Dock = DockStyle.Fill
        AddHandler Me.panContentDummy.SizeChanged, AddressOf panContentDummy_SizeChanged
        Me.panContentDummy.Controls.Add(Me.navUserMainFrameUserContainer)
        Me.panContentDummy.Controls.Add(Me.navUserSubNavContainer)
        Me.Controls.Add(Me.panContentDummy)
        Me.Controls.Add(Me.navUserHelpFrameUserContainer)
        ' Links daneben die Positionseingabe der Dachzeichnung, die PVObjektPositionAktivieren hineinlegt (leer ohne Breite).
        Me.PnlDachzeichnung.Dock = DockStyle.Right
        Me.PnlDachzeichnung.AutoSize = True
        Me.PnlDachzeichnung.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.PnlDachzeichnung)
        ' Die Registerkarten bringen sich beim Zeichnen nach vorn (RegisterkartenScrollable.BringToFront): in einem
        ' eigenen Panel, sonst dockt der Inhaltsbereich vor ihnen und liegt unter ihnen (Klicks kamen nicht an).
        Dim panRegisterkarten As New Galnelio.Controls.Panel() With {.Dock = DockStyle.Top, .Height = Me.navRegisterkarten.Height}
        Me.navRegisterkarten.Dock = DockStyle.Fill
        panRegisterkarten.Controls.Add(Me.navRegisterkarten)
        Me.Controls.Add(panRegisterkarten)
        Me.Controls.Add(Me.menuBarMI)
        Me.Controls.Add(Me.statusBarSI)
        Me.MainMenuStrip = Me.menuBarMI

        AddHandler Me.Load, AddressOf FrmMain_Load
        AddHandler Me.Shown, AddressOf FrmMain_Shown
        AddHandler Me.KeyDown, AddressOf FrmMain_KeyDown
        AddHandler Me.KeyUp, AddressOf FrmMain_KeyUp

        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Function neuerHauptmenuePunkt(ByVal p_name As String) As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
        Dim menuePunkt As New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        menuePunkt.Name = p_name
        menuePunkt.TextKey = p_name
        Return menuePunkt
    End Function

    Private Function neuerMenuePunkt(ByVal p_name As String) As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
        Dim menuePunkt As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        menuePunkt.Name = p_name
        menuePunkt.TextKey = p_name
        Return menuePunkt
    End Function

#End Region

#Region "Start: initialisieren, Ansicht, Menü, Statusleiste"

    ''' <summary>
    ''' Bindet die Behandlungsroutinen von ModPVscout an die Events dieses Fensters, holt die
    ''' Firmeneinstellungen und baut daraus die Navigation, legt die Masken des Inhaltsbereichs an
    ''' und füllt den Projektverlauf.
    ''' </summary>
    Public Sub initialisieren()
        Dim einstellungen As FirmenEinstellungen = Nothing

        ModPVscout.HauptfensterEventsAnbinden(Me)
        AddHandler Me.FormClosing, AddressOf HauptfensterSchliessen

        RaiseEvent initFirmenEinstellung(Me, EventArgs.Empty, einstellungen)
        m_FirmenEinstellungen = einstellungen
        If m_FirmenEinstellungen IsNot Nothing Then
            Me.buildNavigation()
        End If
        Me.navUserMainFrameUserContainer.initUserControls()

        Me.LoadProjektVerlauf()
    End Sub

    ''' <summary>
    ''' Schaltet die Projektansicht (Navigation, Inhaltsbereich und die Menüpunkte, die ein Projekt
    ''' brauchen) aktiv oder inaktiv.
    ''' </summary>
    Public Sub setAnsichtAktiv(ByVal p_aktiv As Boolean)
        m_AnsichtAktiv = p_aktiv
        Me.navRegisterkarten.Enabled = p_aktiv
        Me.navUserSubNavContainer.Enabled = p_aktiv
        Me.navUserMainFrameUserContainer.Enabled = p_aktiv
        ' Die Kartenreihe markiert ihre erste Karte schon beim Anlegen (addRegisterkarte), ohne sie der
        ' Unternavigation zu geben: mit dem ersten Projekt (Datei > Neu, Öffnen) geht sie dorthin wie ein Klick.
        If p_aktiv AndAlso Me.navUserSubNavContainer.SelectedGroup Is Nothing Then
            Me.ZeigeBereichVonRegisterkarteAus(Me.navUserSubNavContainer, Me.navRegisterkarten.SelectedID, False)
        End If
        Me.aktualisiereMenue()
    End Sub

    ''' <summary>Menüpunkte, die ein aktives Projekt brauchen, folgen der Ansicht.</summary>
    Public Sub aktualisiereMenue()
        Me.mIDateiProjektSpeichern.Enabled = m_AnsichtAktiv
        Me.mIDateiSpeichernUnter.Enabled = m_AnsichtAktiv
        Me.mIDateiExport.Enabled = m_AnsichtAktiv
        Me.mIDateiDruckenVorschau.Enabled = m_AnsichtAktiv
        Me.mIDateiProjektDrucken.Enabled = m_AnsichtAktiv
        Me.mIDateiERPBestellungAbschliessen.Enabled = m_AnsichtAktiv
        Me.mIEinstellungenProjekt.Enabled = m_AnsichtAktiv
        Me.mIDateiProjektVerlauf.Enabled = Me.mIDateiProjektVerlauf.DropDownItems.Count > 0
    End Sub

    ''' <summary>Standort des Projekts und aktiver Navigationsbereich in der Statusleiste.</summary>
    Public Sub aktualisiereStatusleiste()
        If ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.Standort IsNot Nothing Then
            Me.sIStandort.Text = ModPVscout.g_projekt.Standort.IDLand
        Else
            Me.sIStandort.Text = ""
        End If
        Me.sINavigationsBereich.Text = Me.navUserMainFrameUserContainer.AktiveName
    End Sub

    ''' <summary>Zeigt das Hauptfenster (nach dem Splash).</summary>
    Public Sub ShowMainForm()
        Me.Show()
        Me.Activate()
    End Sub

#End Region

#Region "Verborgene Texte"

    ''' <summary>Verborgener Text Nummer p_Nummer; entschlüsselt wird nichts: der Text ist die Nummer.</summary>
    Private Shared Function ss(ByVal p_Nummer As Integer) As String
        Return p_Nummer.ToString()
    End Function

#End Region

#Region "Schritte öffnen"

    ''' <summary>Pfeil "vor" des Verlaufs ein- oder ausblenden.</summary>
    Public Sub setHistoryNextEnabled(ByVal p_enabled As Boolean)
        Me.doHistoryNext(p_enabled)
    End Sub

    ''' <summary>Pfeil "zurück" des Verlaufs ein- oder ausblenden.</summary>
    Public Sub setHistoryPreEnabled(ByVal p_enabled As Boolean)
        Me.doHistoryPre(p_enabled)
    End Sub

    ''' <summary>Zeigt den Schritt p_id eines Verlaufseintrags.</summary>
    Public Sub zeigeHistorie(ByVal p_id As String, ByVal p_VonHistory As Boolean)
        If String.IsNullOrEmpty(p_id) Then Exit Sub
        Me.gotoID(p_id, p_VonHistory)
    End Sub

    ''' <summary>Sanduhr zeigen, solange etwas Längeres läuft.</summary>
    Public Sub startWartecursor()
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Public Sub stopWartecursor()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>Sanduhr zeigen und wieder ausblenden (startWartecursor/stopWartecursor).</summary>
    Public Sub showWaitCursor()
        Me.startWartecursor()
    End Sub

    Public Sub hideWaitCursor()
        Me.stopWartecursor()
    End Sub

    ''' <summary>Das Projekt, das das Hauptfenster zeigt (g_projekt), und ob eines offen ist.</summary>
    Public ReadOnly Property Projekt As Projekt
        Get
            Return ModPVscout.g_projekt
        End Get
    End Property

    Public ReadOnly Property HasOpenProject As Boolean
        Get
            Return ModPVscout.g_projekt IsNot Nothing
        End Get
    End Property

    ''' <summary>Ob gerade eine Auslegung im Hintergrund rechnet.</summary>
    Public ReadOnly Property IsBusy As Boolean
        Get
            Return ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.BackgroundWorker_Auslegung IsNot Nothing AndAlso ModPVscout.g_projekt.BackgroundWorker_Auslegung.IsBusy
        End Get
    End Property

    ''' <summary>Das Hauptfenster des Programms (g_dlgMain).</summary>
    Public Shared ReadOnly Property Instance As FrmMain
        Get
            Return ModPVscout.g_dlgMain
        End Get
    End Property

    ''' <summary>Blendet die Pfeile der Unternavigation ein oder aus.</summary>
    Public Sub SetVisibleScrollSubNav(ByVal p_visible As Boolean)
        Me.panPicScroller.Visible = p_visible
    End Sub

    ''' <summary>
    ''' Wird das Fenster größer oder kleiner, setzt die Unternavigation ihre Größe samt der gezeigten Gruppe neu
    ''' (setSize); sonst blieb deren Band und die Beschriftung ihrer Schritte bei der alten Breite stehen.
    ''' </summary>
    Private Sub panContentDummy_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.navUserSubNavContainer.SelectedGroup Is Nothing Then Return
        Me.navUserSubNavContainer.setSize(Me.navUserSubNavContainer.Size)
        ' setSize zeichnet die Schritte der ersten Ebene neu; die Unterschritte des gewählten (Dachmaße) ebenso
        If Me.navUserSubNavContainer.SelectedItem Is Nothing Then Return
        For Each unterschritt As UserSubNavItem In Me.navUserSubNavContainer.SelectedItem.UserSubNavItems
            unterschritt.doUpdate()
        Next
    End Sub


    ''' <summary>
    ''' Zeigt die Maske p_ctrlName im Inhaltsbereich. Gehört ihr Schritt zu einem anderen Hauptbereich als dem
    ''' gezeigten (der Assistent geht vom letzten Schritt einer Karte zum ersten der nächsten), zeigt die
    ''' Unternavigation diesen Bereich mit dem Schritt als aktivem, wie ein Klick auf seine Karte.
    ''' </summary>
    Public Sub ShowUserCtrl(ByVal p_ctrlName As String, ByVal p_VonHistory As Boolean)
        Me.navUserMainFrameUserContainer.setAktive(p_ctrlName)
        If Not p_VonHistory Then
            Dim gruppe As UserSubNavItemGroup = Me.navUserSubNavContainer.UserSubNavItemGroups.FirstOrDefault(Function(g) g.ItemList.Any(Function(i) i.userControlName = p_ctrlName))
            If gruppe IsNot Nothing AndAlso gruppe IsNot Me.navUserSubNavContainer.SelectedGroup Then
                ' erst den Schritt markieren: die Gruppe aktiviert beim Zeigen ihren markierten Schritt
                gruppe.SetActive(p_ctrlName)
                Me.navUserSubNavContainer.SetHauptbereichActive(gruppe.Name, False)
            End If
            Me.navUserSubNavContainer.SetUnterbereichActive(p_ctrlName)
        End If
        Me.aktualisiereStatusleiste()
    End Sub

    ''' <summary>Der Name des aktiven Kind-Steuerelements von p_form (leer, wenn keines aktiv ist).</summary>
    Private Shared Function NameOfActiveChild(ByVal p_form As Form) As String
        If p_form Is Nothing OrElse p_form.ActiveControl Is Nothing Then Return String.Empty
        Return p_form.ActiveControl.Name
    End Function

    ''' <summary>Zeigt die Seite (Maske) p_name im Inhaltsbereich, wie ShowUserCtrl.</summary>
    Public Sub zeigeSeite(ByVal p_name As String, ByVal p_VonHistory As Boolean)
        Me.ShowUserCtrl(p_name, p_VonHistory)
    End Sub

    ''' <summary>Zeigt die Maske p_ctrlName in p_frame (dem Inhaltsbereich eines Registers).</summary>
    Public Sub AddRegisterWindowCtrl(ByVal p_frame As Control, ByVal p_ctrlName As String)
        Dim frame As UserMainFrame = TryCast(p_frame, UserMainFrame)
        If frame Is Nothing Then frame = Me.navUserMainFrameUserContainer
        frame.setAktive(p_ctrlName)
        Me.aktualisiereStatusleiste()
    End Sub

#End Region

#Region "Namen, unter denen andere Teile das Hauptfenster rufen"

    ''' <summary>Der Inhaltsbereich (AktuellesControl: die Maske, die dort gezeigt wird).</summary>
    Public ReadOnly Property GeneratorBereich As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Der Inhaltsbereich (AktivesPanel: die Maske, die dort gezeigt wird).</summary>
    Public ReadOnly Property Inhalt As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Die Maske, die im Inhaltsbereich gerade gezeigt wird.</summary>
    Public ReadOnly Property AktivesModul As Object
        Get
            Return Me.navUserMainFrameUserContainer.SelectedElement
        End Get
    End Property

    ''' <summary>Die Positionseingabe im Eigenschaftenbereich, wie Main_Fenster (eine neue ersetzt sie).</summary>
    Public Property PVObjektPosition As Galnelio.Controls.PVObjektPosition
        Get
            Return Me.toolPvObjekt
        End Get
        Set(ByVal value As Galnelio.Controls.PVObjektPosition)
            Me.toolPvObjekt = value
        End Set
    End Property

    ''' <summary>Das Menü der Dächer (Dachauswahl), in das die Dächer des Projekts eingetragen werden.</summary>
    Public ReadOnly Property mnuLayoutDaecher As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
        Get
            Return Me.miDachauswahl
        End Get
    End Property

    ''' <summary>Besteht eine Verbindung ins Internet?</summary>
    Public Shared Function CheckForInternetConnection() As Boolean
        Return ModPVscout.IstInternetVerbindungVorhanden()
    End Function

    ''' <summary>Zeichnet das Fenster mit allen Bereichen neu.</summary>
    Public Sub RefreshMeAndMyChilds()
        Me.Refresh()
    End Sub

    ''' <summary>Die Modulauswahl (FrmAuswahlModul) meldet ein anderes PV-Modul, wie userAuswahlModultyp_IndexChanged.</summary>
    Public Sub SelectionChanged(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.userAuswahlModultyp_IndexChanged(sender, p_PVModul)
    End Sub

    ''' <summary>Die Modulauswahl übernimmt ihr PV-Modul, wie userAuswahlModultyp_Changed.</summary>
    Public Sub UpdateSelectedModule(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.userAuswahlModultyp_Changed(sender, p_PVModul)
    End Sub

    ''' <summary>Die Modulauswahl (FrmAuswahlModul) lässt ihre Liste füllen, gefiltert oder nicht, wie schreibeWerte.</summary>
    Public Sub UpdateSelectedModule(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As FrmAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, New UserAuswahlModul.schreibeWerte(AddressOf func.Invoke))
    End Sub

    ''' <summary>Der Filter der Modulauswahl wird im Projekt gespeichert, wie userAuswahlModultyp_speicherPVModuleFilterInProjekt.</summary>
    Public Sub EinstellungenSpeichern(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal p_liste As Galnelio.PVGenerator.FilterPVModulListe)
        Me.userAuswahlModultyp_speicherPVModuleFilterInProjekt(sender, p_Filter, p_liste)
    End Sub

    ''' <summary>Der Filter der Modulauswahl wird aus dem Projekt geholt, wie userAuswahlModultyp_PVFilterWertAusProjektHolen.</summary>
    Public Sub HoleWerteVonProjekt(ByVal sender As Object, ByVal aktuellerFilter As Galnelio.PVGenerator.FilterPVModule, ByVal p_func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
        Me.userAuswahlModultyp_PVFilterWertAusProjektHolen(sender, aktuellerFilter, p_func)
    End Sub

    ''' <summary>Das PV-Modul des Projekts wird in der Auswahl markiert, wie userAuswahlModultyp_SelektierePVModulAufGui.</summary>
    Public Sub LoadModule(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    Public Sub selektierePVModul(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    Public Sub selektiereWerteVorfiltern(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    ''' <summary>Die PV-Module werden in die Auswahl geschrieben, wie userAuswahlModultyp_WerteHolen.</summary>
    Public Sub schreibeWerte(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    Public Sub schreibeWerteVorfiltern(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    ''' <summary>Der Inhaltsbereich (sein Name wird gelesen und gesetzt).</summary>
    Public ReadOnly Property UserMainFrameContainer As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Öffnet p_url im Standardbrowser.</summary>
    Private Sub openURLInDefaultBrowser(ByVal p_url As String)
        ' Without a browser the message is shown, as for the help files (ModPVscout.60).
        Try
            System.Diagnostics.Process.Start(p_url)
        Catch p_expExc As System.ComponentModel.Win32Exception
            ModMsgBox.MsgBox(p_expExc.Message, MsgBoxStyle.Information, "", 0UI, 0US, 0)
        End Try
    End Sub

    ''' <summary>Zeigt eine Meldung im Statusmonitor (über EventHandling, wie die Masken es tun).</summary>
    Public Sub addMessage(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_obj)
    End Sub

    ''' <summary>Nimmt eine Meldung aus dem Statusmonitor.</summary>
    Public Sub removeMessage(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_obj)
    End Sub

    ''' <summary>Die Auslegung rechnet (True) oder ist fertig (False); solange sie rechnet, zeigt das Fenster den Wartecursor.</summary>
    Public Sub setAuslegungAktiv(ByVal p_aktiv As Boolean)
        If p_aktiv Then
            Me.startWartecursor()
        Else
            Me.stopWartecursor()
        End If
    End Sub

    ''' <summary>Die Auslegung ist fertig.</summary>
    Public Sub doneAuslegung()
        Me.setAuslegungAktiv(False)
    End Sub

    ''' <summary>Schreibt p_text in die Statusleiste.</summary>
    Public Sub setzeStatusText(ByVal p_text As String)
        Me.lblStatus.Text = p_text
    End Sub

    ''' <summary>Schreibt p_text in die Statusleiste; mit p_sofort wird sie gleich neu gezeichnet.</summary>
    Public Sub setStatusBarText(ByVal p_text As String, ByVal p_sofort As Boolean)
        Me.lblStatus.Text = p_text
        If p_sofort Then
            Me.statusBarSI.Refresh()
        End If
    End Sub

    Public Sub setzeStatusLeiste(ByVal p_text As String, ByVal p_sofort As Boolean)
        Me.setStatusBarText(p_text, p_sofort)
    End Sub

    ''' <summary>
    ''' Die Dialoge der Datenbanken (Angebotsdaten, PV-Module, Speicher, Modulverteiler), die
    ''' ModPVscout an das Hauptfenster hängt, damit es sie öffnet.
    ''' </summary>
    Public Event Angebotsdaten(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Datenbank_Eigenschaften_Aendern_PVModule(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Datenbank_Eigenschaften_Aendern_Akku(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Datenbank_Eigenschaften_Aendern_Modulverteiler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Darf keine hineingezogene Projektdatei geöffnet werden? Wie beim Öffnen aus dem
    ''' Projektverlauf: wahr, wenn der Anwender die Frage nach dem Speichern des offenen Projekts
    ''' abbricht (AnfrageSpeichern).
    ''' </summary>
    Private Function ImportGesperrt() As Boolean
        Return Me.AnfrageSpeichern()
    End Function

    ''' <summary>Öffnet die hineingezogene Projektdatei p_datei, wie das Öffnen aus dem Projektverlauf.</summary>
    Private Sub ImportDragDrop(ByVal p_datei As String)
        ModPVscout.LoadProject(p_datei, False)
    End Sub

    ''' <summary>Die Standortauswahl: der Inhaltsbereich, der die Standortliste in die Standortmaske setzt (setzeStandortListe).</summary>
    Public ReadOnly Property Standortauswahl As Galnelio.Controls.Navigation.UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Trägt ein Objekt in den Statusmonitor ein, wie addMessage.</summary>
    Public Sub fuegeStatusObjektHinzu(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
        Me.addMessage(p_obj)
    End Sub

    ''' <summary>Die Modulauswahl lässt ihre Liste füllen, wie schreibeWerte.</summary>
    Public Sub duplicateSelektor(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    ''' <summary>Die Modulauswahl lässt ihr PV-Modul markieren, wie selektierePVModul.</summary>
    Public Sub duplicateSelektor(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    ''' <summary>Wie das Hauptfenster aussieht (Menuefarbe: die Farbe der Menüleiste).</summary>
    Public Class DarstellungHauptfenster
        Public Property Menuefarbe As System.Drawing.Color
    End Class

    ''' <summary>Das Aussehen des Fensters, wie die Menüleiste es gerade hat.</summary>
    Public ReadOnly Property Darstellung As DarstellungHauptfenster
        Get
            Return New DarstellungHauptfenster With {.Menuefarbe = Me.menuBarMI.BackColor}
        End Get
    End Property

#End Region

    ''' <summary>Zeigt ein Objekt im Statusmonitor (wie StatusMonitor.EventHandling.setStatusMonitorSub).</summary>
    Public Sub addStatusMonitorObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

    ''' <summary>Nimmt die Einträge des Kanals p_Channel (der letzte Parameter ihrer Message) aus dem Statusmonitor.</summary>
    Public Sub entferneStatusMonitorObjekt(ByVal p_Channel As String)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Channel)
    End Sub

End Class
