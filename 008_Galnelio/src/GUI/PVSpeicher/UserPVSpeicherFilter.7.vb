' Fills and restores the storage selection screen of this filter control. fillGefilterteListView
' turns a list of battery storage articles into list-view rows and drops entries that fail the
' project's inverter pairing, string voltage and current limits, extension-module and capacity
' checks. filterNachPVSpeicherfilterAufGUI and schreibeFilterWerteAufGUI both feed it
' m_PVSpeicherListe, presorted by the filter currently read from the controls;
' schreibeFilterWerteAufGUI first writes a saved FilterPVSpeicher, or defaults, into those
' controls. The list view and m_PVSpeicherListe are the state these methods share.
Imports Galnelio.Typ

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
	Inherits Galnelio.UserControl
	Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Rebuilds lvListe from the given storages, one row per storage that passes every check,
    ''' numbered 1, 2, 3 in display order, with a copy of the storage in each row's Tag.
    ''' </summary>
    Private Sub fillGefilterteListView(ByVal p_PVSpeicherList As List(Of Galnelio.Artikel.PvSpeicher))

        Dim item As ListViewItem
        Dim speicherClone As Galnelio.Artikel.PvSpeicher
        Dim intSpeicherNummer As Integer

        ' Rows and embedded combo boxes are cleared even when the input is Nothing or empty, so
        ' those inputs leave an empty list.
        Me.lvListe.Items.Clear()
        Me.lvListe.RemoveAllEmbeddedControls()

        If Not p_PVSpeicherList Is Nothing Then

            If p_PVSpeicherList.Count = 0 Then

                Exit Sub
            End If

            ' Sorting by Bezeichnung fixes the row order and so the running numbers shown in the
            ' first column.
            p_PVSpeicherList = p_PVSpeicherList.OrderBy(Function(x As Galnelio.Artikel.PvSpeicher) x.Bezeichnung).ToList

            ' Article numbers the rows are limited to; while this stays empty, no storage is
            ' excluded by number.
            Dim integerSpeicherInListNummern As New List(Of String)

            ' With an inverter-plus-storage project combination, the allowed numbers come from the
            ' first combination: its own storage, unless that storage has the fixed article number
            ' tested below.
            If Not ModPVscout.CheckProjektKombiWrMitSpeicher() = True Then
            Else

                If Not ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher Is Nothing _
                AndAlso ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher.Artikelnummer <> "#174240" Then

                    integerSpeicherInListNummern.Add(ModPVscout.g_projekt.Kombination.getKombination(0).PVSpeicher.Artikelnummer)
                Else

                    ' Otherwise the KombinierbarePvSpeicher list of the first inverter that has a
                    ' non-empty one is used, and the jump stops the search there.
                    For Each verschaltung As Galnelio.Auslegung.Verschaltung In ModPVscout.g_projekt.Kombination.getKombination(0).getVerschaltungen(False)
                        If Not verschaltung.Wechselrichter.KombinierbarePvSpeicher Is Nothing AndAlso
                            verschaltung.Wechselrichter.KombinierbarePvSpeicher.Count > 0 Then
                            integerSpeicherInListNummern = verschaltung.Wechselrichter.KombinierbarePvSpeicher
                            GoTo weiterfuehren
                        End If
                    Next

                End If
weiterfuehren:

                ' In this branch the passed list is replaced by the full m_PVSpeicherListe, sorted
                ' the same way, so only the allowed numbers restrict it before the checks below.
                p_PVSpeicherList = m_PVSpeicherListe.OrderBy(Function(x As Galnelio.Artikel.PvSpeicher) x.Bezeichnung).ToList
            End If

            ' Double.MinValue from these calls means the limit checks below are skipped.
            Dim dblMaxStrangSpannung As Double = getMaxStrangSpannung()
            Dim dblMaxStrangStrom As Double = getMaxStrangStrom()

            If Not p_PVSpeicherList Is Nothing _
                    AndAlso p_PVSpeicherList.Count > 0 Then

                intSpeicherNummer = 1

                For Each speicher As Galnelio.Artikel.PvSpeicher In p_PVSpeicherList
                    ' Storages whose article number is not in a non-empty allowed list are
                    ' skipped.
                    If integerSpeicherInListNummern.Count > 0 AndAlso
                      Not integerSpeicherInListNummern.Contains(speicher.Artikelnummer) Then
                        Continue For
                    End If
                    If speicher Is Nothing Then

                        Continue For
                    End If

                    ' A storage with a positive voltage limit below the required string voltage is
                    ' skipped, e.g. 500 V against 600 V; a limit of 0 counts as no limit.
                    If speicher.MaxStrangspannung_V > 0 _
                    AndAlso speicher.MaxStrangspannung_V < dblMaxStrangSpannung _
                    AndAlso dblMaxStrangSpannung <> Double.MinValue Then
                        Continue For
                    End If

                    ' Same rule for string current, e.g. a 10 A limit against 12 A required drops
                    ' the storage.
                    If speicher.MaxStrangstrom_A > 0 _
                    AndAlso speicher.MaxStrangstrom_A < dblMaxStrangStrom _
                    AndAlso dblMaxStrangStrom <> Double.MinValue Then
                        Continue For
                    End If

                    If speicher.IstErweiterungsmodul Then
                        Continue For
                    End If

                    If speicher.Kapatzitaet_Wh < 0 Then
                        Continue For
                    End If

                    ' The row works on a copy, so the Artikelnummer change further down leaves the
                    ' source list unchanged.
                    speicherClone = speicher.Copy

                    item = New ListViewItem(intSpeicherNummer)

                    item.SubItems.Add(speicherClone.Hersteller)
                    item.SubItems.Add(speicherClone.getBeschreibung1)
                    ' Capacity is shown in kWh with no decimals, e.g. 9600 Wh becomes "10".
                    item.SubItems.Add((speicherClone.Kapatzitaet_Wh / 1000D).ToString("0"))
                    item.SubItems.Add(speicherClone.MaxAnzahlZyklen.ToString("N0"))
                    ' Text keys 46 and 47 serve as the true and false labels here and in the
                    ' columns below.
                    item.SubItems.Add(IIf(speicherClone.Foerderfaehig, Galnelio.Sprache.Sprache.getText("46"), Galnelio.Sprache.Sprache.getText("47")))
                    item.SubItems.Add(IIf(speicherClone.Netzparallel, Galnelio.Sprache.Sprache.getText("46"), Galnelio.Sprache.Sprache.getText("47")))
                    item.SubItems.Add(speicherClone.Berechnungssystem.ToString)
                    ' The inverter-package column exists only under this condition, so without it
                    ' the availability and own-article values move one column to the left.
                    If ModStyleVerwaltung.zeigeSpeicherWechselrichterAn() AndAlso ModPVscout.getWechselrichterpakete() IsNot Nothing Then
                        Dim combobox1 As New Galnelio.Controls.ComboBox(), wrp As PVscout.Artikel.Wechselrichterpaket
                        combobox1.Name = "SpeicherWR" & intSpeicherNummer.ToString
                        combobox1.DropDownStyle = ComboBoxStyle.DropDownList
                        combobox1.DropDownWidth = 300
                        For Each wrp In ModPVscout.getWechselrichterpakete()
                            If Not wrp.PassendeSpeicher Is Nothing AndAlso wrp.PassendeSpeicher.Contains(ModPVscout.sollArtikelNummerAnzgezeigtWerden(speicherClone.Artikelnummer)) Then
                                combobox1.Items.Add(wrp)
                            End If
                        Next

                        ' A storage with no matching inverter package gets no row at all and does
                        ' not use up a running number.
                        If combobox1.Items.Count <= 0 Then

                            Continue For
                        End If
                        combobox1.SelectedIndex = 0
                        combobox1.Enabled = False
                        item.SubItems.Add(combobox1.Name)
                        ' The combo box is bound to column 8 at the index the row will get when it
                        ' is added below.
                        Me.lvListe.AddEmbeddedControl(combobox1, item, item.SubItems(8), 8, Me.lvListe.Items.Count)
                    End If

                    If speicherClone.ArtikelIstVerfuegbar Then
                        item.SubItems.Add(PVscout.Sprache.Sprache.getText("46"))
                    Else
                        item.SubItems.Add(PVscout.Sprache.Sprache.getText("47"))
                    End If

                    If speicherClone.IstEigenerArtikel Then
                        item.SubItems.Add(PVscout.Sprache.Sprache.getText("46"))
                    Else
                        item.SubItems.Add(PVscout.Sprache.Sprache.getText("47"))
                    End If

                    ' For multi-module storages the copy's number gets a suffix, e.g. "X" with 3
                    ' modules becomes "X  Units: 3"; the allowed-number check above has already
                    ' used the plain number.
                    If speicherClone.AnzahlBatteriemodule > 1 Then
                        speicherClone.Artikelnummer = speicher.Artikelnummer & "  Units: " & speicher.AnzahlBatteriemodule
                    End If

                    item.Tag = speicherClone

                    Me.lvListe.Items.Add(item)

                    intSpeicherNummer += 1
                Next
                ' When the project's combination has an inverter with storage, rows are finally
                ' toggled with False, while the GUI filter path toggles with True.
                If ModPVscout.CheckProjektKombiWrMitSpeicher Then
                    toggleCheckedPVSpeicher(False)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Finds the embedded control that belongs to the sending combo box, returns it through
    ''' r_emCtrl and writes the selected package's text into its linked cell; the sender must be a
    ''' Galnelio ComboBox with a selection.
    ''' </summary>
    Private Sub setEmCtrlName(ByVal sender As Object, ByRef r_emCtrl As Galnelio.Controls.ListView.EmbeddedControl)
        r_emCtrl = Me.lvListe.EmbeddedControls(CType(sender, Galnelio.Controls.ComboBox))
        r_emCtrl.ItemToWriteText.Text = CType(sender, Galnelio.Controls.ComboBox).SelectedItem.ToString
    End Sub
    ''' <summary>
    ''' Reads the current filter from the controls, presorts the full storage list with it and
    ''' refills the rows.
    ''' </summary>
    Private Sub filterNachPVSpeicherfilterAufGUI()

        Me.fillGefilterteListView(Me.getPVSpeicherFilterVonGUI().PVModuleVorsortieren(m_PVSpeicherListe, 0))

        toggleCheckedPVSpeicher(True)

    End Sub
    ''' <summary>
    ''' Counts checked rows and shows them against the total row count, e.g. 3 of 12, through format
    ''' text 634.
    ''' </summary>
    Private Sub writeAnzahlPVSpeicher()
        Dim anzahlGewaehlteArtikel As Integer = 0
        Dim list As System.Windows.Forms.ListView.ListViewItemCollection
        Dim i As Integer

        list = Me.lvListe.Items
        For i = 0 To list.Count - 1
            If list.Item(i).Checked Then
                anzahlGewaehlteArtikel += 1
            End If
        Next

        Me.getMainFrame().setMainFrameHelperLabel(String.Format(PVscout.Sprache.Sprache.getText("634"), anzahlGewaehlteArtikel, Me.lvListe.Items.Count))
    End Sub
    ''' <summary>
    ''' Writes a saved filter into the controls, or resets them to defaults when p_Filter is
    ''' Nothing, and refills the storage rows.
    ''' </summary>
    Private Sub schreibeFilterWerteAufGUI(ByVal p_Filter As Galnelio.PVGenerator.FilterPVSpeicher)

        Dim i As Integer

        ' The first fill uses the controls as they were before this call.
        Me.fillGefilterteListView(Me.getPVSpeicherFilterVonGUI().PVModuleVorsortieren(m_PVSpeicherListe, 0))

        If Not p_Filter Is Nothing Then

            setzeSpeicherklasse(p_Filter.Speicherklasse, True)

            Me.BerechnungssystemCheck.Checked = p_Filter.Berechnungssystem_checked
            If Me.BerechnungssystemCombo.Items.Count > 0 Then
                Me.BerechnungssystemCombo.SelectedItem = p_Filter.Berechnungssystem
            End If

            Me.VerfuegbarCheck.Checked = p_Filter.Aktuell_checked
            Me.FoerderfaehigCheck.Checked = p_Filter.Foerderfaehig_checked

            If Me.FoerderfaehigCombo.Items.Count > 0 Then
                Me.FoerderfaehigCombo.SelectedItem = IIf(p_Filter.Foerderfaehig, Entscheidung.JA, Entscheidung.NEIN)
            End If

            If Me.NetzparallelCombo.Items.Count > 0 Then
                Me.NetzparallelCombo.SelectedItem = IIf(p_Filter.Netzparallel, Entscheidung.JA, Entscheidung.NEIN)
            End If

            Me.EigeneCheck.Checked = p_Filter.EigeneCheck

            If Me.EigeneCombo.Items.Count > 0 Then
                Me.EigeneCombo.SelectedItem = IIf(p_Filter.eigenerArtikel, Entscheidung.JA, Entscheidung.NEIN)
            End If

            Me.ZyklenCheck.Checked = p_Filter.AnzahlMaxZyklen_checked
            Me.ZyklenMin.Text = p_Filter.AnzahlMaxZyklen

            Me.KapazitaetCheck.Checked = p_Filter.Kapazitaet_kwh_checked
            Me.KapazitaetMin.Text = p_Filter.Kapazitaet_Von_kwh
            Me.KapazitaetMax.Text = p_Filter.Kapazitaet_Bis_kwh

            Me.HerstellerCheck.Checked = p_Filter.PVSpeicherHerstellerFilter_checked

            ' The list is filled again after the controls hold the saved values, and before the
            ' checks are restored, because each fill clears the rows and their check marks.
            Me.fillGefilterteListView(Me.getPVSpeicherFilterVonGUI().PVModuleVorsortieren(m_PVSpeicherListe, 0))

            checkeCheckboxenHerstellerListView(p_Filter.PVSpeicherHerstellerFilterListe)
            checkeCheckboxenPVSpeicherListView(p_Filter.CheckedArtikelnummerListe)

            ' The saved article-selection flag is applied only while its checkbox is enabled, and
            ' is cleared otherwise.
            If Me.ArtikelauswahlCheck.Enabled Then
                Me.ArtikelauswahlCheck.Checked = p_Filter.ArtikelauswahlCheck
            Else
                Me.ArtikelauswahlCheck.Checked = False
            End If

            ' Selects the database entry equal to NurEigeneArtikel; if none matches, the selection
            ' stays as it was, and if several match, the last one wins.
            For i = 0 To Me.DatenbankCombo.Items.Count - 1
                If CType(Me.DatenbankCombo.Items.Item(i), Datenbank).Equals(p_Filter.NurEigeneArtikel) Then
                    Me.DatenbankCombo.SelectedIndex = i
                End If
            Next

        Else

            Me.BerechnungssystemCheck.Checked = False
            If Me.BerechnungssystemCombo.Items.Count > 0 Then
                Me.BerechnungssystemCombo.SelectedItem = PVSpeicherBerechnungssystem.UNBEKANNT
            End If

            Me.VerfuegbarCheck.Checked = False
            Me.FoerderfaehigCheck.Checked = False

            If Me.FoerderfaehigCombo.Items.Count > 0 Then
                ' The default branch does not refill the list after resetting; the rows still
                ' reflect the filter read at the start of the call.
                Me.FoerderfaehigCombo.SelectedIndex = 1
            End If

            If Me.NetzparallelCombo.Items.Count > 0 Then
                Me.NetzparallelCombo.SelectedIndex = 1
            End If

            Me.EigeneCheck.Checked = False

            If Me.EigeneCombo.Items.Count > 0 Then
                Me.EigeneCombo.SelectedIndex = 1
            End If

            If Me.DatenbankCombo.Items.Count > 0 Then
                Me.DatenbankCombo.SelectedIndex = 0
            End If

            Me.ZyklenCheck.Checked = False
            ' The integer 0 is converted to the text "0".
            Me.ZyklenMin.Text = 0

            Me.KapazitaetCheck.Checked = False
            Me.KapazitaetMin.Text = 0
            Me.KapazitaetMax.Text = 0

            checkeCheckboxenPVSpeicherListView(Nothing)

            Me.HerstellerCheck.Checked = False

            checkeCheckboxenHerstellerListView(Nothing)

            toggleCheckedPVSpeicher(True)

            Me.ErweiterungsmodulCheck.Checked = False

        End If

    End Sub

End Class
End Namespace
