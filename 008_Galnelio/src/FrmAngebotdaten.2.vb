Imports Galnelio
Imports Galnelio.Typ

Partial Public Class FrmAngebotdaten
    Inherits FrmBase

#Region "Events"

#End Region

#Region "Membervariables"
    Private m_lastSelectedIndex As Integer = 0

    Private m_unsavedData As Boolean = False

#End Region

#Region "Methods"

    Public Sub New(p_Parent As Form, p_Title As String, p_Artikel As List(Of Artikel.Artikel), p_Preise As List(Of DbPreise), p_NichtVerfuegbar As List(Of Verfuegbarkeit), p_Benutzerartikelnummern As Dictionary(Of String, List(Of String)))
        MyBase.New(p_Parent, p_Title)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        InitializeSteuerelemente()

        ' Nachdem die InitializeComponent() - Methode anruft wurde, 
        ' wird der Handler für die Enter-Taste im Suchfeld initalisiert
        initSucheUndFilterHandler()
        upProduktgruppenfilter.init()

        g_dlgMain.setWaiting()

        ' Entferne, falls bereits vorhanden (sonst werden die Artikel/Feldwerte zweimal hinzugefügt)
        RemoveHandler upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, AddressOf Me.fillListviewNachFilter
        ' Ereignisbehandlungsroutine 
        AddHandler upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, AddressOf Me.fillListviewNachFilter

        ' Parameter übergeben an die internen Variablen
        m_PreiseListe = p_Preise
        ' These fields hold the caller's own list and dictionary instances, so any edits made here
        ' are seen through the caller's references.
        m_NichtVerfuegbarListe = p_NichtVerfuegbar
        m_BenutzerartikelnummernDict = p_Benutzerartikelnummern
        m_ArtikelListe = p_Artikel


        ' Prüfen, ob die übergebenen Parameter gefüllt waren. Wenn nicht, neue Listen/Dictionaries erzeugen.
        If m_PreiseListe Is Nothing Then
            ' When the caller passes Nothing, an empty collection is used instead, so later code
            ' never has to check these three for Nothing.
            m_PreiseListe = New List(Of DbPreise)
        End If
        If m_NichtVerfuegbarListe Is Nothing Then
            m_NichtVerfuegbarListe = New List(Of Verfuegbarkeit)
        End If
        If m_BenutzerartikelnummernDict Is Nothing Then
            m_BenutzerartikelnummernDict = New Dictionary(Of String, List(Of String))
        End If

        'Wenn kein Pfad zur zentralen Datenbank hinzugefügt ist, wird der Button ausgeblendet..
        If g_SettingsApplication IsNot Nothing AndAlso g_SettingsApplication.UsePathToCentralDB AndAlso String.IsNullOrEmpty(g_SettingsApplication.PathToCentralDB) Then
            ' The button is hidden only when UsePathToCentralDB is on and the path is empty. With
            ' the setting off, the button stays visible.
            buCopyDBTOCentralDB.Visible = False
        End If

        ' This must run before fillListViews, because it clears the list view and creates the
        ' columns the rows are filled into.
        initListViews()

        fillListViews()
        initCombobox()

        setStatusDefault()

        'Um bei der Suche zu starten ENTER drücken zu können
        AcceptButton = upSuche.btnStartSuche

        'Damit die Buttons Speicher und Schließen nebeneinander sind
        btnSave.TextKey = "speichern"
        ' This puts the close button on the same row as the save button.
        buFrmBaseClose.Top = btnSave.Top
    End Sub

    ''' <summary>
    ''' This also subscribes fillListviewNachFilter. The constructor then removes that handler and
    ''' adds it again, so it stays subscribed exactly once. The search handlers have no such guard
    ''' and would be added twice if this method ran twice.
    ''' </summary>
    Private Sub initSucheUndFilterHandler()

        ' ENTER kann benutzt werden um zu suchen
        AddHandler upSuche.tb_Suchobjekt.KeyUp, AddressOf SucheKeyUp

        ' Button btnStartSuche kann benutzt werden um zu suchen
        AddHandler upSuche.btnStartSuche.Click, AddressOf StarteSuche

        ' Mit der Auswahl einer Produktgruppe, werden die Artikel der zugeordneten Gruppe angezeigt
        AddHandler upProduktgruppenfilter.cbArtikelgruppenfilter.SelectedIndexChanged, AddressOf Me.fillListviewNachFilter

    End Sub

    Private Sub initCombobox()

        ' Clearing first keeps repeated calls from adding JA and NEIN a second time.
        cbVerfuegbar.Items.Clear()

        ' Verfügbindikatororen in Combobox einfügen
        cbVerfuegbar.Items.Add(Entscheidung.JA)
        cbVerfuegbar.Items.Add(Entscheidung.NEIN)

        cbVerfuegbar.SelectedItem = Entscheidung.JA

    End Sub

    Private Sub initListViews()

        initListView(lvListeOverview)

    End Sub

    Private Sub initListView(p_listView As Galnelio.Controls.ListView)
        Dim spaltenbreite As Integer

        p_listView.FullRowSelect = True
        Dim abstand As Padding = New Padding(20, 5, 20, 0)
        p_listView.Margin = abstand
        p_listView.GridLines = True
        p_listView.Name = ""
        p_listView.RowHeight = 16
        p_listView.TabIndex = 0
        p_listView.ShowItemToolTips = True
        p_listView.HeaderStyle = ColumnHeaderStyle.Clickable
        p_listView.MultiSelect = False
        p_listView.View = View.Details
        p_listView.Font = DefaultFont
        p_listView.Clear()

        ' The width is split into 36 units, and the seven columns use 34.5 of them, leaving spare
        ' space. Example: Width 720 gives a unit of 20, so the columns are 60, 60, 200, 120, 120,
        ' 60 and 70 pixels (690 in total).
        spaltenbreite = CInt(p_listView.Width / 36)

        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 3 * spaltenbreite, HorizontalAlignment.Left))
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 3 * spaltenbreite, HorizontalAlignment.Left))
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 10 * spaltenbreite, HorizontalAlignment.Left))
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 6 * spaltenbreite, HorizontalAlignment.Left))
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 6 * spaltenbreite, HorizontalAlignment.Left))
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", 3 * spaltenbreite, HorizontalAlignment.Left))
        ' CInt rounds a half to the nearest even number. A unit of 21 gives 73.5, which becomes
        ' 74.
        p_listView.AddColumn(New Galnelio.Controls.ColumnHeader("", CInt(3.5 * spaltenbreite), HorizontalAlignment.Left))

    End Sub

    Private Sub fillListViews()

        fillListView(Me.lvListeOverview, m_ArtikelListe)

    End Sub

#End Region


End Class
