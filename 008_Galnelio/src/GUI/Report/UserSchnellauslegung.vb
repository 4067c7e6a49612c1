' Screen for a quick design: the user picks one inverter by manufacturer and type and checks up to
' five available PV modules. The print buttons then run an interconnection calculation for each
' checked module and store formatted per-tracker text lines in the project before raising the
' print event. The main frame drives the screen through setAktiv and setDeaktiv. Activation fills
' the combo boxes, reloads the cached inverter and restores the saved selection from the project,
' and deactivation saves the selection back. The list view's item tags carry the module objects,
' and m_loadLV keeps list rebuilds from being handled as user check clicks.
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
Imports Galnelio.Artikel
Imports Galnelio.Controls.StatusMonitor
Imports PVscout.Dachzeichnung

Namespace GUI.Report
Public Class UserSchnellauslegung
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Allgemeine Steuerung"
    ''' <summary>
    ''' Raised by both print buttons after the calculation has stored its print data in the project;
    ''' p_Vorschau is True for the preview button and False for direct print.
    ''' </summary>
    Public Event eventStarteSchnellauslegungAusdruck(ByVal p_sender As Object, ByVal p_Vorschau As Boolean)
    ''' <summary>
    ''' While False, lvPVModule_ItemChecked returns at once; initListViewValues and setDeaktiv clear
    ''' it, and initListViewValues and setAktiv set it again.
    ''' </summary>
    Private m_loadLV As Boolean
    ''' <summary>
    ''' Filled from the module database by initListViewValues; schreibeWerte clears it and re-adds
    ''' the stored modules that are still available.
    ''' </summary>
    Private m_PVModule As List(Of Galnelio.Artikel.PVModul)
    ''' <summary>
    ''' Selected inverter, taken from the project in ReloadMe and from the type combo box whenever
    ''' its selection changes.
    ''' </summary>
    Private m_WR As Wechselrichter
    Private m_ObjectMaxAnzahlPVModule As Galnelio.Controls.StatusMonitor.Objekt
#End Region


    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Order matters: both combo boxes are first reset to the no-selection entry, then the cached
    ''' inverter is reloaded, and only then does schreibeWerte restore the saved manufacturer, type
    ''' and checked modules on top of the fresh lists.
    ''' </summary>
    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.initWRHersteller()
        Me.initWRTyp()
        Me.ReloadMe()
        Me.schreibeWerte()
        m_loadLV = True
        Me.Visible = True
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
        m_loadLV = False
        Me.SaveMe()
    End Sub

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCSCHNELLAUSLEGUNG
    End Function

    ''' <summary>
    ''' Only the inverter is cached here; the checked modules are restored from the project's
    ''' article numbers in schreibeWerte.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        Me.m_WR = ModPVscout.g_projekt.SchnellauslegungWR
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        Me.SaveProjektdaten()
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub

#Region "Initalisierung Steuerelemente"
    Public Sub initGUI()
        Me.initListViewColumns()
    End Sub

    ''' <summary>
    ''' Widths are multiples of a unit derived from the list width: for a width of 390, anReihen is
    ''' 10, so PVM gets 50, Hersteller 100, Bezeichnung 130 and each of the five value columns 70.
    ''' CInt rounds the quotient to the nearest integer.
    ''' </summary>
    Public Sub initListViewColumns()

        Dim anReihen As Integer
        anReihen = CInt(Me.lvPVModule.Width / 39)

        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("PVM", 5 * anReihen, HorizontalAlignment.Right))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("Hersteller", 10 * anReihen, HorizontalAlignment.Left))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("Bezeichnung", 13 * anReihen, HorizontalAlignment.Left))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("P[W]", 7 * anReihen, HorizontalAlignment.Right))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("U[V]", 7 * anReihen, HorizontalAlignment.Right))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("I[A]", 7 * anReihen, HorizontalAlignment.Right))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("U0[V]", 7 * anReihen, HorizontalAlignment.Right))
        Me.lvPVModule.addColumn(New Galnelio.Controls.ColumnHeader("I0[A]", 7 * anReihen, HorizontalAlignment.Right))

    End Sub

    ''' <summary>
    ''' Used for the first fill: both combo boxes, then the module list.
    ''' </summary>
    Public Sub initValues()

        Me.initWRHersteller()
        Me.initWRTyp()
        Me.initListViewValues()

    End Sub

    ''' <summary>
    ''' Rebuilds the module table from the database, showing only available modules numbered 1, 2, 3
    ''' in display order, then re-checks those whose article number is stored in the project.
    ''' </summary>
    Public Sub initListViewValues()
        Dim l_An As Integer
        Dim l_Item As ListViewItem
        Dim l_SubItems As ListViewItem.ListViewSubItemCollection
        Dim l_listViewItems() As System.Windows.Forms.ListViewItem

        ' Suppresses the check handler while the items are replaced.
        m_loadLV = False

        m_PVModule = ModPVscout.getPVModulDatabase()

        'ListView muss neu aufgebaut werden
        Me.lvPVModule.Items.Clear()
        ' Sized for every module up front; with no database the upper bound is -1, which gives an
        ' empty array.
        ReDim l_listViewItems(If(m_PVModule Is Nothing, 0, m_PVModule.Count) - 1)

        If m_PVModule IsNot Nothing Then
            'Füllen der Tabelle
            l_An = 1

            For Each l_PVM As Galnelio.Artikel.PVModul In m_PVModule

                ' Only available modules get a row and a slot. Each skipped module shrinks the
                ' array by one from the end, so the array ends up exactly as long as the number of
                ' rows. Example: four modules with the second unavailable give a size-4 array,
                ' resized to 3 when the second is skipped, then filled at indices 0, 1 and 2.
                If l_PVM Is Nothing OrElse l_PVM.ArtikelIstVerfuegbar Then
                    l_Item = New ListViewItem(CStr(l_An))
                    ' Schreiben der Spalten der Listview

                    ' Item.Tag
                    l_Item.Tag = l_PVM
                    l_SubItems = l_Item.SubItems

                    l_SubItems.Add(l_PVM.Hersteller)
                    l_SubItems.Add(l_PVM.getBeschreibung1)
                    l_SubItems.Add(l_PVM.Pmpp_W.ToString("language"))
                    l_SubItems.Add(l_PVM.Umpp_V.ToString("language"))
                    l_SubItems.Add(l_PVM.Impp_A.ToString("language"))
                    l_SubItems.Add(l_PVM.Uoc_V.ToString("language"))
                    l_SubItems.Add(l_PVM.Isc_A.ToString("language"))

                    l_SubItems = Nothing

                    ' l_An is 1-based, so the slot is l_An - 1.
                    l_listViewItems(l_An - 1) = l_Item

                    l_An += 1
                Else
                    'Nicht verfügbare Module werden nicht angezeigt
                    Array.Resize(l_listViewItems, l_listViewItems.Length - 1)
                End If

            Next
            Me.lvPVModule.Items.AddRange(l_listViewItems)
        End If

        ' Turned back on before the saved checks are restored, so each check made below passes
        ' through lvPVModule_ItemChecked and its five-module limit.
        m_loadLV = True

        ' No stored list means there is nothing to check.
        If ModPVscout.g_projekt.SchnellauslegungPVMArtNr Is Nothing Then Return

        'items checked wenn vorhanden in projekt
        If ModPVscout.g_projekt.SchnellauslegungPVMArtNr.Count > 0 Then
            For Each l_lvl As System.Windows.Forms.ListViewItem In Me.lvPVModule.Items
                ' Artikelnummer is read late-bound from the Tag and compared as a string with the
                ' stored article numbers.
                If ModPVscout.g_projekt.SchnellauslegungPVMArtNr.Contains(CStr(l_lvl.Tag.Artikelnummer)) Then
                    l_lvl.Checked = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' ModPVscout fills the combo box through a local reference, which is then assigned back.
    ''' Afterwards the no-selection text is appended and selected, so the box starts with no
    ''' manufacturer.
    ''' </summary>
    Public Sub initWRHersteller()
        Dim l_ComboBoxStruktur As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass

        l_ComboBoxStruktur = Me.cbWRHersteller
        ModPVscout.initWechselrichterHersteller(l_ComboBoxStruktur)
        Me.cbWRHersteller = l_ComboBoxStruktur

        Me.cbWRHersteller.Items.Add(Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION"))
        Me.cbWRHersteller.SelectedItem = Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION")
    End Sub

    ''' <summary>
    ''' Rebuilds the type list for the manufacturer currently chosen; getSelectedWRHersteller
    ''' returns Nothing while the no-selection text is shown. Sorted is set before the placeholder
    ''' is added, so the placeholder is placed among the types in sort order.
    ''' </summary>
    Public Sub initWRTyp()

        Me.cbWRTyp.Items.Clear()
        Me.cbWRTyp.Sorted = True
        If ModPVscout.getWechselrichterDatabase IsNot Nothing Then
            ModPVscout.initWechselrichterTypen(Me.cbWRTyp, Me.getSelectedWRHersteller, ModPVscout.getWechselrichterDatabase.ToArray, False)
        End If
        Me.cbWRTyp.Items.Add(Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION"))
        Me.cbWRTyp.SelectedItem = Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION")

    End Sub

#End Region

#Region "Daten schreiben"
    ''' <summary>
    ''' Restores the saved inverter and module choice. Setting the manufacturer raises its
    ''' SelectedIndexChanged when the index changes, which rebuilds the type list through initWRTyp
    ''' before the type text is set here.
    ''' </summary>
    Private Sub schreibeWerte()
        'Ist kein WR im Projekt hinterlegt, wird in den Comboboxen der Defaultwert gewählt
        If ModPVscout.g_projekt.SchnellauslegungWR IsNot Nothing Then
            Me.cbWRHersteller.SelectedItem = ModPVscout.g_projekt.SchnellauslegungWR.Hersteller
            Me.cbWRTyp.Text = ModPVscout.g_projekt.SchnellauslegungWR.getBeschreibung1
        Else
            Me.cbWRHersteller.SelectedItem = Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION")
            Me.cbWRTyp.SelectedItem = Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION")
        End If

        If Me.m_PVModule IsNot Nothing Then
            ' Emptied here and refilled below with the stored modules that are still available.
            Me.m_PVModule.Clear()
        End If
        ' All rows are unchecked first, so only the stored article numbers end up checked.
        Me.checkPVModule(False)

        If ModPVscout.g_projekt.SchnellauslegungPVMArtNr Is Nothing Then Return

        For Each item As String In ModPVscout.g_projekt.SchnellauslegungPVMArtNr
            Dim l_pvm As Galnelio.Artikel.PVModul = Nothing

            ' Modules missing from the database or no longer available are skipped.
            l_pvm = ModPVscout.getPVModulAusDB(item)
            If l_pvm IsNot Nothing AndAlso l_pvm.ArtikelIstVerfuegbar Then
                Me.m_PVModule.Add(ModPVscout.getPVModulAusDB(item))
            End If
        Next
        ' Checks the rows whose tag's article number is in the stored list; unavailable modules
        ' have no row, so they stay out of the selection.
        Me.setCheckedPVModule()

    End Sub
#End Region

    ''' <summary>
    ''' Requires SchnellauslegungPVMArtNr to be set; schreibeWerte returns before calling this when
    ''' the list is Nothing.
    ''' </summary>
    Private Sub setCheckedPVModule()

        For Each l_lvl As System.Windows.Forms.ListViewItem In Me.lvPVModule.Items
            If ModPVscout.g_projekt.SchnellauslegungPVMArtNr.Contains(CStr(l_lvl.Tag.Artikelnummer)) Then
                l_lvl.Checked = True
            End If
        Next
    End Sub

    Private Sub checkPVModule(ByVal p_Checked As Boolean)
        For Each l_lvl As System.Windows.Forms.ListViewItem In Me.lvPVModule.Items
            l_lvl.Checked = p_Checked
        Next
    End Sub

    ''' <summary>
    ''' Collects the tags of checked rows in display order and stops as soon as a sixth one is
    ''' found, so the result has at most six entries. A count of six is how lvPVModule_ItemChecked
    ''' detects that the limit of five was exceeded.
    ''' </summary>
    Private Function getCheckedPVModule() As List(Of Galnelio.Artikel.PVModul)
        Dim l_pvm As New List(Of Galnelio.Artikel.PVModul)
        For Each l_lvl As System.Windows.Forms.ListViewItem In Me.lvPVModule.Items
            If l_lvl.Checked Then l_pvm.Add(DirectCast(l_lvl.Tag, Galnelio.Artikel.PVModul))
            If l_pvm.Count > 5 Then Return l_pvm
        Next
        Return l_pvm
    End Function

    ''' <summary>
    ''' Order follows the list view; each module is cast to Artikel to read its article number,
    ''' which SaveProjektdaten stores in the project.
    ''' </summary>
    Private Function getCheckedPVModuleArtikelnummern() As List(Of String)
        Dim listePVM As List(Of Galnelio.Artikel.PVModul)
        listePVM = Me.getCheckedPVModule()
        Dim l_listArtikelnummern As New List(Of String)
        For Each item As Galnelio.Artikel.PVModul In listePVM
            l_listArtikelnummern.Add(CType(item, Artikel).Artikelnummer)
        Next

        Return l_listArtikelnummern
    End Function

    ''' <summary>
    ''' Returns Nothing while the type box shows the no-selection text; otherwise the selected item
    ''' is cast to Wechselrichter.
    ''' </summary>
    Private Function getSelectedWR() As Wechselrichter
        If Me.cbWRTyp.Text = Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION") Then Return Nothing
        Return CType(Me.cbWRTyp.SelectedItem, Wechselrichter)
    End Function

    Private Function getSelectedWRHersteller() As String
        If Me.cbWRHersteller.Text = CStr(Galnelio.Sprache.Sprache.getText("PVWRNOSELECTION")) Then Return Nothing
        Return Me.cbWRHersteller.Text
    End Function

    ''' <summary>
    ''' Print and preview are enabled together, and only when at least one module is checked and an
    ''' inverter type is selected.
    ''' </summary>
    Private Sub setButtonsDruckMoeglich()
        Dim l_Value As Object

        l_Value = Me.DruckAllowed
        Me.buPrint.Enabled = CBool(l_Value)
        Me.buPrintPreview.Enabled = Me.buPrint.Enabled
    End Sub

    ''' <summary>
    ''' Entscheidet, ob die Buttons für Drucken enable sind
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DruckAllowed() As Boolean
        If Me.isPVMChecked() = True AndAlso Me.getSelectedWR() IsNot Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Prueft ob mind. eines der PVM aktive ist
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isPVMChecked() As Boolean

        For Each l_item As ListViewItem In Me.lvPVModule.Items
            If l_item.Checked Then Return True
        Next
        Return False
    End Function

#Region "Speichern Datenbank"

    ''' <summary>
    ''' Writes the current selection into the project; an unselected type stores Nothing, and at
    ''' most six article numbers are stored.
    ''' </summary>
    Private Sub SaveProjektdaten()
        ModPVscout.g_projekt.SchnellauslegungWR = Me.getSelectedWR

        ModPVscout.g_projekt.SchnellauslegungPVMArtNr = Me.getCheckedPVModuleArtikelnummern 'Liste übergeben
    End Sub

#End Region

#Region "Button"

    ''' <summary>
    ''' Needs a selected inverter, because getSelectedWR is used directly below; the print buttons
    ''' are enabled only when one is selected.
    ''' </summary>
    Private Sub StarteSchnellauslegung()

        Dim l_uebergabeParameterVarianz As UebergabeParameter_getVerschaltungen
        Dim l_anzahlMppTracker As Integer
        Dim listeAuslegung As Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung))))))
        Dim liste_verschaltung_final As Dictionary(Of String, List(Of List(Of String)))

        ' Saves first, so the project holds the same inverter and modules that the calculation
        ' uses.
        Me.SaveProjektdaten()

        ' Parameters come from the multi-roof setup; only the inverter list, roof info, design
        ' variant and, in one case, the optimizer list are replaced below.
        l_uebergabeParameterVarianz = ModPVscout.UebergabeParamKombinationMehrereDaecher(False).Uebergabe_getVerschaltungen

        Dim verschaltungen As List(Of Verschaltung) = Nothing

        l_uebergabeParameterVarianz.m_Wechselrichter = New List(Of Galnelio.[Interface].Elektrik.IWechselrichter)
        ' Only the selected inverter is passed, so each calculation considers just this one.
        l_uebergabeParameterVarianz.m_Wechselrichter.Add(Me.getSelectedWR)

        ' The tracker count sets how many entries the per-tracker keys and print lines below have.
        l_anzahlMppTracker = Me.getSelectedWR.AnzahlMppTracker

        If ModPVscout.g_projekt.Daecherliste IsNot Nothing AndAlso ModPVscout.g_projekt.Daecherliste.Count > 0 Then
            l_uebergabeParameterVarianz.m_ListeDachInfo = ModPVscout.g_projekt.Daecherliste.getDachInfoListeMaxAnzahlModule()
        Else
            'Ist kein Dach vorhanden, wird ein Standarddach angelegt
            Dim l_listeDaecher As New DaecherListe
            Dim l_aktuellesDach As New PVscout.Dachzeichnung.DatenDachzeichnung

            l_aktuellesDach.Ausrichtung_grad = 0
            l_aktuellesDach.ID = 1
            l_aktuellesDach.PVModul = ModPVscout.getDefaultPVModul
            l_aktuellesDach.DachNeigung_grad = 10
            l_aktuellesDach.Name = "Dach"

            l_listeDaecher.Add(l_aktuellesDach)
            ' The default roof is stored in the project, not only used for this run, and the
            ' module loop below iterates the project's roof list.
            ModPVscout.g_projekt.Daecherliste = l_listeDaecher

            l_uebergabeParameterVarianz.m_ListeDachInfo = l_listeDaecher.getDachInfoListeMaxAnzahlModule()
        End If

        l_uebergabeParameterVarianz.m_AuselgungsVariante = New Dictionary(Of String, Galnelio.Auslegung.[Enum].AuslegungsVariante)
        ' The design variant is keyed by the inverter's article number.
        l_uebergabeParameterVarianz.m_AuselgungsVariante.Add(Me.getSelectedWR.Artikelnummer, ModPVscout.getAuslegungsVariante(CType(Me.getSelectedWR, PVscout.Artikel.Wechselrichter)))

        ' Optimizers are added only when the manufacturer contains the literal text
        ' DCOPTIMIERERHERSTELLER; IndexOf matches case-sensitively here.
        If Me.getSelectedWR IsNot Nothing AndAlso Me.getSelectedWR.Hersteller.IndexOf("DCOPTIMIERERHERSTELLER") <> -1 Then
            l_uebergabeParameterVarianz.m_listeVonDCOptmierer = ModPVscout.getElektrikIDCOptimierer()
        End If

        ' Key nesting: module label, then number of distinct internal interconnections, then the
        ' per-tracker interconnection index string, then total strand count, then the per-tracker
        ' strand string.
        listeAuslegung = New Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung))))))

        ' Each checked module is assigned in turn to every roof of the project, so roof info and
        ' the calculation run once per module; afterwards the roofs keep the last module.
        For Each l_pvModul As Galnelio.Artikel.PVModul In Me.getCheckedPVModule()

            With l_uebergabeParameterVarianz
                For Each l_dach As Galnelio.Dachzeichnung.Data.Dachzeichnung In ModPVscout.g_projekt.Daecherliste
                    l_dach.PVModul = l_pvModul
                Next

                l_uebergabeParameterVarianz.m_ListeDachInfo = ModPVscout.g_projekt.Daecherliste.getDachInfoListeMaxAnzahlModule()

                For Each l_dachInfo As DachInfo In l_uebergabeParameterVarianz.m_ListeDachInfo
                    ' Each roof's module count is overwritten with 10000000 after the roof info is
                    ' rebuilt, so the count computed for the roof is not the one passed to the
                    ' calculation.
                    l_dachInfo.AnzahlModule = 10000000
                Next

                Dim techVerschaltung As New Galnelio.Auslegung.MehrereDaecher.TechnischMoeglicheVerschaltungBerechnen(.m_ListeDachInfo, _
                                                          .m_Wechselrichter, _
                                                          .m_Einstrahlung_W_pro_qm, _
                                                          .m_minTemperatur_gradFuerMpp, _
                                                          .m_maxTemperatur_grad, _
                                                          .m_minLeistungsverhaeltinss_prozent, _
                                                          .m_maxLeistungsverhaeltinss_prozent, _
                                                          .m_InitialwerteVerwenden, _
                                                          .m_AuslegungCancel, _
                                                          .m_IstStrangWechsleichterBeachten, _
                                                          .m_AuselgungsVariante, _
                                                          .m_listeVonStrangkoppelleitung, _
                                                          .m_MaxAnzahlKnotenpunkteStrangkoppelleitung, _
                                                          .m_VerschiebungsFaktor, _
                                                          .m_minTemperatur_gradFuerLeerlauf, _
                                                          .m_listeVonDCOptmierer, _
                                                          .m_getDCOptimierer, _
                                                          .m_Einstrahlung_kWhproQm, _
                                                          .m_UmgebungsTemperatur_Celsius, _
                                                          .m_generatroInstallation, _
                                                          True)

                techVerschaltung.BerechneVerschaltungen()

                verschaltungen = techVerschaltung.Ergebnis
            End With

            ' A Nothing or empty result gives the module no entry in listeAuslegung and therefore
            ' no print lines.
            If verschaltungen IsNot Nothing AndAlso verschaltungen.Count > 0 Then

                'Daten in verschiedene Listen aufteilen. Die Sortierung sorgt für eine bessere Lesbarkeit.
                verschaltungen = verschaltungen.OrderBy(Function(bla As Verschaltung) bla.getAnzahlUnterschiedlicherInternerVerschaltungen).ThenByDescending(Function(bla As Verschaltung) bla.getAnzahlStraengeGesamt).ThenByDescending(Function(bla As Verschaltung) bla.getAnzahlModuleAnMPPT(-1)).ToList

                ' The list above is sorted ascending by number of distinct internal
                ' interconnections, then descending by total strands and by modules for tracker
                ' argument -1. Grouping here by that first count keeps the sorted order inside
                ' each list.
                Dim l_liste1_verschaltungen As New Dictionary(Of Integer, List(Of Verschaltung))
                For Each verschaltung As Verschaltung In verschaltungen

                    Dim l_StrangNr As Integer = verschaltung.getAnzahlUnterschiedlicherInternerVerschaltungen
                    If l_liste1_verschaltungen.ContainsKey(l_StrangNr) Then

                        l_liste1_verschaltungen(l_StrangNr).Add(verschaltung)

                    Else

                        Dim l_liste_verschaltungen As List(Of Verschaltung)
                        l_liste_verschaltungen = New List(Of Verschaltung)
                        l_liste_verschaltungen.Add(verschaltung)
                        l_liste1_verschaltungen.Add(l_StrangNr, l_liste_verschaltungen)

                    End If
                Next

                Dim l_liste2_verschaltungen As New Dictionary(Of Integer, Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung)))))
                For Each l_liste As KeyValuePair(Of Integer, List(Of Verschaltung)) In l_liste1_verschaltungen
                    Dim l_liste3_verschaltungen As New Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung))))

                    For Each verschaltung As Verschaltung In l_liste.Value

                        ' Example with two trackers: indices 1 and 2 with strand counts 2 and 1
                        ' give l_Mppt_String "1;2;" and l_mppt_Strang "2;1;"; l_anzahlStraenge is
                        ' the value for argument -1.
                        Dim l_anzahlStraenge As Integer = verschaltung.getAnzahlStraengeAnMPPT(-1)
                        Dim l_mppt_Strang As String = String.Empty
                        Dim l_Mppt_String As String = String.Empty
                        For l_mppt As Integer = 0 To l_anzahlMppTracker - 1
                            l_mppt_Strang = l_mppt_Strang & CStr(verschaltung.getAnzahlStraengeAnMPPT(l_mppt)) & ";"
                            l_Mppt_String = l_Mppt_String & CStr(verschaltung.getInterneVerschaltungIndexAnMPPT(l_mppt)) & ";"
                        Next

                        ' Three-level insert: missing dictionaries are created on the way down, so
                        ' each interconnection lands in exactly one leaf list.
                        If l_liste3_verschaltungen.ContainsKey(l_Mppt_String) Then

                            If l_liste3_verschaltungen(l_Mppt_String).ContainsKey(l_anzahlStraenge) Then

                                If l_liste3_verschaltungen(l_Mppt_String)(l_anzahlStraenge).ContainsKey(l_mppt_Strang) Then

                                    l_liste3_verschaltungen(l_Mppt_String)(l_anzahlStraenge)(l_mppt_Strang).Add(verschaltung)

                                Else

                                    Dim l_liste_moduleMppt As List(Of Verschaltung)
                                    l_liste_moduleMppt = New List(Of Verschaltung)
                                    l_liste_moduleMppt.Add(verschaltung)
                                    l_liste3_verschaltungen(l_Mppt_String)(l_anzahlStraenge).Add(l_mppt_Strang, l_liste_moduleMppt)

                                End If
                            Else

                                Dim l_liste_moduleMppt As List(Of Verschaltung)
                                l_liste_moduleMppt = New List(Of Verschaltung)
                                l_liste_moduleMppt.Add(verschaltung)
                                Dim l_liste4_verschaltungen As New Dictionary(Of String, List(Of Verschaltung))
                                l_liste4_verschaltungen.Add(l_mppt_Strang, l_liste_moduleMppt)

                                l_liste3_verschaltungen(l_Mppt_String).Add(l_anzahlStraenge, l_liste4_verschaltungen)

                            End If
                        Else

                            Dim l_liste5_verschaltungen As New Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung)))
                            Dim l_liste_moduleMppt As List(Of Verschaltung)
                            l_liste_moduleMppt = New List(Of Verschaltung)
                            l_liste_moduleMppt.Add(verschaltung)

                            Dim l_liste4_verschaltungen As New Dictionary(Of String, List(Of Verschaltung))
                            l_liste4_verschaltungen.Add(l_mppt_Strang, l_liste_moduleMppt)

                            l_liste5_verschaltungen.Add(l_anzahlStraenge, l_liste4_verschaltungen)
                            l_liste3_verschaltungen.Add(l_Mppt_String, l_liste5_verschaltungen)

                        End If

                    Next

                    ' Keys of l_liste1_verschaltungen are unique, so this Add never meets a
                    ' duplicate.
                    l_liste2_verschaltungen.Add(l_liste.Key, l_liste3_verschaltungen)
                Next

                ' Dictionary.Add throws ArgumentException if two checked modules produce the same
                ' article-number-and-description label.
                listeAuslegung.Add(CType(l_pvModul, Artikel).Artikelnummer & " - " & l_pvModul.getBeschreibung1, l_liste2_verschaltungen)
            End If
        Next

        ' Print data: one list of text lines per leaf group, collected under each module label.
        liste_verschaltung_final = New Dictionary(Of String, List(Of List(Of String)))

        '/****************************************Druckdaten erzeugen******************************
        For Each liste_pVM As KeyValuePair(Of String, Dictionary(Of Integer, Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung)))))) In listeAuslegung

            For Each l_liste1 As KeyValuePair(Of Integer, Dictionary(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung))))) In liste_pVM.Value

                For Each l_liste2 As KeyValuePair(Of String, Dictionary(Of Integer, Dictionary(Of String, List(Of Verschaltung)))) In l_liste1.Value

                    For Each l_liste3 As KeyValuePair(Of Integer, Dictionary(Of String, List(Of Verschaltung))) In l_liste2.Value

                        For Each l_liste7 As KeyValuePair(Of String, List(Of Verschaltung)) In l_liste3.Value

                            ' All interconnections in one leaf share per-tracker interconnection
                            ' indices and strand counts, so strand count and roof name are taken
                            ' from the first one; only the modules per strand vary, which gives
                            ' the min/max range.
                            Dim Strangliste As List(Of Integer) = New List(Of Integer)
                            Dim MinModuleListe As List(Of Integer) = New List(Of Integer)
                            Dim MaxModuleListe As List(Of Integer) = New List(Of Integer)
                            Dim DachNameListe As List(Of String) = New List(Of String)
                            Dim SummeWatt As Double = 0

                            For Each l_verschaltung As Verschaltung In l_liste7.Value

                                ' Overwritten on each pass with Pmpp_W of the module at tracker 0,
                                ' so it ends as that module's rated power for the group's last
                                ' interconnection; getStringliste multiplies it by modules and
                                ' strands.
                                SummeWatt = CDbl(l_verschaltung.getPVModulAnMPPT(0).Pmpp_W)

                                For l_mppt As Integer = 0 To l_anzahlMppTracker - 1
                                    ' The group's first interconnection adds one entry per
                                    ' tracker; later ones only widen min and max.
                                    If Strangliste.Count <= l_mppt Then
                                        ' First throws InvalidOperationException if no roof info
                                        ' has a DachID equal to the tracker's interconnection
                                        ' index.
                                        DachNameListe.Add(l_uebergabeParameterVarianz.m_ListeDachInfo.Where(Function(dach As DachInfo) dach.DachID = l_verschaltung.getInterneVerschaltungIndexAnMPPT(l_mppt)).Select(Function(dach As DachInfo) dach.Dachname).First)
                                        Strangliste.Add(l_verschaltung.getAnzahlStraengeAnMPPT(l_mppt))
                                        MinModuleListe.Add(l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt))
                                        MaxModuleListe.Add(l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt))
                                    Else
                                        If MinModuleListe(l_mppt) > l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt) Then
                                            MinModuleListe(l_mppt) = l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt)
                                        End If
                                        If MaxModuleListe(l_mppt) < l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt) Then
                                            MaxModuleListe(l_mppt) = l_verschaltung.getAnzahlModuleProStrangAnMPPT(l_mppt)
                                        End If
                                    End If
                                Next
                            Next

                            ' Each leaf adds one block of lines under the module label, in the
                            ' nested key order.
                            If liste_verschaltung_final.ContainsKey(liste_pVM.Key) Then

                                liste_verschaltung_final(liste_pVM.Key).Add(Me.getStringliste(Strangliste, MinModuleListe, MaxModuleListe, DachNameListe, SummeWatt))

                            Else

                                Dim list_strangListe As List(Of List(Of String)) = New List(Of List(Of String))
                                list_strangListe.Add(Me.getStringliste(Strangliste, MinModuleListe, MaxModuleListe, DachNameListe, SummeWatt))

                                liste_verschaltung_final.Add(liste_pVM.Key, list_strangListe)

                            End If
                        Next
                    Next
                Next
            Next
        Next

        ' Stored in the project; the button handlers raise the print event only after this
        ' returns.
        SaveDruckdaten(liste_verschaltung_final)

    End Sub

    Private Sub SaveDruckdaten(ByVal p_druckdici As Dictionary(Of String, List(Of List(Of String))))
        '/************************************Datenbank füllen***************************

        ModPVscout.g_projekt.Schnellauslegungsdruckdaten = p_druckdici

    End Sub

    ''' <summary>
    ''' Builds one line per tracker from localized templates, chosen by singular or plural strand
    ''' count and by whether min and max differ. Power is modules per strand times strands times
    ''' module power: 10 modules, 2 strands and 300 W give 6000, and 9 to 11 modules give 5400 to
    ''' 6600. Arguments are tracker number (1-based), strands, modules (or min and max), roof name
    ''' and power(s), in that order.
    ''' </summary>
    Private Function getStringliste(ByVal p_Strangliste As List(Of Integer), ByVal p_MinModule As List(Of Integer), ByVal p_MaxModule As List(Of Integer), ByVal p_DachName As List(Of String), ByVal p_Modulleistung As Double) As List(Of String)
        Dim l_liste As New List(Of String)
        Dim l_text As String
        Dim l_leistung As Double
        Dim l_leistungMax As Double
        Dim l_leistungMin As Double

        For i As Integer = 0 To p_Strangliste.Count - 1
            If p_MinModule(i) = p_MaxModule(i) Then
                l_leistung = p_MinModule(i) * p_Strangliste(i) * p_Modulleistung
                If p_Strangliste(i) = 1 Then
                    l_text = String.Format(Galnelio.Sprache.Sprache.getText("SCHNELLAUSLEGUNGSTRANG"), i + 1, p_Strangliste(i), p_MinModule(i), p_DachName(i), l_leistung.ToString())
                Else
                    l_text = String.Format(Galnelio.Sprache.Sprache.getText("SCHNELLAUSLEGUNGSTRAENGE"), i + 1, p_Strangliste(i), p_MinModule(i), p_DachName(i), l_leistung.ToString())
                End If
            Else
                l_leistungMin = p_MinModule(i) * p_Strangliste(i) * p_Modulleistung
                l_leistungMax = p_MaxModule(i) * p_Strangliste(i) * p_Modulleistung
                If p_Strangliste(i) = 1 Then
                    l_text = String.Format(Galnelio.Sprache.Sprache.getText("SCHNELLAUSLEGUNGSTRANGMINMAX"), i + 1, p_Strangliste(i), p_MinModule(i), p_MaxModule(i), p_DachName(i), l_leistungMin.ToString(), l_leistungMax.ToString())
                Else
                    l_text = String.Format(Galnelio.Sprache.Sprache.getText("SCHNELLAUSLEGUNGSTRAENGEMINMAX"), i + 1, p_Strangliste(i), p_MinModule(i), p_MaxModule(i), p_DachName(i), l_leistungMin.ToString(), l_leistungMax.ToString())
                End If
            End If
            l_liste.Add(l_text)
        Next

        Return l_liste
    End Function

    ''' <summary>
    ''' The calculation runs and stores its data before the event is raised, here with the preview
    ''' flag.
    ''' </summary>
    Private Sub buPrintPreview_Click(ByVal p_sender As Object, ByVal e As EventArgs) Handles buPrintPreview.Click
        Me.StarteSchnellauslegung()
        RaiseEvent eventStarteSchnellauslegungAusdruck(p_sender, True)
    End Sub

    ''' <summary>
    ''' Same as preview, but with p_Vorschau False.
    ''' </summary>
    Private Sub buPrint_Click(ByVal p_sender As Object, ByVal e As EventArgs) Handles buPrint.Click
        Me.StarteSchnellauslegung()
        RaiseEvent eventStarteSchnellauslegungAusdruck(p_sender, False)
    End Sub

#End Region


    ''' <summary>
    ''' A new manufacturer rebuilds the type list, which ends on the no-selection entry, so the
    ''' print buttons are disabled until a type is chosen again.
    ''' </summary>
    Private Sub cbWRHersteller_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbWRHersteller.SelectedIndexChanged
        Me.initWRTyp()
        Me.setButtonsDruckMoeglich()
    End Sub

    ''' <summary>
    ''' Choosing a real type rebuilds the module list, so checks made since the last save are
    ''' replaced by the project's stored ones; choosing the no-selection entry leaves the list
    ''' unchanged.
    ''' </summary>
    Private Sub cbWRTyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbWRTyp.SelectedIndexChanged
        Me.m_WR = Me.getSelectedWR
        Me.setButtonsDruckMoeglich()
        If Me.m_WR Is Nothing Then Return
        Me.initListViewValues()
    End Sub

    ''' <summary>
    ''' Each user check re-evaluates the limit: the monitor message is cleared, and if
    ''' getCheckedPVModule finds a sixth checked module, the item just checked is unchecked and the
    ''' message is set. Unchecking raises this handler again, which clears the message and sees five
    ''' checked modules; the outer call then sets the message, so it stays visible.
    ''' </summary>
    Private Sub lvPVModule_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvPVModule.ItemChecked
        If m_loadLV = False Then Exit Sub
        Dim listPVM As List(Of Galnelio.Artikel.PVModul)
        EventHandling.resetStatusMonitorSub(Me, m_ObjectMaxAnzahlPVModule)

        listPVM = Me.getCheckedPVModule()

        If listPVM IsNot Nothing Then
            'Es dürfen maximal 5 Module gewählt werden
            If listPVM.Count > 5 Then
                e.Item.Checked = False
                EventHandling.setStatusMonitorSub(Me, m_ObjectMaxAnzahlPVModule)
            End If
        End If

        ' Runs for every handled check change, including the forced uncheck.
        Me.setButtonsDruckMoeglich()

    End Sub

End Class
End Namespace
