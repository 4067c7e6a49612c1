' Builds the application's content pages, keeps them in a hashtable under navigation keys, and
' shows one page at a time inside a frame with a painted header. initUserControls needs the frame
' to sit two levels below the main window (Parent.Parent as FrmMain). It creates each page, places
' it with setzeStandardWerte, adds it to Controls and to Elements through add, and lets the main
' window attach its handlers. setAktive finds a page by key, name or type name, hides the others,
' and switches setDeaktiv/setAktiv before raising SelectedIDChanged. zeichneHeaderAndBorder copies
' padding and header height from frameEinstellung into fields that setzeStandardWerte also uses
' for placement.
Imports Galnelio.Sprache
Imports Galnelio.Navigation

Namespace Galnelio.Controls.Navigation

''' <summary>Hauptfenster, in dem alle Controls angezeigt werden.</summary>
Partial Public Class UserMainFrame
    Inherits PanelWithPictureBox
    Implements Galnelio.Language.IControlMultiLanguage
    Implements Galnelio.Sprache.IControlMultiLanguage
#Region "Events"
    ''' <summary>Benutzer hat ein anderes Control geklickt</summary>
    Public Event SelectedIDChanged(ByVal selectedID As String, ByVal selectedKey As String, ByVal ctrl As IControlUserMainFrame)
    ''' <summary>Event wird ausgelöst, um den optimierten Betriebsmodus zu testen.</summary>
    Public Event eventTesteSpeicherOptimiert(ByVal sender As Object, ByVal e As EventArgs, ByRef p_speicherOptimiert As Boolean)

    ''' <summary>Methode dient zur Verteilung der Subcontrols.</summary>
    Public Sub initUserControls()
        ' Filled only by the ByRef argument of eventTesteSpeicherOptimiert; with no handler
        ' attached it stays False and every page is built.
        Dim speicherOptimiert As Boolean
        Dim p_frmMain As FrmMain
        Try
            ' A grandparent that is not a FrmMain makes this cast throw, and the empty Catch below
            ' then ends the method before any page exists.
            p_frmMain = CType(Me.Parent.Parent, FrmMain)

            ' Handlers answer through the ByRef flag; the result is kept in m_speicherOptimiert,
            ' which add also reads to clear the table on each registration.
            RaiseEvent eventTesteSpeicherOptimiert(Me, New EventArgs, speicherOptimiert)
            m_speicherOptimiert = speicherOptimiert
            ' In memory-optimised mode no page is created here, and every later access that checks
            ' for Nothing, such as setzeStandortListe, returns early.
            If m_speicherOptimiert Then Exit Sub

            userStandort1 = New Global.UserStandort
            ' Placement uses the padding and header fields as zeichneHeaderAndBorder last set
            ' them; before its first run with settings, they are all zero.
            setzeStandardWerte(userStandort1, "")
            Me.Controls.Add(userStandort1)
            ' As the first page registered with an empty key, the location page keeps the key ""
            ' in Elements.
            Me.add("", userStandort1)
            p_frmMain.addHandlers(userStandort1)

            ' The consumption page is built only when the style module enables it. Its empty key
            ' is already taken by the location page, so add stores it under its type's full name.
            If ModStyleVerwaltung.VerbrauchAktiv() Then
                userVerbrauch1 = New Global.UserVerbrauch
                setzeStandardWerte(userVerbrauch1, "")
                Me.Controls.Add(userVerbrauch1)
                Me.add("", userVerbrauch1)
            End If

            userKundendaten1 = New UserKundendaten
            ' The name given here becomes the control's Name, which setAktive compares and
            ' AktiveName reports.
            setzeStandardWerte(userKundendaten1, "userKundendaten1")
            Me.Controls.Add(userKundendaten1)
            Me.add("userKundendaten1", userKundendaten1)
            p_frmMain.addHandlers(userKundendaten1)

            userProjektdaten1 = New Global.UserProjektdaten
            setzeStandardWerte(userProjektdaten1, "userProjektdaten1")
            Me.Controls.Add(userProjektdaten1)
            Me.add("userProjektdaten1", userProjektdaten1)
            p_frmMain.addHandlers(userProjektdaten1)

            userVorschlagWRAuslegung1 = New GUI.Auslegung.UserAuslegung
            setzeStandardWerte(userVorschlagWRAuslegung1, "userVorschlagWRAuslegung1")
            ' Set after setzeStandardWerte on purpose: that method sets the margin to 20, and this
            ' line raises it to 50 for this page.
            userVorschlagWRAuslegung1.AutoScrollMargin = New Size(0, 50)
            Me.Controls.Add(userVorschlagWRAuslegung1)
            ' registered under the screen name of its navigation step (Planen > Auswahl, "AuslegungAlternativenErgebnis"),
            ' as the alternatives page is under "AuslegungAlternativen"; under "userVorschlagWRAuslegung1" the step found no page
            Me.add("AuslegungAlternativenErgebnis", userVorschlagWRAuslegung1)
            p_frmMain.addHandlers(userVorschlagWRAuslegung1)

            userVorschlagWRAuslegungMitAkku2 = New GUI.PVSpeicher.UserPVSpeicherErgebnis(True)
            setzeStandardWerte(userVorschlagWRAuslegungMitAkku2, "userVorschlagWRAuslegungMitAkku2")
            userVorschlagWRAuslegungMitAkku2.AutoScrollMargin = New Size(0, 50)
            Me.Controls.Add(userVorschlagWRAuslegungMitAkku2)
            Me.add("userVorschlagWRAuslegungMitAkku2", userVorschlagWRAuslegungMitAkku2)

            userVorschlagWRAuslegungAlternative1 = New GUI.Auslegung.UserAuslegungAlternative
            ' Empty name, so AktiveName reads "" while this page is shown; it is found through its
            ' explicit key "AuslegungAlternativen".
            setzeStandardWerte(userVorschlagWRAuslegungAlternative1, "")
            Me.Controls.Add(userVorschlagWRAuslegungAlternative1)
            userVorschlagWRAuslegungAlternative1.AutoScrollMargin = New Size(0, 50)
            Me.add("AuslegungAlternativen", userVorschlagWRAuslegungAlternative1)
            p_frmMain.addHandlers(userVorschlagWRAuslegungAlternative1)

            userVerkabelung1 = New GUI.Auslegung.UserVerkabelung
            setzeStandardWerte(userVerkabelung1, "userVerkabelung1")
            Me.Controls.Add(userVerkabelung1)
            userVerkabelung1.AutoScrollMargin = New Size(0, 50)
            Me.add("userVerkabelung1", userVerkabelung1)
            p_frmMain.addHandlers(userVerkabelung1)

            ' The storage filter page is not in setzeStandardWerte's exclusion list, so it
            ' receives the branding picture box.
            UserPVSpeicherFilter1 = New GUI.PVSpeicher.UserPVSpeicherFilter
            setzeStandardWerte(UserPVSpeicherFilter1, "UserPVSpeicherFilter1")
            Me.Controls.Add(UserPVSpeicherFilter1)
            Me.add("UserPVSpeicherFilter1", UserPVSpeicherFilter1)
            p_frmMain.addHandlers(UserPVSpeicherFilter1)

            UserPVSpeicherErgebnis1 = New GUI.PVSpeicher.UserPVSpeicherErgebnis(False)
            setzeStandardWerte(UserPVSpeicherErgebnis1, "UserPVSpeicherErgebnis1")
            Me.Controls.Add(UserPVSpeicherErgebnis1)
            ' Registered under the navigation key "PVSpeicherErgebnisUebersicht", while its Name
            ' stays "UserPVSpeicherErgebnis1"; setAktive finds it by either string.
            Me.add("PVSpeicherErgebnisUebersicht", UserPVSpeicherErgebnis1)
            p_frmMain.addHandlers(UserPVSpeicherErgebnis1)

            UserPVSpeicherAlternativen1 = New GUI.PVSpeicher.UserPVSpeicherAlternativen
            setzeStandardWerte(UserPVSpeicherAlternativen1, "")
            Me.Controls.Add(UserPVSpeicherAlternativen1)
            ' The key differs from the control's empty Name, so only the key "PVSpeicher" or the
            ' type names reach this page.
            Me.add("PVSpeicher", UserPVSpeicherAlternativen1)
            p_frmMain.addHandlers(UserPVSpeicherAlternativen1)

            UserPVSpeicherPraesentation1 = New GUI.PVSpeicher.UserPVSpeicherPraesentation
            setzeStandardWerte(UserPVSpeicherPraesentation1, "UserPVSpeicherPraesentation1")
            Me.Controls.Add(UserPVSpeicherPraesentation1)
            Me.add("PVSpeicherPraes", UserPVSpeicherPraesentation1)
            p_frmMain.addHandlers(UserPVSpeicherPraesentation1)

            userStueckliste1 = New GUI.Warenkorb.UserStueckliste
            setzeStandardWerte(userStueckliste1, "userStueckliste1")
            Me.Controls.Add(userStueckliste1)
            Me.add("userStueckliste1", userStueckliste1)
            p_frmMain.addHandlers(userStueckliste1)

            userMonitoring1 = New GUI.Warenkorb.UserMonitoring
            setzeStandardWerte(userMonitoring1, "userMonitoring1")
            Me.Controls.Add(userMonitoring1)
            Me.add("userMonitoring1", userMonitoring1)
            p_frmMain.addHandlers(userMonitoring1)

            userManuelleBearbeitung1 = New GUI.Warenkorb.UserManuelleBearbeitung
            setzeStandardWerte(userManuelleBearbeitung1, "userManuelleBearbeitung1")
            Me.Controls.Add(userManuelleBearbeitung1)
            ' Found by setAktive under "StuecklisteEingabe" or under its Name
            ' "userManuelleBearbeitung1".
            Me.add("StuecklisteEingabe", userManuelleBearbeitung1)
            p_frmMain.addHandlers(userManuelleBearbeitung1)

            userPreiskalkulation1 = New GUI.Warenkorb.UserPreiskalkulation_PVscout
            setzeStandardWerte(userPreiskalkulation1, "userPreiskalkulation1")
            Me.Controls.Add(userPreiskalkulation1)
            ' The field's type and the registered key "Preiskalkulation" differ, so the loose
            ' "User" & name match in setAktive does not apply; the key does.
            Me.add("Preiskalkulation", userPreiskalkulation1)
            p_frmMain.addHandlers(userPreiskalkulation1)

            userDachAuswahl1 = New UserDachAuswahl
            setzeStandardWerte(userDachAuswahl1, "userDachAuswahl1")
            Me.Controls.Add(userDachAuswahl1)
            userDachAuswahl1.AutoScrollMargin = New Size(0, 50)
            Me.add("userDachAuswahl1", userDachAuswahl1)
            p_frmMain.addHandlers(userDachAuswahl1)

            userGeneratorDaten1 = New UserGeneratorDaten
            setzeStandardWerte(userGeneratorDaten1, "userGeneratorDaten1")
            Me.Controls.Add(userGeneratorDaten1)
            userGeneratorDaten1.AutoScrollMargin = New Size(0, 50)
            ' The vehicle data page answers the navigation key "PVGenerator"; its Name remains
            ' "userGeneratorDaten1".
            Me.add("PVGenerator", userGeneratorDaten1)
            p_frmMain.addHandlers(userGeneratorDaten1)

            ' The page gets the same main window as p_frmMain; setzeStandardWerte then places it
            ' 34 pixels lower than other pages.
            userDachZeichnung1 = New GUI.PVGenerator.UserDachZeichnung(TryCast(Me.Parent.Parent, FrmMain))
            setzeStandardWerte(userDachZeichnung1, "userDachZeichnung1")
            Me.Controls.Add(userDachZeichnung1)
            Me.add("FrmDach", userDachZeichnung1)
            p_frmMain.addHandlers(userDachZeichnung1)
            ' The menu is created only after the drawing page exists, because it is docked inside
            ' that page.
            menuUserDachzeichnung = New GUI.PVGenerator.UserMenuDachzeichnung()
            ' the roof drawing's menu bar stands above its drawing, and the main window answers its buttons
            menuUserDachzeichnung.Dock = DockStyle.Top
            userDachZeichnung1.Controls.Add(menuUserDachzeichnung)
            ' the drawing fills the page below it, as below the page's own toolbar (ToolStrip1_VisibleChanged); anchored
            ' at the top (init_roof) it lay over the menu bar, which no one could see or click
            userDachZeichnung1.Roof1.Dock = DockStyle.Fill
            p_frmMain.addHandlers(menuUserDachzeichnung)

            ' No main-window handlers are attached to this parameter page in this method.
            userAbfrageParameter1 = New GUI.Auslegung.UserAbfrageParameter
            setzeStandardWerte(userAbfrageParameter1, "userAbfrageParameter1")
            Me.Controls.Add(userAbfrageParameter1)
            Me.add("userAbfrageParameter1", userAbfrageParameter1)

            UserFilterWechselrichter1 = New GUI.Auslegung.UserFilterWechselrichter
            setzeStandardWerte(UserFilterWechselrichter1, "UserFilterWechselrichter1")
            Me.Controls.Add(UserFilterWechselrichter1)
            UserFilterWechselrichter1.AutoScrollMargin = New Size(0, 50)
            ' registered under the screen name of its navigation step (Planen > WR Anpassung, "AuslegungAlternativenWR")
            Me.add("AuslegungAlternativenWR", UserFilterWechselrichter1)
            p_frmMain.addHandlers(UserFilterWechselrichter1)

            UserWirtschaftlichkeitsFinanzierung1 = New GUI.Service.UserWirtschaftlichkeitsFinanzierung
            ' The name passed starts in lower case while the field does not; setAktive compares
            ' Name exactly, so the key "Wirtschaftlichkeit" is the reliable route.
            setzeStandardWerte(UserWirtschaftlichkeitsFinanzierung1, "userWirtschaftlichkeitsFinanzierung1")
            Me.Controls.Add(UserWirtschaftlichkeitsFinanzierung1)
            Me.add("Wirtschaftlichkeit", UserWirtschaftlichkeitsFinanzierung1)
            p_frmMain.addHandlers(UserWirtschaftlichkeitsFinanzierung1)

            UserWirtschaftlichkeitsAnalyse1 = New GUI.Service.UserWirtschaftlichkeitsAnalyse
            setzeStandardWerte(UserWirtschaftlichkeitsAnalyse1, "userWirtschaftlichkeitsAnalyse1")
            Me.Controls.Add(UserWirtschaftlichkeitsAnalyse1)
            Me.add("WirtschaftlichkeitUebersicht", UserWirtschaftlichkeitsAnalyse1)
            p_frmMain.addHandlers(UserWirtschaftlichkeitsAnalyse1)

            userWirtschaftlichkeitAusgabe1 = New UserWirtschaftlichkeitAusgabe
            setzeStandardWerte(userWirtschaftlichkeitAusgabe1, "userWirtschaftlichkeitAusgabe1")
            Me.Controls.Add(userWirtschaftlichkeitAusgabe1)
            ' Registered as "WirtschaftlichkeitErgebnis"; setzeStandardWerte gives it the branding
            ' picture, since it is not in the exclusion list.
            Me.add("WirtschaftlichkeitErgebnis", userWirtschaftlichkeitAusgabe1)
            p_frmMain.addHandlers(userWirtschaftlichkeitAusgabe1)

            userPraesentation1 = New GUI.Report.UserPraesentation
            setzeStandardWerte(userPraesentation1, "userPraesentation1")
            Me.Controls.Add(userPraesentation1)
            userPraesentation1.AutoScrollMargin = New Size(0, 50)
            ' The report presentation page is registered but gets no main-window handlers in this
            ' method.
            Me.add("userPraesentation1", userPraesentation1)

            userSchnellauslegung1 = New GUI.Report.UserSchnellauslegung
            ' With the empty key taken, add stores this page under its type's full name, so
            ' setAktive("") still finds the location page first.
            setzeStandardWerte(userSchnellauslegung1, "")
            Me.Controls.Add(userSchnellauslegung1)
            userSchnellauslegung1.AutoScrollMargin = New Size(0, 50)
            Me.add("", userSchnellauslegung1)
            ' die Spalten ihrer Modulliste und der Ausdruck der Schnellauslegung über das Hauptfenster (wie die anderen Seiten)
            userSchnellauslegung1.initGUI()
            p_frmMain.addHandlers(userSchnellauslegung1)

            UserACAnschlussplan1 = New GUI.ACAnschlussplan.UserACAnschlussplan
            setzeStandardWerte(UserACAnschlussplan1, "UserACAnschlussplan1")
            Me.Controls.Add(UserACAnschlussplan1)
            Me.add("UserACAnschlussplan1", UserACAnschlussplan1)
            ' the main window answers the page's events (its project values, cable and fuse choices), as for the other pages
            p_frmMain.addHandlersFromUserACAnschlussplan(UserACAnschlussplan1)

            ' Like the roof drawing, this page receives the main window and the 34-pixel lower
            ' placement in setzeStandardWerte.
            UserStrangverschaltung1 = New GUI.Auslegung.UserStrangverschaltung(TryCast(Me.Parent.Parent, FrmMain))
            setzeStandardWerte(UserStrangverschaltung1, "UserStrangverschaltung1")
            Me.Controls.Add(UserStrangverschaltung1)
            ' registered under the screen name of its navigation step ("Strangverschaltung", ModPVscout.buildNavigation), as
            ' the roof drawing is under "FrmDach"; under "UserStrangverschaltung1" the step found no page
            Me.add("AuslegungStrangverschaltung", UserStrangverschaltung1)
            p_frmMain.addHandlers(UserStrangverschaltung1)
            menuUserStrangverschaltung = New GUI.Auslegung.UserMenuStrangverschaltung()
            ' the string wiring's toolbar stands above its drawing, in the drawing's box, and the main window answers its buttons
            menuUserStrangverschaltung.Dock = DockStyle.Top
            ' The toolbar goes into the page's grpRoof box rather than into the page itself, so it
            ' docks at the top of that box.
            UserStrangverschaltung1.grpRoof.Controls.Add(menuUserStrangverschaltung)
            p_frmMain.addHandlers(menuUserStrangverschaltung)

            UserManuelleNachverschaltung1 = New GUI.Auslegung.UserManuelleNachverschaltung
            ' This page is stored under its full type name and has an empty Name, so setAktive
            ' reaches it only by that type name.
            setzeStandardWerte(UserManuelleNachverschaltung1, "")
            Me.Controls.Add(UserManuelleNachverschaltung1)
            Me.add("", UserManuelleNachverschaltung1)

            ' the inverter filter's choice lists filled and its settings loaded once it has its place, as the main window does for the
            ' filter on its tab (ansichtWechselrichterFilterAendern); last, as its list of makers needs the inverter database
            UserFilterWechselrichter1.SimpleInit()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Header Label Initialisieren</summary>
    Public Sub initHeaderLabel()
        ' The title label is built once here. Titel calls this only when the label does not exist
        ' yet and the new value is not empty.
        labTitel = New LabelLanguage
        labTitel.AutoSize = True
        ' The fixed position at (5, 5) puts the title inside the header banner that
        ' zeichneHeaderAndBorder paints.
        labTitel.Location = New Point(5, 5)
        labTitel.setMyBaseForecolor(Style.Color.Allgemein.getHeaderTitelForecolor)
        labTitel.BackColor = Color.Transparent
        labTitel.setMyBaseFont(Style.Font.Allgemein.getHeaderTitelFont)
        labTitel.Size = New Size(10, 30)
        labTitel.TextAlign = ContentAlignment.MiddleLeft
        ' The handler is detached while the label is added, so the label never passes through
        ' PanelMain_ControlAdded; afterwards it is attached exactly once from here.
        RemoveHandler Me.ControlAdded, AddressOf PanelMain_ControlAdded
        Me.Controls.Add(labTitel)
        AddHandler Me.ControlAdded, AddressOf PanelMain_ControlAdded
    End Sub

    Public Event eventTesterAuslegungMoeglich_und_Noch_Keine_Auslegung_Vorhanden(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean)

    ''' <summary>PaneContainer hinzufügen.</summary>
    Private Sub PanelMain_ControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
        ' Called on ControlAdded. A UserControl is re-parented to this frame, and a page
        ' implementing IControlUserMainFrame is also registered in Elements.
        Dim p_Ctrl As UserControl
        p_Ctrl = TryCast(e.Control, UserControl)
        If Not p_Ctrl Is Nothing Then
            p_Ctrl.Parent = Me
        End If
        If TypeOf e.Control Is IControlUserMainFrame Then
            If Not Me.Elements Is Nothing Then
                ' The tag is the table's size at that moment. With 3 elements the page gets tag 3
                ' and the key "3"; with no table yet it gets 0, and add then creates the table.
                e.Control.Tag = Me.Elements.Count
            Else
                e.Control.Tag = 0
            End If
            ' add receives the numeric tag as text, so pages arriving this way are found in
            ' setAktive by that number or by their Name and type.
            Me.add(e.Control.Tag.ToString, CType(e.Control, UserControl))
        End If
    End Sub

    ''' <summary>Größe geändert. Header neu zeichnen.</summary>
    Private Sub UserMainFrame_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' The header bitmap matches the frame's size, so a resize repaints it before Refresh shows
        ' it.
        Me.zeichneHeaderAndBorder()
        Me.Refresh()
    End Sub
#End Region
#Region "Variablen"
    ''' <summary>
    ''' The padding, header height and corner offsets are copied from frameEinstellung only inside
    ''' zeichneHeaderAndBorder; setzeStandardWerte reads them for page placement.
    ''' </summary>
    Private m_paddingLeft As Integer
    Private m_paddingTop As Integer
    Private m_headerHeight As Integer
    Private m_offsetEckeObererRand As Integer
    Private m_offsetEckeRechterRand As Integer
    Dim labTitel As LabelLanguage
    ''' <summary>
    ''' Set once in initUserControls; while True, every call to add clears Elements first.
    ''' </summary>
    Dim m_speicherOptimiert As Boolean
#End Region
#Region "Berechnung"
    ''' <summary>
    ''' Public so that code outside the frame can reach the roof drawing's menu bar, which
    ''' initUserControls docks inside userDachZeichnung1.
    ''' </summary>
    Public menuUserDachzeichnung As GUI.PVGenerator.UserMenuDachzeichnung
    Public menuUserStrangverschaltung As GUI.Auslegung.UserMenuStrangverschaltung
    Private userKundendaten1 As UserKundendaten
    Private userProjektdaten1 As Global.UserProjektdaten
    Private userVerbrauch1 As Global.UserVerbrauch
    Private userStandort1 As Global.UserStandort
    Private userVorschlagWRAuslegung1 As GUI.Auslegung.UserAuslegung
    Private userVorschlagWRAuslegungMitAkku2 As GUI.PVSpeicher.UserPVSpeicherErgebnis
    Private userVorschlagWRAuslegungAlternative1 As GUI.Auslegung.UserAuslegungAlternative
    Private userVerkabelung1 As GUI.Auslegung.UserVerkabelung
    Private UserPVSpeicherFilter1 As GUI.PVSpeicher.UserPVSpeicherFilter
    Private UserPVSpeicherErgebnis1 As GUI.PVSpeicher.UserPVSpeicherErgebnis
    Private UserPVSpeicherAlternativen1 As GUI.PVSpeicher.UserPVSpeicherAlternativen
    Private UserPVSpeicherPraesentation1 As GUI.PVSpeicher.UserPVSpeicherPraesentation
    Private userStueckliste1 As GUI.Warenkorb.UserStueckliste
    Private userMonitoring1 As GUI.Warenkorb.UserMonitoring
    Private userManuelleBearbeitung1 As GUI.Warenkorb.UserManuelleBearbeitung
    Private userPreiskalkulation1 As GUI.Warenkorb.UserPreiskalkulation_PVscout
    Private userDachAuswahl1 As UserDachAuswahl
    Private userGeneratorDaten1 As UserGeneratorDaten
    ''' <summary>
    ''' Public, unlike most page fields, so the roof drawing page can be reached from outside the
    ''' frame.
    ''' </summary>
    Public userDachZeichnung1 As GUI.PVGenerator.UserDachZeichnung
    Private UserFilterWechselrichter1 As GUI.Auslegung.UserFilterWechselrichter
    Private UserWirtschaftlichkeitsFinanzierung1 As GUI.Service.UserWirtschaftlichkeitsFinanzierung
    Private UserWirtschaftlichkeitsAnalyse1 As GUI.Service.UserWirtschaftlichkeitsAnalyse
    Private userWirtschaftlichkeitAusgabe1 As UserWirtschaftlichkeitAusgabe
    Private userPraesentation1 As GUI.Report.UserPraesentation
    Private userSchnellauslegung1 As GUI.Report.UserSchnellauslegung
    Private userAbfrageParameter1 As GUI.Auslegung.UserAbfrageParameter
    Private UserACAnschlussplan1 As GUI.ACAnschlussplan.UserACAnschlussplan
    Private UserStrangverschaltung1 As GUI.Auslegung.UserStrangverschaltung
    Private UserManuelleNachverschaltung1 As GUI.Auslegung.UserManuelleNachverschaltung
    ''' <summary>Aktives Control</summary>
    Private m_aktiveName As String
#End Region
#Region "Eigenschaften"
    ''' <summary>Liste der Inhaltscontrols</summary>
    Dim m_elements As Collections.Hashtable
    ''' <summary>Nur aktiv gesetztes Element</summary>
    Private m_SelectedElement As Object
#End Region
#Region "Control"
    ''' <summary>
    ''' Backs frameEinstellung. When it is Nothing, zeichneHeaderAndBorder draws every part and
    ''' keeps the padding fields unchanged.
    ''' </summary>
    Private m_FrameEinstellungen As FirmenEinstellungen.UserFrameEinstellung
    Public Property frameEinstellung() As FirmenEinstellungen.UserFrameEinstellung
        Get
            Return m_FrameEinstellungen
        End Get
        Set(ByVal value As FirmenEinstellungen.UserFrameEinstellung)
            m_FrameEinstellungen = value
        End Set
    End Property

    ''' <summary>Standortliste wird in die Subcontrol Standort gesetzt</summary>
    ''' <param name="p_StandortListe">Liste der Standorte</param>
    Public Sub setzeStandortListe(ByVal p_StandortListe As StandortListe)
        ' The location page or its selection child may not exist, for example in memory-optimised
        ' mode, so the list is then dropped without effect.
        If userStandort1 Is Nothing Then Exit Sub
        If userStandort1.UserStandortAuswahl1 Is Nothing Then Exit Sub
        userStandort1.UserStandortAuswahl1.setzeStandortListe(p_StandortListe)
        ' The page reloads only when the main window's container reports it as the page shown, by
        ' comparing AktiveName with this page's Name.
        If g_dlgMain.navUserMainFrameUserContainer.AktiveName = userStandort1.Name Then
            userStandort1.ReloadMe()
        End If
    End Sub

    ''' <summary>Zeichnet Header und Rand.</summary>
    Public Sub zeichneHeaderAndBorder()
        Dim img As Bitmap
        Dim colorBorder As Color
        Dim graphic As Graphics
        Dim linearGrad As System.Drawing.Drawing2D.LinearGradientMode
        Dim p_StartColor As Color
        Dim p_EndColor As Color
        Dim colorPfeil As Color
        Dim colorPfeilBorder As Color
        Dim p_Brush As Object
        Dim cPolygon() As PointF
        Dim rectHeader As Rectangle
        Dim cPfeil() As PointF
        Dim cPfeilPolygon() As PointF
        Dim cPoints() As PointF

        ' A Bitmap cannot have zero width or height, so an unsized frame skips painting entirely.
        If Me.Height = 0 Or Me.Width = 0 Then Exit Sub

        Me.SuspendLayout()
        Me.setMyBaseBackColor(Style.Color.Allgemein.getInhaltBackcolor)
        colorBorder = Style.Color.Allgemein.getInhaltBorderColor
        linearGrad = Style.Align.Nav.getNavHeaderLinearGradientMode
        ' In that design the header gradient takes its colours from the navigation style, right
        ' colour first, so the gradient runs the other way.
        If ModStyleVerwaltung.PVscout20Design() Then
            p_EndColor = Style.Color.Nav.getNavHeaderBackColorLeft
            p_StartColor = Style.Color.Nav.getNavHeaderBackColorRight
        Else
            p_StartColor = Style.Color.Allgemein.getInhaltHeadColorLeft
            p_EndColor = Style.Color.Allgemein.getInhaltHeadColorRight
        End If
        colorPfeilBorder = Style.Color.Allgemein.getMELVATOPfeilBorder
        colorPfeil = Style.Color.Allgemein.getMELVATOPfeilBackColor

        If Not m_FrameEinstellungen Is Nothing Then
            m_paddingLeft = m_FrameEinstellungen.paddingLeft
            m_paddingTop = m_FrameEinstellungen.paddingTop
            m_headerHeight = m_FrameEinstellungen.hoehe
            m_offsetEckeObererRand = m_FrameEinstellungen.offsetEckeObererRand
            m_offsetEckeRechterRand = m_FrameEinstellungen.offsetEckeRechterRand
        End If

        ' The actual drawing goes into a bitmap of the frame's size, which becomes the background
        ' image at the end.
        graphic = Me.CreateGraphics()
        img = New Bitmap(Me.Width, Me.Height)
        graphic = Graphics.FromImage(img)
        graphic.Clear(Me.BackColor)

        'Banner
        If m_FrameEinstellungen Is Nothing OrElse m_FrameEinstellungen.fuelleBanner Then
            ' Five points cut the top-right corner. For width 800, right offset 20, top offset 15
            ' and header height 40, they are (0,0), (780,0), (800,15), (800,40) and (0,40).
            ReDim cPoints(4)
            cPoints(0) = New PointF(0, 0)
            cPoints(1) = New PointF(Me.Width - m_offsetEckeRechterRand, 0)
            cPoints(2) = New PointF(Me.Width, m_offsetEckeObererRand)
            cPoints(3) = New PointF(Me.Width, m_headerHeight)
            cPoints(4) = New PointF(0, m_headerHeight)
            cPolygon = cPoints
            rectHeader = New Rectangle(0, 0, Me.Width, m_headerHeight)
            ' The rectangle is filled with the general back colour first, so the cut corner
            ' outside the polygon shows that colour, not the gradient.
            graphic.FillRectangle(New SolidBrush(Style.Color.Allgemein.getBackcolor), rectHeader)
            p_Brush = New System.Drawing.Drawing2D.LinearGradientBrush(rectHeader, p_StartColor, p_EndColor, linearGrad)
            graphic.FillPolygon(p_Brush, cPolygon)
        End If

        If m_FrameEinstellungen Is Nothing OrElse m_FrameEinstellungen.isZeichneUnteresRechteck Then
            ' The border frames only the content area below the header, from height m_headerHeight
            ' down to the frame's bottom edge.
            graphic.DrawRectangle(New Pen(colorBorder, 1), New Rectangle(0, m_headerHeight, Me.Width - 1, Me.Height - m_headerHeight - 1))
        End If

        If Not m_FrameEinstellungen Is Nothing AndAlso m_FrameEinstellungen.isZeigeLinieUnterBanner Then
            ' Runs only with settings present: with no settings this line is skipped, while the
            ' other parts are drawn.
            graphic.DrawLine(New Pen(m_FrameEinstellungen.linienFarbeUnten, 1), 0, m_headerHeight, Me.Width - m_offsetEckeRechterRand, m_headerHeight)
        End If

        If m_FrameEinstellungen Is Nothing OrElse m_FrameEinstellungen.isZeigeOben Then
            graphic.DrawLine(New Pen(colorBorder, 1), 0, 0, Me.Width - m_offsetEckeRechterRand - 1, 0) 'obere Kante
            graphic.DrawLine(New Pen(colorBorder, 1), 0, 0, 0, Me.Height) 'links vertikal
        End If

        If m_FrameEinstellungen Is Nothing OrElse m_FrameEinstellungen.isZeigeRechtsLinks Then
            ' The short line joins the end of the top edge to the right edge at height
            ' m_offsetEckeRechterRand; the next line continues the right edge down to the header's
            ' bottom.
            graphic.DrawLine(New Pen(colorBorder, 1), Me.Width - m_offsetEckeRechterRand - 1, 0, Me.Width - 1, m_offsetEckeRechterRand)
            graphic.DrawLine(New Pen(colorBorder, 1), Me.Width - 1, m_offsetEckeRechterRand, Me.Width - 1, m_headerHeight) 'rechts vertikal
        End If

        'Pfeil
        If m_FrameEinstellungen Is Nothing OrElse m_FrameEinstellungen.isZeigePfeil Then
            ReDim cPoints(9)
            ' Every arrow point is an offset from the anchor (Width − right offset, header height
            ' − top offset). With the numbers above, the anchor is (780,25), and points 6 and 7
            ' both land on (788,36).
            cPoints(0) = New PointF(Me.Width - m_offsetEckeRechterRand, m_headerHeight - m_offsetEckeObererRand)
            cPoints(1) = New PointF(Me.Width - m_offsetEckeRechterRand - 3, m_headerHeight - m_offsetEckeObererRand + 3)
            cPoints(2) = New PointF(Me.Width - m_offsetEckeRechterRand + 6, m_headerHeight - m_offsetEckeObererRand + 6)
            cPoints(3) = New PointF(Me.Width - m_offsetEckeRechterRand - 3 + 6, m_headerHeight - m_offsetEckeObererRand + 3 + 6)
            cPoints(4) = New PointF(Me.Width - m_offsetEckeRechterRand + 6 + 2, m_headerHeight - m_offsetEckeObererRand + 6 - 2)
            cPoints(5) = New PointF(Me.Width - m_offsetEckeRechterRand - 3 + 6 - 2, m_headerHeight - m_offsetEckeObererRand + 3 + 6 + 2)
            cPoints(6) = New PointF(Me.Width - m_offsetEckeRechterRand + 6 + 2, m_headerHeight - m_offsetEckeObererRand + 6 - 2 + 7)
            cPoints(7) = New PointF(Me.Width - m_offsetEckeRechterRand - 3 + 6 - 2 + 7, m_headerHeight - m_offsetEckeObererRand + 3 + 6 + 2)
            cPoints(8) = New PointF(Me.Width - m_offsetEckeRechterRand + 6 + 2 - 2, m_headerHeight - m_offsetEckeObererRand + 6 - 2 - 2)
            cPoints(9) = New PointF(Me.Width - m_offsetEckeRechterRand - 3 + 6 - 2 - 2, m_headerHeight - m_offsetEckeObererRand + 3 + 6 + 2 - 2)
            cPfeil = cPoints

            ReDim cPoints(10)
            ' The outline visits the ten points in the order 0,1,3,9,5,6,7,4,8,2 and closes at 0.
            ' The fill uses Alternate mode, and the border lines are drawn separately below.
            cPoints(0) = cPfeil(0)
            cPoints(1) = cPfeil(1)
            cPoints(2) = cPfeil(3)
            cPoints(3) = cPfeil(9)
            cPoints(4) = cPfeil(5)
            cPoints(5) = cPfeil(6)
            cPoints(6) = cPfeil(7)
            cPoints(7) = cPfeil(4)
            cPoints(8) = cPfeil(8)
            cPoints(9) = cPfeil(2)
            cPoints(10) = cPfeil(0)
            cPfeilPolygon = cPoints

            graphic.FillPolygon(New SolidBrush(colorPfeil), cPfeilPolygon, System.Drawing.Drawing2D.FillMode.Alternate)
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(0), cPfeil(1))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(0), cPfeil(2))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(1), cPfeil(3))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(4), cPfeil(6))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(5), cPfeil(7))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(4), cPfeil(8))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(5), cPfeil(9))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(8), cPfeil(2))
            graphic.DrawLine(New Pen(colorPfeilBorder, 1), cPfeil(9), cPfeil(3))
        End If

        ' The finished bitmap replaces the background image each time this method runs, for
        ' example on every resize.
        Me.BackgroundImage = img
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>Neues Control der Liste hinzufügen.</summary>
    ''' <param name="key">Schlüssel des Controls</param>
    ''' <param name="item">Control</param>
    Public Sub add(ByVal key As String, ByVal item As UserControl)
        ' The table is created on first use, so add works before any other setup.
        If Me.Elements Is Nothing Then
            Me.Elements = New Hashtable
        End If
        ' In memory-optimised mode each registration empties the table first, so it holds only the
        ' latest page.
        If m_speicherOptimiert = True Then
            Me.Elements.Clear()
        End If
        ' The first page registered without a key keeps the empty key (the step "Standort" names
        ' it so); later ones are kept under their type name (Hashtable.Add threw on the second
        ' empty key and ended initUserControls before the later pages were created).
        Me.Elements.Add(If(key = String.Empty AndAlso Me.Elements.ContainsKey(key), item.GetType().FullName, key), item)
    End Sub

    ''' <summary>
    ''' Zeigt das Inhaltscontrol p_name (Schlüssel in Elements, Name, Typname oder Typname ohne "User", wie der Navigationsschritt "Kundendaten" für UserKundendaten) und blendet die
    ''' übrigen aus; ohne passendes Control bleibt alles, wie es ist.
    ''' </summary>
    Public Sub setAktive(ByVal p_name As String, Optional ByVal p_key As String = "")
        Dim aktiv As UserControl = Nothing
        ' Before any page is registered there is nothing to show, and the call does nothing.
        If Me.Elements Is Nothing Then Exit Sub
        ' The page registered under the step's key comes first: several pages carry the empty
        ' name, and the table's order is no order.
        If p_name IsNot Nothing Then aktiv = TryCast(Me.Elements(p_name), UserControl)
        If aktiv Is Nothing Then
            For Each eintrag As DictionaryEntry In Me.Elements
                Dim ctrl As UserControl = TryCast(eintrag.Value, UserControl)
                ' The fallback takes the first entry that matches on key, Name, short or full type
                ' name, or "User" plus the name. Which entry comes first among equal matches
                ' follows the table's own order.
                If ctrl IsNot Nothing AndAlso (CStr(eintrag.Key) = p_name OrElse ctrl.Name = p_name OrElse ctrl.GetType().Name = p_name OrElse ctrl.GetType().FullName = p_name OrElse ctrl.GetType().Name = "User" & p_name) Then
                    aktiv = ctrl
                    Exit For
                End If
            Next
        End If
        If aktiv Is Nothing Then Exit Sub
        ' The main window answers SelectedIDChanged by showing the step again (gotoPage,
        ' G_dlgMain_NeueAuswahl); a step already shown raises nothing more, or that never ends.
        If aktiv Is Me.SelectedElement Then Exit Sub
        ' The page left hands its data on, the page shown loads its data (whether the page may be
        ' left, allowToNavigate, the navigation asks before: FrmMain.isCurrentControlAllowToNavigate).
        ' A page that fails at it is logged and the step is still shown, as the main window's
        ' navigation (gotoID) goes on after errors.
        Dim bisher As IControlUserMainFrame = TryCast(Me.SelectedElement, IControlUserMainFrame)
        Try
            If bisher IsNot Nothing Then bisher.setDeaktiv()
        Catch ex As Exception
            Galnelio.Log.Log.Add(ex.ToString())
        End Try
        For Each eintrag As DictionaryEntry In Me.Elements
            ' Every other registered page is hidden, including pages not of type
            ' IControlUserMainFrame, so only the chosen one stays visible.
            If eintrag.Value IsNot aktiv Then CType(eintrag.Value, Control).Visible = False
        Next
        aktiv.Visible = True
        aktiv.BringToFront()
        ' AktiveName takes the page's Name, which setzeStandardWerte may have set to "", not the
        ' key it was found under.
        Me.AktiveName = aktiv.Name
        Me.SelectedElement = aktiv
        Try
            If TypeOf aktiv Is IControlUserMainFrame Then CType(aktiv, IControlUserMainFrame).setAktiv()
        Catch ex As Exception
            Galnelio.Log.Log.Add(ex.ToString())
        End Try
        ' The event carries the name asked for and the optional key, not the table key the page
        ' was found under.
        RaiseEvent SelectedIDChanged(p_name, p_key, TryCast(aktiv, IControlUserMainFrame))
    End Sub

    ''' <summary>Setzt einige Standardwerte.</summary>
    ''' <param name="p_Ctrl">Control, das positioniert werden soll.</param>
    ''' <param name="p_name">Text (string) für Menü über dem Control.</param>
    Private Sub setzeStandardDynMenu(ByVal p_Ctrl As UserControl, ByVal p_name As String)
        ' The control is added and activated before being docked to the top at the frame's width.
        ' The TryCast expects a control of type IControlUserMainFrame.
        Me.Controls.Add(p_Ctrl)
        TryCast(p_Ctrl, IControlUserMainFrame).setAktiv()
        p_Ctrl.Dock = DockStyle.Top
        p_Ctrl.Cursor = Cursors.Default
        p_Ctrl.Padding = New Padding(0, 0, 0, 0)
        p_Ctrl.AutoScroll = False
        p_Ctrl.Name = p_name
        p_Ctrl.Location = New Point(0, 0)
        ' Only the width follows the frame; the control keeps its own height.
        p_Ctrl.Size = New Size(Me.Width, p_Ctrl.Height)
    End Sub

    ''' <summary>Setzt einige Standardwerte.</summary>
    ''' <param name="p_Ctrl">Control, das positioniert werden soll.</param>
    ''' <param name="p_name">Text (string) für Menü über dem Control.</param>
    Public Sub setzeStandardWerte(ByVal p_Ctrl As UserControl, ByVal p_name As String)
        Dim picBox As PictureBox

        ' Anchoring on all four sides makes every page grow and shrink with the frame after this
        ' first placement.
        p_Ctrl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        p_Ctrl.setMyBaseBackColor(Style.Color.Allgemein.getContentBackColor)

        ' The pages listed here are compared by reference with their fields, which
        ' initUserControls assigns before calling this method. All other pages get the branding
        ' picture box.
        If Not (p_Ctrl Is UserPVSpeicherErgebnis1 OrElse
                p_Ctrl Is UserPVSpeicherAlternativen1 OrElse
                p_Ctrl Is UserPVSpeicherPraesentation1 OrElse
                p_Ctrl Is userStueckliste1 OrElse
                p_Ctrl Is userManuelleBearbeitung1 OrElse
                p_Ctrl Is userPreiskalkulation1 OrElse
                p_Ctrl Is userDachAuswahl1 OrElse
                p_Ctrl Is userGeneratorDaten1 OrElse
                p_Ctrl Is userDachZeichnung1 OrElse
                p_Ctrl Is UserFilterWechselrichter1 OrElse
                p_Ctrl Is userSchnellauslegung1 OrElse
                p_Ctrl Is userAbfrageParameter1 OrElse
                p_Ctrl Is UserACAnschlussplan1 OrElse
                p_Ctrl Is UserStrangverschaltung1 OrElse
                p_Ctrl Is UserManuelleNachverschaltung1) Then
            picBox = New PictureBox
            picBox.Size = New Size(227, 250)
            picBox.Image = My.Resources.LANDANEXBranding
            ' The picture sits 5 pixels inside the page's bottom-right corner. On a page of 780 by
            ' 550 it lands at (548, 295), and its anchor keeps it there on resize.
            picBox.Location = New Point(p_Ctrl.Width - 5 - picBox.Width, p_Ctrl.Height - 5 - picBox.Height)
            picBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            p_Ctrl.Controls.Add(picBox)
        End If

        If TypeOf p_Ctrl Is GUI.PVGenerator.UserDachZeichnung OrElse TypeOf p_Ctrl Is GUI.Auslegung.UserStrangverschaltung Then
            ' The roof drawing and string wiring pages start 34 pixels lower and are 34 pixels
            ' shorter. With padding 10/5, header 40 and a frame of 800 by 600, they sit at (10,79)
            ' with size 780 by 516, other pages at (10,45) with size 780 by 550.
            p_Ctrl.Location = New Point(m_paddingLeft, m_paddingTop + m_headerHeight + 34)
            p_Ctrl.Size = New Size(Me.Size.Width - (2 * m_paddingLeft), Me.Size.Height - (2 * m_paddingTop) - m_headerHeight - 34)
            p_Ctrl.AutoScrollMargin = New Size(0, 70)
        Else
            p_Ctrl.Location = New Point(m_paddingLeft, m_paddingTop + m_headerHeight)
            p_Ctrl.Size = New Size(Me.Size.Width - (2 * m_paddingLeft), Me.Size.Height - (2 * m_paddingTop) - m_headerHeight)
            p_Ctrl.AutoScrollMargin = New Size(0, 20)
        End If

        ' Scrolling is switched on for every page; the margin set just above can still be raised
        ' by the caller afterwards, as initUserControls does.
        p_Ctrl.AutoScroll = True
        p_Ctrl.Name = p_name
        ' Pages start hidden; setAktive makes exactly one visible.
        p_Ctrl.Visible = False
    End Sub

    Public Sub setLanguage() Implements Galnelio.Language.IControlMultiLanguage.setLanguage, Galnelio.Sprache.IControlMultiLanguage.setLanguage
        ' The header title follows the key of the selected element, so it changes whenever the
        ' selection or the language changes; before the first selection there is no title.
        If m_SelectedElement Is Nothing Then Return
        ' The selected element is taken as a UserControl and its TextKey becomes the header title
        ' through Titel.
        Me.Titel = TryCast(m_SelectedElement, UserControl).TextKey
    End Sub
#End Region

    Public Property Titel() As String
        Get
            Return labTitel.TextKey
        End Get
        Set(ByVal value As String)
            ' The label's key is set first; the upper-casing below changes only the displayed
            ' text, not the key.
            labTitel.TextKey = value
            If labTitel Is Nothing Then
                If Not String.IsNullOrEmpty(value) Then
                    initHeaderLabel()
                End If
            End If
            If Not m_FrameEinstellungen Is Nothing Then
                If m_FrameEinstellungen.TitelToUpper Then
                    ' With TitelToUpper the translated text shown is upper-cased, so
                    ' "Projektdaten" is displayed as "PROJEKTDATEN".
                    labTitel.Text = labTitel.Text.ToUpper
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set by setAktive from the shown page's Name; setzeStandortListe reads it through the main
    ''' window's container.
    ''' </summary>
    Public Property AktiveName() As String
        Get
            Return Me.m_aktiveName
        End Get
        Set(ByVal value As String)
            Me.m_aktiveName = value
        End Set
    End Property

    ''' <summary>Liste der Inhaltscontrols</summary>
    Public Property Elements() As System.Collections.Hashtable
        Get
            Return Me.m_elements
        End Get
        Set(ByVal value As System.Collections.Hashtable)
            Me.m_elements = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the page setAktive showed last. setAktive compares it by reference to skip re-showing
    ''' the same page and calls setDeaktiv on it before switching.
    ''' </summary>
    Public Property SelectedElement() As Object
        Get
            Return Me.m_SelectedElement
        End Get
        Set(ByVal value As Object)
            Me.m_SelectedElement = value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns the header title; assigned values are dropped, since the title follows the
    ''' selected page through setLanguage.
    ''' </summary>
    Public Property TextKey() As String Implements Galnelio.Sprache.IControlMultiLanguage.TextKey, Galnelio.Language.IControlMultiLanguage.TextKey
        Get
            Return Me.Titel
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    ''' <summary>Werte, die der Designer des Hauptfensters setzt; das Control hält sie nur.</summary>
    Public Property AddControlName As String
    Public Property DynamicLoading As Boolean
    Public Property ErrorMask As Galnelio.Interface.Forms.MaskType
    Public Property SelectedTab As Object
    Public Property StartForm As Object
    Public Property Tabmenu As Object

End Class
End Namespace
