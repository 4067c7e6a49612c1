Imports Galnelio.Controls.Navigation

''' <summary>
''' Was die Teile des Hauptfensters aufrufen und nirgends deklariert ist, aus ihren Aufrufern
''' geschrieben: Steuerelemente und Werte der Bereiche, die diese Fassung des Hauptfensters anders
''' anordnet (sie zeigen auf die Bereiche, die InitializeHauptfenster anlegt), Schalter des
''' Lizenzstands, Meldungen ins Fehlerprotokoll und die Dienste der Menüs.
''' </summary>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Sprache"

    ''' <summary>Die Übersetzung des Fensters (FrmMain.12 setzeSprache).</summary>
    Private NotInheritable Class clsLanguageHelper
        ''' <summary>Liest die Texte der eingestellten Sprache.</summary>
        Public Shared Sub translate()
            Galnelio.Sprache.Sprache.readLanguageFile(Galnelio.Sprache.Sprache.CurrentCultureInfo)
        End Sub
        ''' <summary>Setzt die Texte aller mehrsprachigen Controls des Fensters neu.</summary>
        Public Shared Sub translateForm(ByVal p_Form As System.Windows.Forms.Form)
            If p_Form Is Nothing Then Return
            modSprache.SchaltflaechenAktualisieren(p_Form.Controls)
            If p_Form.MainMenuStrip IsNot Nothing Then Galnelio.Sprache.ControlMultiLanguageLib.setLanguageMenuStrip(p_Form.MainMenuStrip)
        End Sub
    End Class

    ''' <summary>Die Sprache der Oberfläche (der Name der eingestellten Kultur).</summary>
    Private NotInheritable Class REN
        Public Shared ReadOnly Property Language As String
            Get
                Return Galnelio.Sprache.Sprache.CurrentCultureInfo.Name
            End Get
        End Property
    End Class

    ''' <summary>Die Sprachschlüssel der Lizenzsprachen; jeder hält seinen eigenen Namen.</summary>
    Private NotInheritable Class clsSprache
        Public NotInheritable Class RB_ALL_Namen
            Public Const LIZENZ_ENGLISCH As String = "LIZENZ_ENGLISCH"
        End Class
    End Class

    ''' <summary>Die Freischaltungen des Lizenzstands: ohne Lizenz ist nichts frei.</summary>
    Private NotInheritable Class clsLizenz
        Public Shared Function hatNationaleHNN() As Boolean
            Return Galnelio.Lizenz.LizenzInfo.istVollversion()
        End Function
    End Class

    ''' <summary>Die Texte, die die Kartenanzeige um den Lieferanten setzt.</summary>
    Private NotInheritable Class RB_Sprache
        Public Enum Moegliche
            VOR_NR
            NACH_NR
        End Enum
        Public Shared Function [get](ByVal p_Text As Moegliche) As String
            Return Galnelio.Sprache.Sprache.getText(p_Text.ToString())
        End Function
    End Class

    ''' <summary>Texte nach Schlüssel (FrmMain.18).</summary>
    Private Shared Function Txt(ByVal p_TextKey As String, ByVal ParamArray p_Werte() As Object) As String
        Dim l_Text As String = Galnelio.Sprache.Sprache.getText(p_TextKey)
        ' Ein % im Text steht für den nächsten Wert.
        For Each l_Wert As Object In p_Werte
            Dim l_Pos As Integer = l_Text.IndexOf("%"c)
            If l_Pos < 0 Then Exit For
            l_Text = l_Text.Substring(0, l_Pos) & CStr(l_Wert) & l_Text.Substring(l_Pos + 1)
        Next
        Return l_Text
    End Function

    ''' <summary>Texte nach Nummer (FrmMain.18).</summary>
    Private Shared Function Txt(ByVal p_TextNr As Integer) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextNr)
    End Function

    ''' <summary>Der Sprachschlüssel eines Navigationseintrags: der Schlüssel des Eintrags selbst.</summary>
    Private Function getSprachschluessel(ByVal p_ItemKey As String) As String
        Return p_ItemKey
    End Function

    ''' <summary>Der Text einer Meldung zu ihrem Schlüssel.</summary>
    Private Function getMSG(ByVal p_TextKey As String) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>Übersetzt alle mehrsprachigen Controls eines Fensters (FrmMain.26).</summary>
    Private NotInheritable Class Translator
        Public Shared Sub translateAll(ByVal p_Form As System.Windows.Forms.Form)
            clsLanguageHelper.translateForm(p_Form)
        End Sub
    End Class

    ''' <summary>Die Sprachkennung (z. B. DE) einer Kultur.</summary>
    Private NotInheritable Class LBezeichnung
        Public Shared Function getLanguageKey(ByVal p_Kultur As String) As String
            Return New System.Globalization.CultureInfo(p_Kultur).TwoLetterISOLanguageName.ToUpperInvariant()
        End Function
    End Class

    ''' <summary>Die eingestellte Kultur der Oberfläche.</summary>
    Private ReadOnly Property actualLanguageKey As String
        Get
            Return Galnelio.Sprache.Sprache.CurrentCultureInfo.Name
        End Get
    End Property

    ''' <summary>Kürzt einen Text auf höchstens 30 Zeichen; mit p_Punkte endet ein gekürzter Text auf "...".</summary>
    Private Function kuerzeText(ByVal p_Text As String, ByVal p_Punkte As Boolean) As String
        Const c_MaxLaenge As Integer = 30
        If p_Text Is Nothing OrElse p_Text.Length <= c_MaxLaenge Then Return p_Text
        If p_Punkte Then Return p_Text.Substring(0, c_MaxLaenge - 3) & "..."
        Return p_Text.Substring(0, c_MaxLaenge)
    End Function

#End Region

#Region "Fehlerprotokoll"

    ''' <summary>Fehler kommen ins Fehlerprotokoll (Galnelio.Log.Log).</summary>
    Private NotInheritable Class ExceptionHandling
        Public Shared Sub handleException(ByVal p_Text As String)
            Galnelio.Log.Log.Add(p_Text)
        End Sub
    End Class

    Private NotInheritable Class Protokoll
        Public Shared Sub Fehler(ByVal p_Text As String)
            Galnelio.Log.Log.Add("Fehler: " & p_Text)
        End Sub
    End Class

    ''' <summary>Eine Fehlermeldung: es wird keine Mail verschickt, sie kommt ins Fehlerprotokoll.</summary>
    Private Sub send_Errormail(ByVal p_Text As String)
        Galnelio.Log.Log.Add(p_Text)
    End Sub

    ''' <summary>Hält fest, dass eine Bedingung an einem Control nicht erfüllt war (Fehlerprotokoll).</summary>
    Private Sub NlogCount(ByVal p_Control As Control, ByVal p_Text As String)
        Galnelio.Log.Log.Add(If(p_Control Is Nothing, String.Empty, p_Control.Name & ": ") & p_Text)
    End Sub

#End Region

#Region "Einstellungen und Lizenz"

    ''' <summary>Schalter besonderer Programmfassungen (Produktion eines Mandanten, Entwicklermodus): aus.</summary>
    Private NotInheritable Class GeneralSetting_1
        Public Shared Property FBO_Prod As Boolean
        Public Shared Property Entwicklermodus As Boolean
    End Class

    ''' <summary>Die Projektdaten der Anwendung: Entwickler- und Sperrmodus, aus, bis sie gesetzt werden.</summary>
    Private NotInheritable Class MyApplication
        Public NotInheritable Class ProjektdatenModus
            Public Property IstDeveloperModus As Boolean
            Public Property IstLockMode As Boolean
        End Class
        Private Shared ReadOnly s_Projektdaten As New ProjektdatenModus
        Public Shared ReadOnly Property Projektdaten As ProjektdatenModus
            Get
                Return s_Projektdaten
            End Get
        End Property
    End Class

    ''' <summary>Ob ein Vorgabepasswort für die ERP-Anmeldung geladen ist: es wird keins mitgeliefert.</summary>
    Private Function defaultPasswortGeladen() As Boolean
        Return False
    End Function

    ''' <summary>Der Lizenzvermerk der Titelleiste: ohne Lizenz der Hinweis auf die reduzierte Fassung.</summary>
    Private Function getLizenzInfo() As String
        If Galnelio.Lizenz.LizenzInfo.istVollversion() Then Return String.Empty
        Return " - " & Galnelio.Sprache.Sprache.getText("ReduzierteVersion")
    End Function

    ''' <summary>Die Erzeugungslastgänge folgen dem Lizenzstand.</summary>
    Private Function isErzeugungslastgangFreigeschaltet() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Ob das Fenster in der kompakten Ansicht steht: diese Fassung kennt nur die volle.</summary>
    Private Function istKompaktansicht() As Boolean
        Return False
    End Function

    ''' <summary>Die Adresse, von der Hilfsprogramme geladen werden (die Serveradresse des Programms).</summary>
    Private Function getDownloadURL() As String
        Dim l_Adresse As String = System.Configuration.ConfigurationManager.AppSettings("ServerAdresse")
        If String.IsNullOrEmpty(l_Adresse) Then l_Adresse = "http://127.0.0.1:8765/"
        Return l_Adresse
    End Function

    ''' <summary>Die Mailadresse der Firma aus den Anwenderdaten.</summary>
    Private Function getFirmenEmail() As String
        Return Galnelio.Sprache.Sprache.getText("FirmenEmail")
    End Function

    ''' <summary>Der Betreff einer Mail an die Firma.</summary>
    Private Function getEmailBetreff() As String
        Return Galnelio.Sprache.Sprache.getText("EmailBetreff")
    End Function

#End Region

#Region "Bereiche des Fensters"

    ''' <summary>Die Unternavigation (der Baum der Basisdaten).</summary>
    Friend ReadOnly Property trv_Basisdaten As UserSubNav
        Get
            Return Me.navUserSubNavContainer
        End Get
    End Property

    Friend ReadOnly Property USNaProjekt As UserSubNav
        Get
            Return Me.navUserSubNavContainer
        End Get
    End Property

    ''' <summary>Die Registerkarten der Hauptnavigation.</summary>
    Friend ReadOnly Property Registerkarte As RegisterkartenScrollable
        Get
            Return Me.navRegisterkarten
        End Get
    End Property

    ''' <summary>Der Inhaltsbereich (Rahmen der Masken).</summary>
    Friend ReadOnly Property userFrame1 As UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    Friend ReadOnly Property m_userFrame As UserMainFrame
        Get
            Return Me.navUserMainFrameUserContainer
        End Get
    End Property

    ''' <summary>Das Menü der Dachzeichnung im Inhaltsbereich.</summary>
    Friend ReadOnly Property menuUserMainFrame As GUI.PVGenerator.UserMenuDachzeichnung
        Get
            Return Me.navUserMainFrameUserContainer.menuUserDachzeichnung
        End Get
    End Property

    ''' <summary>Die Orientierung (das Dach), die die Dachauswahl gerade zeigt: die Nummer des gewählten Dachs (-1: keins).</summary>
    Friend ReadOnly Property aktOrientierung As Integer
        Get
            If ModPVscout.getAktuellesDach() Is Nothing Then Return -1
            Return ModPVscout.getAktuellesDach().ID
        End Get
    End Property

    ''' <summary>Der Projektbaum der Projektverwaltung.</summary>
    Friend Class ProjektBaum
        Inherits System.Windows.Forms.TreeView
        ''' <summary>Leert den Baum.</summary>
        Public Sub reset()
            Me.Nodes.Clear()
        End Sub
        ''' <summary>Legt den Knoten des geöffneten Projekts an.</summary>
        Public Sub init()
            If ModPVscout.aktuellesProjekt IsNot Nothing AndAlso ModPVscout.aktuellesProjekt.Projektdaten IsNot Nothing Then
                Me.Nodes.Add(ModPVscout.aktuellesProjekt.Projektdaten.Projektname)
            End If
        End Sub
    End Class
    Friend WithEvents userProjektBaum1 As New ProjektBaum

    ''' <summary>Die Kartenanzeige des Standorts; sie hält die Region, die sie zeigen soll.</summary>
    Friend Class Kartenanzeige
        Inherits Galnelio.Controls.Panel
        Public Property Region_ As String = String.Empty
        Public Sub updateRegion(ByVal p_Region As String)
            Me.Region_ = p_Region
        End Sub
    End Class
    Friend WithEvents standortupdateGoogleMap As New Kartenanzeige

    ''' <summary>Die Standortmaske, deren Ereignisse das Hauptfenster weiterreicht.</summary>
    Friend userStandort1 As Global.UserStandort

    ''' <summary>
    ''' Stellt die Karte auf den Lieferanten des Standorts: die Lieferanten tragen in diesem Code keine
    ''' Koordinaten, die Karte bleibt bei der Region, die StandortSetzeLandUndOrt gesetzt hat.
    ''' </summary>
    Private Sub cbListeLieferant_GoogleMapStellerLatLnLng(ByVal p_Standort As Global.UserStandort)
    End Sub

    ''' <summary>Die Statusmonitore der Statusleiste (Modul, Wechselrichter, Leistung) mit Hinweis und Infoknopf.</summary>
    Friend Class Statusmonitore
        Inherits Galnelio.Controls.Panel
        Public Class Statusmonitor
            Public Property Aktiv As Boolean
        End Class
        Public ReadOnly StatusmonitorModul As New Statusmonitor
        Public ReadOnly StatusmonitorWechselrichter As New Statusmonitor
        Public ReadOnly StatusmonitorLeistung As New Statusmonitor
        Public WithEvents BtnInfo As New System.Windows.Forms.Button
        Public WithEvents StatusLabelHinweis As New System.Windows.Forms.Label
        Public Sub New()
            Me.Controls.Add(Me.StatusLabelHinweis)
            Me.Controls.Add(Me.BtnInfo)
        End Sub
    End Class
    Friend WithEvents UsrStatusmonitore As New Statusmonitore

    ''' <summary>Die Ablage der Schritte des Assistenten (Navigation und Verlauf).</summary>
    Friend Class Assistentenleiste
        Public Property CurrentControl As Control = New Control()
        Public ReadOnly History As New List(Of String)
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        ''' <summary>Zeigt die Maske p_Name (p_Key ist der Schlüssel ihres Schritts).</summary>
        Public Sub GoToNavigateControl(ByVal p_Name As String, ByVal p_Key As String, ByVal p_VonHistory As Boolean)
            Me.CurrentControl.Name = p_Name
            m_Fenster.ShowUserCtrl(p_Name, p_VonHistory)
        End Sub
    End Class
    Private m_ToolStrip_Main As Assistentenleiste
    Friend ReadOnly Property ToolStrip_Main As Assistentenleiste
        Get
            If m_ToolStrip_Main Is Nothing Then m_ToolStrip_Main = New Assistentenleiste(Me)
            Return m_ToolStrip_Main
        End Get
    End Property

    ''' <summary>Die Werte der laufenden Sitzung: Dokumentation und PV-Anlage, leer bis sie gesetzt werden.</summary>
    Friend Class Sitzungsdaten
        Public Property DokuData As Object
        Public Property PVPlant As Object
    End Class
    Friend ReadOnly Property CurrentSessionData As New Sitzungsdaten

    ''' <summary>Die Bereiche der Dachbelegung (Motor), in denen Modulauswahl und Modulfeld arbeiten.</summary>
    Public Enum MotorDomains
        Standard
    End Enum

    ''' <summary>Die Unternavigation mit dem Bereich, in dem die Dachbelegung gerade arbeitet.</summary>
    Friend Class Unternavigation
        Public Property DomainModus As MotorDomains = MotorDomains.Standard
    End Class
    Friend ReadOnly Property ucSubNav As New Unternavigation

    ''' <summary>Die Themenbilder des Fensters: es werden keine mitgeliefert.</summary>
    Private NotInheritable Class Res
        Public Shared Function getThemeBackground() As System.Drawing.Image
            Return Nothing
        End Function
        Public Shared Function getThemeBanner() As System.Drawing.Image
            Return Nothing
        End Function
    End Class

    ''' <summary>Die Beschriftung des Anwenders in der Statusleiste (Rolle/Projekt).</summary>
    Private NotInheritable Class Role
        Public Shared Property Beschriftung As String = String.Empty
        Public Shared Sub MyLabel(ByVal p_Text As String)
            Beschriftung = p_Text
        End Sub
    End Class

    ''' <summary>Die globalen Werte der Dachauswahl: die geöffneten Dachzeichnungen (nach ihrer Nummer, wie das Dachmenü sie einträgt) und der Editor, der eine zeigt.</summary>
    Private NotInheritable Class UserPropertiesGlobal
        Public NotInheritable Class Editor
            Public Property Text As String = String.Empty
            Public ReadOnly tacMonteurHintergrund As New Hintergrund()
        End Class
        ''' <summary>Der Hintergrund des Editors; Tag: die Nummer des Dachs, das er zeigt (das gewählte).</summary>
        Public NotInheritable Class Hintergrund
            Public ReadOnly Property Tag As Object
                Get
                    If ModPVscout.getAktuellesDach() Is Nothing Then Return -1
                    Return ModPVscout.getAktuellesDach().ID
                End Get
            End Property
        End Class
        Public Shared Property GlobusMainFrameMitEditor As New Editor()
        Public Shared Function GeoeffneteDachzeichnung(ByVal p_Index As Integer) As Object
            If ModPVscout.g_projekt Is Nothing Then Return Nothing
            Return ModPVscout.g_projekt.Daecherliste.getDachzeichnung(p_Index)
        End Function
    End Class

#End Region

#Region "Aufbau des Fensters"

    ' Die Einrichtungsschritte von prepareGrafics (FrmMain.13): das Fenster dieser Fassung legt
    ' InitializeHauptfenster an; Registerkarten, Baum und Bilder haben hier keinen eigenen Schritt.
    Private Sub initTabs()
    End Sub
    Private Sub InitMenu()
        Me.aktualisiereMenue()
    End Sub
    Private Sub initTreeView()
        Me.userProjektBaum1.reset()
    End Sub
    Private Sub prepareEDVgrafics()
    End Sub
    Private Sub initIcons()
    End Sub
    Private Sub initToolTips()
    End Sub

    ''' <summary>Wendet die Stile des Fensters an: es zeichnet neu.</summary>
    Private Sub setStyles()
        Me.Invalidate()
    End Sub

    ''' <summary>Ordnet die Grafikbereiche nach einer Größenänderung neu an.</summary>
    Private Sub PnlGrafiken_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.PnlGrafiken.PerformLayout()
    End Sub
    Private Sub PnlModulFahne_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.PnlModulFahne.PerformLayout()
    End Sub

    ''' <summary>Die Dachzeichnung füllt den Grafikbereich.</summary>
    Private Sub setzeGrafikgroessen()
        Me.PnlDachzeichnung.Size = Me.PnlGrafiken.ClientSize
    End Sub

    ''' <summary>Die Statusmonitore stehen unter der Modulfahne.</summary>
    Private Sub setStatuspanels()
        Me.UsrStatusmonitore.Width = Me.PnlModulFahne.Width
    End Sub
    Private Sub showStatuspanels_Modulfahne()
        Me.UsrStatusmonitore.Width = Me.PnlModulFahne.Width
        Me.UsrStatusmonitore.Visible = True
    End Sub

    ''' <summary>Skaliert das Fenster mit seinen Steuerelementen (FrmMain.11, mit der Skalierung der Anzeige).</summary>
    Private Sub Skalieren(ByVal p_FaktorX As Single, ByVal p_FaktorY As Single)
        Me.Scale(New SizeF(p_FaktorX, p_FaktorY))
    End Sub

#End Region

#Region "Navigation und Projekt"

    ''' <summary>Die Eingaben der aktiven Maske erlauben den nächsten Schritt.</summary>
    Private Function validateInput(ByVal p_FertigDialog As Object) As Boolean
        Dim l_Maske = TryCast(Me.navUserMainFrameUserContainer.SelectedElement, Galnelio.Navigation.IControlUserMainFrame)
        If l_Maske Is Nothing Then Return True
        Return l_Maske.allowToNavigate()
    End Function

    ''' <summary>Ob die Filter der aktiven Maske einen Wechsel erlauben.</summary>
    Private Function FILTERchecks(ByVal p_Meldung As Boolean) As Boolean
        Return Me.validateInput(Nothing)
    End Function

    ''' <summary>Zeigt den Bereich p_Name der Unternavigation.</summary>
    Private Sub ZeigeBereichVonRegisterkarteAus(ByVal p_SubNav As UserSubNav, ByVal p_Name As String, ByVal p_VonHistory As Boolean)
        p_SubNav.SetHauptbereichActive(p_Name, p_VonHistory)
    End Sub
    Private Sub ZeigeBereichVonSubNavAus(ByVal p_SubNav As UserSubNav, ByVal p_Name As String)
        p_SubNav.SetUnterbereichActive(p_Name)
    End Sub
    Private Sub UserMainFrameContainerNameAktivate(ByVal p_SubNav As UserSubNav, ByVal p_Name As String, ByVal p_VonHistory As Boolean)
        p_SubNav.Aktivate(p_Name, p_VonHistory)
    End Sub

    ''' <summary>Zeigt die Seite mit der Kennung p_ID.</summary>
    Private Sub gotoPage(ByVal p_ID As String)
        Me.zeigeSeite(p_ID, False)
    End Sub

    ''' <summary>Übernimmt die Eingaben der aktiven Maske, bevor die Seite wechselt.</summary>
    Private Function doResetControlBuffer(ByVal p_Verwerfen As Boolean) As Boolean
        If Not p_Verwerfen Then Me.navUserMainFrameUserContainer.uebernehmeEingaben()
        Return True
    End Function

    ''' <summary>Der Titel eines Projekts: sein Dateiname.</summary>
    Private Function getProjektTitel(ByVal p_Pfad As String) As String
        Return System.IO.Path.GetFileName(p_Pfad)
    End Function

    ' Die ERP-Datei und die Projektdatei, die eine ERP-Anmeldung übergibt.
    Private m_ERPDatei As String = String.Empty
    Private m_ERPProjektdatei As String = String.Empty
    Private Sub setProjektDatenAndFreeService(ByVal p_Datei As String)
        m_ERPDatei = p_Datei
    End Sub
    Private Sub setProjektFileAndFreeService(ByVal p_Datei As String)
        m_ERPProjektdatei = p_Datei
    End Sub

    ''' <summary>Stößt die Berechnung des Projekts an (die Auslegung des Programms).</summary>
    Private Sub MainFrameBerechnungAnstossenMitAnalyse(ByVal p_Projekt As Projekt, ByVal p_Auslegung As Boolean, ByVal p_Analyse As Boolean, ByVal p_Stille As Boolean, ByVal p_Drucken As Boolean)
        RaiseEvent SelectedIDChanged(Me, Me.navUserMainFrameUserContainer.AktiveName)
    End Sub

    ''' <summary>Legt das Exportverzeichnis des Projekts an (Unterordner p_Nummer).</summary>
    Private Sub ProjektverzeichnisFuerQuavitecErstellen(ByVal p_Nummer As Integer)
        System.IO.Directory.CreateDirectory(System.IO.Path.Combine(getPfadExport(), p_Nummer.ToString(System.Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>Ob beim Beenden noch etwas zu speichern ist: das geöffnete Projekt ist geändert.</summary>
    Private Function saveFromExit() As Boolean
        Return ModPVscout.aktuellesProjekt IsNot Nothing AndAlso ModPVscout.aktuellesProjekt.Geaendert
    End Function
    ''' <summary>Ob die Stückliste noch leer ist: diese Fassung fragt nicht danach.</summary>
    Private ReadOnly Property leereListe As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>Ob noch Prüfläufe ausstehen: diese Fassung fragt nicht danach.</summary>
    Private ReadOnly Property durchfuehrePrueflaeufe As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>Fragt, ob das Programm beendet werden soll; True bricht das Beenden ab.</summary>
    Private Function BeendeProgramm() As Boolean
        Return MessageBox.Show(Me, Galnelio.Sprache.Sprache.getText("ProgrammBeenden"), Me.Text, MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.No
    End Function

    ''' <summary>Liest die Datenbanken neu ein.</summary>
    Private Sub DatenbankenNeuLaden()
        db.initializeDbFromXML()
    End Sub

    ' Die Tastenkürzel (FrmMain.35) auf die Routinen der Menüs.
    Private Sub Menu_OpenProject()
        Me.miDateiProjektOeffnenPVscout_click(Me, EventArgs.Empty)
    End Sub
    Private Sub Menu_PrintPreview(ByVal p_Drucken As Boolean)
        If p_Drucken Then Me.mIDateiProjektDrucken_Click(Me, EventArgs.Empty) Else Me.mIDateiDruckenVorschau_Click(Me, EventArgs.Empty)
    End Sub
    ''' <summary>Schließt das geöffnete Projekt: das neue Projekt, das danach angelegt wird, tritt an seine Stelle.</summary>
    Private Sub CloseProject()
    End Sub
    Private Sub Menu_NewProject()
        Me.mIDateiProjektNeu_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Die Zustände der Anwendung, die das Anlegen eines Projekts meldet.</summary>
    Private Enum ApplicationState
        preparingNewCreateNewProject
    End Enum
    Private NotInheritable Class ModApplication
        Public Shared Property Zustand As ApplicationState
        Public Shared Sub dispatchApplicationStates(ByVal p_Zustand As ApplicationState)
            Zustand = p_Zustand
        End Sub
    End Class

    ''' <summary>Das geöffnete Projekt mit dem Zugang zum Speichern.</summary>
    Private NotInheritable Class ProjektZugang
        Public NotInheritable Class Speicherzugang
            Private ReadOnly m_Fenster As FrmMain
            Public Sub New(ByVal p_Fenster As FrmMain)
                m_Fenster = p_Fenster
            End Sub
            Public ReadOnly Property needsSave As Boolean
                Get
                    Return ModPVscout.aktuellesProjekt IsNot Nothing AndAlso ModPVscout.aktuellesProjekt.Geaendert
                End Get
            End Property
            Public Sub doSave(ByVal p_Nachfragen As Boolean)
                ModPVscout.SaveProject(AddressOf m_Fenster.saveMainFrame, True)
            End Sub
        End Class
        Public NotInheritable Class PVZugang
            Public functAccessor As Speicherzugang
        End Class
        Public ReadOnly oPV As New PVZugang
    End Class
    Private m_myProject As ProjektZugang
    Private ReadOnly Property myProject As ProjektZugang
        Get
            If m_myProject Is Nothing Then
                m_myProject = New ProjektZugang()
                m_myProject.oPV.functAccessor = New ProjektZugang.Speicherzugang(Me)
            End If
            Return m_myProject
        End Get
    End Property

    ''' <summary>Der Knopf der Projektwahl in der Navigation.</summary>
    Friend WithEvents btNaviProjektwahl As New Galnelio.Controls.ButtonLanguage

    ''' <summary>Stellt die Navigation auf die Vorlage des neuen Projekts (die erste Registerkarte).</summary>
    Private Sub wechsleZuButtonProjectRadSteuernachVorlage()
        If Me.navRegisterkarten.GetTitelAllerRegisterkarte().Count > 0 Then Me.navRegisterkarten.SelectedID = Me.navRegisterkarten.GetID(0)
    End Sub

    ''' <summary>Legt ein neues Projekt an (über das Ereignis, das die Projektverwaltung bedient).</summary>
    Private Sub createNewProject(ByVal p_Navigation As Navigationsbereich, ByVal p_SubNav As UserSubNav)
        RaiseEvent neuesProjektAnlegen(Me)
    End Sub

    ''' <summary>Ob das Hauptfenster seit dem letzten neuen Projekt eingerichtet ist.</summary>
    Private mFrmMainInitialized As Boolean

    ''' <summary>Der Statusbereich der Geräte (Wechselrichter), den resetStat leert.</summary>
    Private Const ST_GERAEDE As String = "ST_GERAEDE"
    Private Sub resetStat(ByVal p_Fenster As FrmMain, ByVal p_Kanal As String)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Fenster, p_Kanal)
    End Sub

    ''' <summary>Die Hauptnavigation mit dem Statusmonitor des Fensters.</summary>
    Friend Class Navigationsbereich
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        ''' <summary>Stellt die Navigation auf die erste Registerkarte (die Projektdaten).</summary>
        Public Sub wechsleZuButtonProjektDrehSteuern()
            m_Fenster.wechsleZuButtonProjectRadSteuernachVorlage()
        End Sub
        ''' <summary>Verteilt die Masken des Inhaltsbereichs neu.</summary>
        Public Sub ReinitialiseControls()
            m_Fenster.navUserMainFrameUserContainer.initUserControls()
        End Sub
        Public Sub setStatusMonitor(ByVal sender As Object, ByVal obj As Galnelio.Controls.StatusMonitor.Objekt)
            m_Fenster.subNavUserStatusMonitor.setStatusMonitor(sender, obj)
        End Sub
        Public Sub resetStatusMonitor(ByVal sender As Object, ByVal obj As Galnelio.Controls.StatusMonitor.Objekt)
            m_Fenster.subNavUserStatusMonitor.resetStatusMonitor(sender, obj)
        End Sub
        Public Sub resetStatusMonitor_AllExceptNOTOK()
            m_Fenster.subNavUserStatusMonitor.removeAllMessagesExceptNOTOK()
        End Sub
        Public Sub resetStatusMonitorChannel(ByVal sender As Object, ByVal p_Kanal As String)
            m_Fenster.subNavUserStatusMonitor.resetStatusMonitor(sender, p_Kanal)
        End Sub
        ''' <summary>Nimmt die ständig gezeigten Meldungen (die Kennzahlen) aus dem Statusmonitor.</summary>
        Public Sub resetStatusMonitorStats()
            m_Fenster.subNavUserStatusMonitor.removeAlwaysMessages()
        End Sub
    End Class
    Private m_PVNaviPnlMainControl As Navigationsbereich
    Friend ReadOnly Property PVNaviPnlMainControl As Navigationsbereich
        Get
            If m_PVNaviPnlMainControl Is Nothing Then m_PVNaviPnlMainControl = New Navigationsbereich(Me)
            Return m_PVNaviPnlMainControl
        End Get
    End Property

#End Region


#Region "Strangverschaltung (FrmMain_Methods_GUI)"

    ''' <summary>Die Werkzeugleiste der Strangverschaltung: das Menü, das UserMainFrame über der Seite anlegt.</summary>
    Friend ReadOnly Property ToolbarStrangverschaltung As GUI.Auslegung.UserMenuStrangverschaltung
        Get
            If Me.navUserMainFrameUserContainer Is Nothing Then Return Nothing
            Return Me.navUserMainFrameUserContainer.menuUserStrangverschaltung
        End Get
    End Property

    ''' <summary>Eine Anlage (das Projekt) ist gewählt.</summary>
    Private Function isSelectedAnlageAssigned() As Boolean
        Return ModPVscout.g_projekt IsNot Nothing
    End Function

    ''' <summary>Auf einem Dach des Projekts sind Module zu Strängen verschaltet.</summary>
    Private Function hasStrangverschaltung() As Boolean
        If ModPVscout.g_projekt Is Nothing OrElse ModPVscout.g_projekt.Daecherliste Is Nothing Then Return False
        For Each dach As PVscout.Dachzeichnung.DatenDachzeichnung In ModPVscout.g_projekt.Daecherliste
            If dach IsNot Nothing AndAlso dach.getAnzahlModuleVerschaltet() > 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sperrt die Werkzeugleiste der Strangverschaltung, solange einer ihrer Befehle arbeitet
    ''' (eventWaitingStatusChanged True), und gibt sie danach wieder frei.
    ''' </summary>
    Private Shared Sub disableEditsStrangverschaltung(ByVal p_Fenster As FrmMain)
        If p_Fenster.ToolbarStrangverschaltung IsNot Nothing Then p_Fenster.ToolbarStrangverschaltung.Enabled = False
    End Sub

    Private Shared Sub enableEditsStrangverschaltung(ByVal p_Fenster As FrmMain)
        If p_Fenster.ToolbarStrangverschaltung IsNot Nothing Then p_Fenster.ToolbarStrangverschaltung.Enabled = True
    End Sub

    ''' <summary>Die Arbeitsfläche des Fensters, auf der die Anlagenliste und der Verknüpfungseditor liegen.</summary>
    Private m_desktopPanel As Arbeitsflaeche

    Friend ReadOnly Property desktopPanel As Arbeitsflaeche
        Get
            If m_desktopPanel Is Nothing Then m_desktopPanel = New Arbeitsflaeche(Me)
            Return m_desktopPanel
        End Get
    End Property

    ''' <summary>Die Inhaltsfläche (ContentArea) mit der Anlagenliste (pnlAnlageList) und dem Verknüpfungseditor (madvConnector).</summary>
    Friend NotInheritable Class Arbeitsflaeche
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        Public ReadOnly Property Height As Integer
            Get
                Return m_Fenster.ContentArea.Height
            End Get
        End Property
        Public ReadOnly Property isAnlageListVisible As Boolean
            Get
                Return m_Fenster.pnlAnlageList.Visible
            End Get
        End Property
        Public ReadOnly Property isLinkEditorVisible As Boolean
            Get
                Return m_Fenster.madvConnector.Visible
            End Get
        End Property
    End Class

#End Region
End Class

Namespace Localize

    ''' <summary>Ob die Oberfläche in einer anderen Sprache als Deutsch steht (FrmMain.14).</summary>
    Public Module Fremdsprache
        Public Function IsFremdsprache() As Boolean
            Return Galnelio.Sprache.Sprache.CurrentCultureInfo.TwoLetterISOLanguageName <> "de"
        End Function
    End Module

End Namespace

Namespace Galnelio.Language

    ''' <summary>Die Texte nach Schlüssel (FrmMain.19 liest den Titel so).</summary>
    Public NotInheritable Class Localisation
        Public Shared Function t(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function
    End Class

End Namespace

Namespace Galnelio.Controls

    ''' <summary>
    ''' Ob ein Control beim Speichern seine Werte aus der Oberfläche übernimmt: die Seite, die gezeigt wird; die
    ''' übrigen haben ihre Werte beim Verlassen (setDeaktiv) abgegeben und ihre Felder geleert.
    ''' </summary>
    Public Module IReloadableAufrufe
        <System.Runtime.CompilerServices.Extension>
        Public Function InitControlsFromGUI(ByVal p_Control As IReloadable) As Boolean
            Return TypeOf p_Control Is System.Windows.Forms.Control AndAlso DirectCast(p_Control, System.Windows.Forms.Control).Visible
        End Function
    End Module

    ''' <summary>Lädt und speichert die Werte einer Maske (FrmMain.18).</summary>
    Public NotInheritable Class Loader
        Public Shared Sub laden(ByVal p_Control As IReloadable)
            p_Control.ReloadMe()
        End Sub
        Public Shared Sub speichern(ByVal p_Control As IReloadable)
            p_Control.SaveMe()
        End Sub
    End Class

End Namespace
