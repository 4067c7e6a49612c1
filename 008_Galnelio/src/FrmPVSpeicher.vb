' Maintains a dialog for PvSpeicher storage articles, built on a database form. The constructor
' receives the user's storage and inverter lists and the reference lists, keeps them by reference,
' and fills list views, combo boxes and search handling from them. The order of setup matters: the
' list views and combo boxes are initialised before the lists are assigned, fillListViews runs
' only after all list fields are set, and input change tracking is wired last. Two helpers turn a
' list into numbered rows that show capacity in kWh, one for the user's list field and one for a
' list passed in.
Imports Galnelio.Moment
Imports PVscout.Enum
Imports Galnelio.Typ
Imports Galnelio.Artikel


Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    Dim m_ToolTipsEin As Boolean = False

    ''' <summary>
    ''' The constructor replaces this list only when it gets a non-null argument; otherwise the
    ''' empty list created here stays.
    ''' </summary>
    Dim m_PVSpeicherListMelvaTo As List(Of Galnelio.Artikel.PvSpeicher) = New List(Of Galnelio.Artikel.PvSpeicher)
    Dim m_WechselrichterListMelvaTo As List(Of PVscout.Artikel.Wechselrichter) = New List(Of PVscout.Artikel.Wechselrichter)

    Dim m_WechselrichterListBenutzer As List(Of Galnelio.Artikel.Wechselrichter) = New List(Of Galnelio.Artikel.Wechselrichter)

    Dim toggle As Boolean = False

    ''' <summary>
    ''' A list argument that is Nothing is replaced by a new empty list, so the three user and
    ''' inverter fields hold a list once construction has finished.
    ''' </summary>
    Public Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_PVSpeicherListBenutzer As List(Of Galnelio.Artikel.PvSpeicher), ByVal p_PVSpeicherListMelvaTo As List(Of Galnelio.Artikel.PvSpeicher), ByVal p_WechselrichterListBenutzer As List(Of Galnelio.Artikel.Wechselrichter), ByVal p_WechselrichterListMelvaTo As List(Of PVscout.Artikel.Wechselrichter), ByVal p_defaultPvSpeicher As Galnelio.Artikel.PvSpeicher, ByVal p_toString As FrmMain.delegateLanguageString)
        MyBase.New(p_parentForm, p_title, True, True, True, True)
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        m_toString = p_toString

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.initListViews()
        Me.initListViewCopy()
        Me.fillComboboxen()
        Me.pOverview.BringToFront()

        ' Der Listenverweis wird gesetzt, also die Addresse der Liste wird übergeben.
        ' D.h. Rückgaben können bei der Liste direkt gemacht werden, es muss innerhalb
        ' der eigenen Klasse keine Liste erstellt werden um diese dann zu fuelen.
        If Not p_PVSpeicherListBenutzer Is Nothing Then
            m_PVSpeicherListBenutzer = p_PVSpeicherListBenutzer
        Else
            m_PVSpeicherListBenutzer = New List(Of Galnelio.Artikel.PvSpeicher)
        End If

        If Not p_WechselrichterListMelvaTo Is Nothing Then
            m_WechselrichterListMelvaTo = p_WechselrichterListMelvaTo
        Else
            m_WechselrichterListMelvaTo = New List(Of PVscout.Artikel.Wechselrichter)
        End If

        If Not p_WechselrichterListBenutzer Is Nothing Then
            m_WechselrichterListBenutzer = p_WechselrichterListBenutzer
        Else
            m_WechselrichterListBenutzer = New List(Of Galnelio.Artikel.Wechselrichter)
        End If

        ' Unlike the three blocks above, there is no Else branch here: a Nothing argument keeps
        ' the empty list from the field initialiser.
        If Not p_PVSpeicherListMelvaTo Is Nothing Then
            m_PVSpeicherListMelvaTo = p_PVSpeicherListMelvaTo
        End If

        ' The caller's default object itself is changed: its Artikelnummer is overwritten with the
        ' next user article number, and the caller sees that change.
        m_defaultPVspeicher = p_defaultPvSpeicher
        m_defaultPVspeicher.Artikelnummer = ModPVscout.getNextBenutzerPVSpeicherArtikelnummer

        ' This must follow the list assignments above, because the rows are built from those
        ' fields.
        Me.fillListViews()

        ' Edit, delete, copy and the edit button for other storages start disabled, and save is
        ' also hidden; of these, only import is enabled.
        Me.buEdit.Enabled = False
        Me.buLoeschen.Enabled = False
        Me.buCopy.Enabled = False
        Me.buSave.Enabled = False
        Me.buSave.Visible = False
        Me.buImport.Enabled = True
        Me.buEditNichtEigenePVSpeicher.Enabled = False
        AcceptButton = Nothing

        userRegisterkarten.setAktive(Galnelio.RK.pvspeicherOL.Bezeichnung)

        Me.tb_Artikelnummer.Visible = False
        Me.labAktuell.Visible = False
        Me.comboAktuell.Visible = False

        ' Only TextBoxDescValueUnitLanguage controls that sit directly in pEdit are visited, not
        ' ones inside nested containers. In the newer design, both the label and the text colour
        ' are set; otherwise only ForeColor gets the text box colour.
        For Each ctrl As Control In pEdit.Controls
            If TypeOf ctrl Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
                If ModStyleVerwaltung.PVscout20Design Then
                    CType(ctrl, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColor = Style.Color.Allgemein.getDefaultForeColor
                    CType(ctrl, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColorTxt = Style.Color.Textbox.getTextBoxDefaultForeColor
                Else
                    CType(ctrl, Galnelio.Controls.TextBoxDescValueUnitLanguage).ForeColor = Style.Color.Textbox.getTextBoxDefaultForeColor
                End If

            End If
        Next

        Me.initSuche()

        ' When country release is active, the button keeps the visibility it was given in the
        ' designer.
        If Not ModStyleVerwaltung.LaenderfreigabeAktiv Then
            buLaenderfreigabe.Visible = False
        End If

        cb_Drehstromfaehig.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cb_Foerderfaehig.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cb_Netzparallel.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cbBeachteMaxStrangstrom.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cbBeachteMaxStrangSpannung.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cb_Basiseinheit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cb_PVSWRSet.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        cb_WRKompatiblitaet.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        labAktuell.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        comboAktuell.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        labSystemArt.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        comboSystemArt.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        ' This is called last, so the font and colour assignments above are made before change
        ' tracking is attached.
        Me.verbindeEingabenMitHasChanged()

    End Sub

    Private Sub initSuche()
        ' A search can start in two ways: when a key is released in the search box, or when the
        ' search button is clicked.
        AddHandler Me.upSuche.tb_Suchobjekt.KeyUp, AddressOf Me.SucheKeyUp
        AddHandler Me.upSuche.btnStartSuche.Click, AddressOf Me.StarteSuche
    End Sub
    Private Sub initListViews()


        Me.initListViewOverview()
        Me.initListViewCopy()
        Me.initListViewImportExport()

    End Sub

    ''' <summary>
    ''' Füllt die Comboboxen, die für den Dialog gebraucht werden und
    ''' legt ihre Defaultwerte fest.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillComboboxen()

        ' Clearing first stops repeated calls from adding the items twice; index 0 makes JA the
        ' default.
        Me.cb_Drehstromfaehig.Items.Clear()
        Me.cb_Drehstromfaehig.Items.Add(Galnelio.Typ.Entscheidung.JA)
        Me.cb_Drehstromfaehig.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
        Me.cb_Drehstromfaehig.SelectedIndex = 0

        'Berechnungssystem DC- oder AC-System
        Me.comboSystemArt.Items.Clear()
        Me.comboSystemArt.Items.Add(Galnelio.Typ.PVSpeicherBerechnungssystem.AC_SYSTEM)
        Me.comboSystemArt.Items.Add(Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM)
        ' Index 0 selects AC_SYSTEM, the first item added.
        Me.comboSystemArt.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Befüllt die ImportExportListView.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fillListViewImportExport()

        ' A running row number starting at 1 fills the first column; the data columns are added as
        ' subitems after it.
        Dim itemNr = 1

        Me.lvListeVorlage.Items.Clear()


        ' If the list is Nothing, the view stays empty after the Clear above.
        If Not m_PVSpeicherListBenutzer Is Nothing Then

            For Each p_PVspeicher In m_PVSpeicherListBenutzer

                'ListViewItem anlegen

                Dim li As ListViewItem = New ListViewItem(CStr(itemNr))

                'mit Daten füllen

                Dim li_sub As ListViewItem.ListViewSubItemCollection = li.SubItems

                ' Wh is shown as kWh. For example, 5000 Wh gives "5", and 7500 Wh gives "7.5" or
                ' "7,5", because CStr formats with the current culture.
                li_sub.Add(CStr(p_PVspeicher.Kapatzitaet_Wh / 1000))

                li_sub.Add(p_PVspeicher.Hersteller)

                ' The text is the enum member name, such as AC_SYSTEM.
                li_sub.Add(p_PVspeicher.Berechnungssystem.ToString())

                itemNr = itemNr + 1

                'in dre Liste mit einfuegen

                Me.lvListeVorlage.Items.Add(li)


            Next

        End If

    End Sub

    ''' <summary>
    ''' This renders the list it is given rather than a field. Its columns are the number,
    ''' manufacturer, description and kWh, in a different order from the import/export view.
    ''' </summary>
    Private Sub fillListViewCopy(ByVal p_PVSpeicherListMelvaTo As List(Of Galnelio.Artikel.PvSpeicher))
        Dim counter As Integer

        Me.lvListeCopy.Items.Clear()

        ' If the argument is Nothing, the view is left empty after the Clear above.
        If Not p_PVSpeicherListMelvaTo Is Nothing Then

            counter = 1

            For Each p_PVspeicher In p_PVSpeicherListMelvaTo

                Dim li = New ListViewItem(CStr(counter))

                Dim li_Sub As ListViewItem.ListViewSubItemCollection = li.SubItems

                li_Sub.Add(p_PVspeicher.Hersteller)

                li_Sub.Add(CStr(p_PVspeicher.getBeschreibung1.ToString))

                li_Sub.Add(CStr(p_PVspeicher.Kapatzitaet_Wh / 1000))

                counter = counter + 1

                ' dem ListView eine Zeile hinzufügen

                Me.lvListeCopy.Items.Add(li)

            Next

        End If

    End Sub

End Class
