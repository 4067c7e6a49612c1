' Fills the AC connection plan view from a plan object. The inverter list gets one row per
' inverter, with embedded controls for the three phases, cable length, cross-section, fuse rating,
' fuse type and sub-distribution. The fixed controls for the sub- and main distribution are
' selected to match the plan. Most selections match a plan value against a combo's entries as text
' or number, then fall back to a default entry and finally to the first entry. m_lookSchreibeWerte
' makes nested calls return at once while the fill runs, and ratings equal to -1 are replaced in
' the plan itself before they are shown.
Option Strict Off
Imports Galnelio.Typ

Namespace GUI.ACAnschlussplan

    Partial Public Class UserACAnschlussplan
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Funktionen zur Festlegung des schreibGeschuetztenBereichs"

        ''' <summary>
        ''' Schreibt die Werte des Anschlussplans in die Oberfläche
        ''' </summary>
        ''' <param name="p_Anschlussplan"></param>
        ''' <remarks></remarks>
        Public Sub schreibeWerteAufGui(ByVal p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)

            ' Index counter for walking the "all inverters" combos. Each search loop resets it to
            ' -1, so the first increment lands on index 0.
            Dim idxAlle As Integer
            Dim idxUV As Integer
            Dim idxHV As Integer
            ' Holds the plan's first inverter; its cable material and laying method become the
            ' preset of the "all" combos.
            Dim ersterWR As Galnelio.ACAnschlussPlan.ItemWechselrichter
            Dim wrItem As Galnelio.ACAnschlussPlan.ItemWechselrichter
            Dim lvi As System.Windows.Forms.ListViewItem
            Dim cbL1 As Galnelio.Controls.CheckBox
            Dim cbL2 As Galnelio.Controls.CheckBox
            Dim cbL3 As Galnelio.Controls.CheckBox
            Dim tbLaenge As Galnelio.Controls.TextBoxMaskedLanguage
            Dim cbQuerschnitt As Galnelio.Controls.ComboBox
            Dim cbStufe As Galnelio.Controls.ComboBox
            Dim cbSicherung As Galnelio.Controls.ComboBox
            ' The fuse type combo is created as cbArt and then read back into cbSicherungsart, so
            ' both refer to the control that GetEmbeddedControl returns.
            Dim cbArt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
            Dim cbSicherungsart As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
            Dim cbUV As Galnelio.Controls.ComboBox
            ' Every embedded control is fetched again by name through GetEmbeddedControl before
            ' its value is set. Row controls must therefore have unique names.
            Dim eingebettet As Galnelio.Controls.ListView.EmbeddedControl

            ' A missing plan only clears the view. This check runs before the guard, so it also
            ' happens during a fill, and nothing further, including pruefeAnschlussplan, runs for
            ' Nothing.
            If p_Anschlussplan Is Nothing Then
                leereGui()
                Return
            End If

            ' Re-entrant calls are ignored while a fill is in progress. Setting SelectedIndex,
            ' Checked or Text below can raise change events before the flag is cleared near the
            ' end.
            If m_lookSchreibeWerte Then Return

            'OK
            m_lookSchreibeWerte = True

            ' Suspends list repainting for the whole fill. There is no Return between here and
            ' EndUpdate, so each path that begins the update also ends it.
            ListViewAcAnschlussResults.BeginUpdate()

            ' With no inverter array the view is emptied instead. The sub- and main distribution
            ' parts are skipped as well, but the check of the sub-distributions still runs further
            ' down.
            If p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem Is Nothing Then
                leereGui()
            Else
                ' The spin box limit is the inverter count, but at least 5. For example, 3
                ' inverters give a maximum of 5 and 8 inverters give 8. It is set before the count
                ' is written, so a stored count up to the inverter count fits.
                nudAnzahlUnterverteilungen.Maximum = New Decimal(Math.Max(5, p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem.Count))
                ' This text is read again per row further down to decide whether a
                ' sub-distribution column is built and how many entries it gets.
                nudAnzahlUnterverteilungen.Text = CStr(p_Anschlussplan.AnzahlUnterverteilungen)

                ' Vorgaben für alle Wechselrichter vom ersten Wechselrichter übernehmen
                If p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem.Count > 0 Then
                    ' Only read when at least one inverter exists; an empty array leaves the "all"
                    ' combos as they were.
                    ersterWR = p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem(0)

                    idxAlle = -1
                    ' Items are compared by their text with the first inverter's material. The
                    ' loop does not stop at a match, so with duplicate texts the last one wins,
                    ' and with no match the old selection stays.
                    For Each material As Kabelmaterial In cbKabelmaterialAlle.Items
                        idxAlle += 1
                        If material.ToString() = ersterWR.Kabelmaterial.ToString() Then
                            cbKabelmaterialAlle.SelectedIndex = idxAlle
                        End If
                    Next

                    idxAlle = -1
                    ' Same text matching for the laying method, with the same last-match-wins and
                    ' no-match behaviour.
                    For Each verlegung As KabelVerlegeart In cbVerlegeartAlle.Items
                        idxAlle += 1
                        If verlegung.ToString() = ersterWR.Kabelverlegeart.ToString() Then
                            cbVerlegeartAlle.SelectedIndex = idxAlle
                        End If
                    Next
                End If

                ' The list is cleared and its columns recreated on each fill, so rows and embedded
                ' controls from an earlier plan do not pile up.
                loescheListView()
                ' die Spalten, in denen die Zeilen stehen (nichts rief createListeWechselrichterColumns: die Liste zeigte keine Zeile)
                createListeWechselrichterColumns()

                ' Eine Zeile je Wechselrichter
                For i As Integer = 0 To p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem.Count - 1
                    ' Column 0 shows the 1-based position (the third inverter shows 3), not the
                    ' inverter ID. The ID only goes into control names.
                    wrItem = p_Anschlussplan.m_arrACAnschlussplanWechselrichterItem(i)

                    'Item Anlegen
                    lvi = Nothing
                    ' Setting lvi to Nothing before New has no effect; the row is always a fresh
                    ' item.
                    lvi = New System.Windows.Forms.ListViewItem(CStr(i + 1))
                    lvi.SubItems.Add(wrItem.Wechselrichter.ToString())

                    ' Phasen L1, L2, L3
                    cbL1 = New Galnelio.Controls.CheckBox
                    ' Three new boxes per row. Their sub-items are added inside the branch below
                    ' as columns 2, 3 and 4.
                    cbL2 = New Galnelio.Controls.CheckBox
                    cbL3 = New Galnelio.Controls.CheckBox
                    ' Each embedded control of a row is named by its kind and the inverter ID (one name for
                    ' all found the first phase box for every GetEmbeddedControl lookup below).
                    cbL1.Name = NameCbField_AAnschlussL1 & wrItem.ID.ToString
                    cbL2.Name = NameCbField_AAnschlussL2 & wrItem.ID.ToString
                    cbL3.Name = NameCbField_AAnschlussL3 & wrItem.ID.ToString
                    ' The handlers are attached before the boxes get their Checked values. Setting
                    ' Checked further down can therefore reach ControlNameCbL_CheckedChanged while
                    ' m_LockCbChange is raised.
                    AddHandler cbL1.CheckedChanged, AddressOf ControlNameCbL_CheckedChanged
                    AddHandler cbL2.CheckedChanged, AddressOf ControlNameCbL_CheckedChanged
                    AddHandler cbL3.CheckedChanged, AddressOf ControlNameCbL_CheckedChanged

                    ' m_LockCbChange stays True only while the three phase boxes of this row are
                    ' created and checked, and is cleared right after the branch.
                    m_LockCbChange = True

                    ' The eight branches cover the eight true/false combinations of the three
                    ' phase flags. Each adds the same three sub-items and embedded boxes at
                    ' columns 2 to 4 and differs only in which boxes get checked, mirroring
                    ' PhaseL1 to PhaseL3.
                    If wrItem.PhaseL1 And wrItem.PhaseL2 And wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ' The last argument is the item count before this row is added at the end
                        ' of the loop, which is the index the row will get. For the first row
                        ' after clearing this is 0. The column index must equal the position of
                        ' the sub-item just added.
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                    ElseIf wrItem.PhaseL1 And Not wrItem.PhaseL2 And Not wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                    ElseIf Not wrItem.PhaseL1 And wrItem.PhaseL2 And Not wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                    ElseIf Not wrItem.PhaseL1 And Not wrItem.PhaseL2 And wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                    ElseIf Not wrItem.PhaseL1 And Not wrItem.PhaseL2 And Not wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                    ElseIf wrItem.PhaseL1 And wrItem.PhaseL2 And Not wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                    ElseIf Not wrItem.PhaseL1 And wrItem.PhaseL2 And wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                    ElseIf wrItem.PhaseL1 And Not wrItem.PhaseL2 And wrItem.PhaseL3 Then
                        lvi.SubItems.Add(wrItem.PhaseL1.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL1, lvi, lvi.SubItems(2), 2, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL1.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                        lvi.SubItems.Add(wrItem.PhaseL2.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL2, lvi, lvi.SubItems(3), 3, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL2.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = False
                        lvi.SubItems.Add(wrItem.PhaseL3.ToString & "")
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbL3, lvi, lvi.SubItems(4), 4, ListViewAcAnschlussResults.Items.Count)
                        eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbL3.Name)
                        CType(eingebettet.Control, Galnelio.Controls.CheckBox).Checked = True
                    End If

                    ' Cleared before the length, cross-section and fuse controls are filled. Their
                    ' change handlers are not covered by this lock, only by m_lookSchreibeWerte.
                    m_LockCbChange = False

                    ' Kabellänge ab Wechselrichter
                    lvi.SubItems.Add(wrItem.Kabellaenge.ToString(""))
                    ' Column 5 is a masked numeric box for the cable length. It accepts 0 up to
                    ' 99999999999, with at most 12 characters typed.
                    tbLaenge = New Galnelio.Controls.TextBoxMaskedLanguage
                    tbLaenge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                    tbLaenge.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
                    tbLaenge.Name = "tbKabellaengeAbWR" & wrItem.ID.ToString
                    tbLaenge.MaxLength = 12
                    tbLaenge.SelectAllOnFocus = True
                    tbLaenge.Minimum = 0D
                    tbLaenge.Maximum = 99999999999D
                    tbLaenge.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    ' The handler is attached before the text is written at the end of this block,
                    ' so that write can raise tbKabellaengeAbWR_TextChanged during the fill.
                    AddHandler tbLaenge.TextChanged, AddressOf tbKabellaengeAbWR_TextChanged
                    ' The length sub-item was the sixth added (index 5), so the box sits at column
                    ' 5.
                    ListViewAcAnschlussResults.AddEmbeddedControl(tbLaenge, lvi, lvi.SubItems(5), 5, ListViewAcAnschlussResults.Items.Count)
                    eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(tbLaenge.Name)
                    CType(eingebettet.Control, Galnelio.Controls.TextBoxMaskedLanguage).Text = wrItem.Kabellaenge.ToString("")

                    ' Kabelquerschnitt ab Wechselrichter
                    lvi.SubItems.Add(wrItem.Kabelquerschnitt.ToString(""))
                    ' Column 6 offers the cross-section steps from KabelQuerschnittStufen. Each
                    ' step is added as text, so selection below compares texts, not numbers.
                    cbQuerschnitt = New Galnelio.Controls.ComboBox
                    cbQuerschnitt.Name = "comboKabelquerschnittAbWR" & wrItem.ID.ToString
                    cbQuerschnitt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                    For Each querschnitt As Single In CType(Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen, Decimal())
                        cbQuerschnitt.Items.Add(querschnitt.ToString(""))
                    Next
                    ' The handler is attached before SelectedIndex is set below, so the initial
                    ' selection can raise comboKabelquerschnittAbWR_SelectedIndexChanged.
                    AddHandler cbQuerschnitt.SelectedIndexChanged, AddressOf comboKabelquerschnittAbWR_SelectedIndexChanged
                    ListViewAcAnschlussResults.AddEmbeddedControl(cbQuerschnitt, lvi, lvi.SubItems(6), 6, ListViewAcAnschlussResults.Items.Count)

                    eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name)
                    ' Finds the entry whose text equals the inverter's cross-section. There is no
                    ' Exit For, so a later equal entry would replace an earlier one.
                    For idx As Integer = 0 To CType(eingebettet.Control, Galnelio.Controls.ComboBox).Items.Count - 1
                        If CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).Items(idx).ToString() = wrItem.Kabelquerschnitt.ToString("") Then
                            CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = idx
                        End If
                    Next

                    ' Kein passender Eintrag: minimalen Querschnitt wählen
                    If CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = -1 Then
                        ' Only runs when the stored cross-section is not in the list. Example: a
                        ' stored value outside the steps whose minimal value is listed ends up
                        ' showing that minimal value.
                        For idx As Integer = 0 To CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).Items.Count - 1
                            If CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).Items(idx).ToString() = wrItem.KabelquerschnittMinimal.ToString("") Then
                                CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = idx
                            End If
                        Next
                    End If

                    ' The last fallback is the first step, used when neither the stored nor the
                    ' minimal cross-section has a matching entry.
                    If CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = -1 Then
                        CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbQuerschnitt.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = 0
                    End If

                    ' Spannungsfall
                    lvi.SubItems.Add(wrItem.Spannungsfall.ToString("") & "")

                    ' Sicherungsstufe
                    lvi.SubItems.Add("")
                    ' Column 8 offers the fuse ratings from Sicherungsstufen, added as Decimal
                    ' values. The voltage-drop text took column 7 without a control.
                    cbStufe = New Galnelio.Controls.ComboBox
                    cbStufe.Name = "comboSicherungStufeAbWR" & wrItem.ID.ToString
                    cbStufe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                    For Each stufe As Decimal In CType(Galnelio.Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())
                        cbStufe.Items.Add(stufe)
                    Next
                    AddHandler cbStufe.SelectedIndexChanged, AddressOf comboSicherungStufenAbWR_SelectedIndexChanged
                    ListViewAcAnschlussResults.AddEmbeddedControl(cbStufe, lvi, lvi.SubItems(8), 8, ListViewAcAnschlussResults.Items.Count)
                    eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbStufe.Name)
                    ' cbSicherung refers to the rating combo just embedded, not to a separate fuse
                    ' control.
                    cbSicherung = CType(eingebettet.Control, Galnelio.Controls.ComboBox)

                    ' -1 marks a rating that is not set. It is replaced by the recommended rating
                    ' in the inverter item itself, so the plan keeps the recommended value after
                    ' this call.
                    If wrItem.Sicherungsstufe = -1D Then
                        wrItem.Sicherungsstufe = wrItem.SicherungsstufeEmpfohlen
                    End If

                    For idx As Integer = 0 To cbSicherung.Items.Count - 1
                        ' Compares texts of the Decimal entry and the stored rating and stops at
                        ' the first match.
                        If cbSicherung.Items(idx).ToString() = wrItem.Sicherungsstufe.ToString() Then
                            cbSicherung.SelectedIndex = idx
                            Exit For
                        End If
                    Next

                    If cbSicherung.SelectedIndex = -1 Then
                        For idx As Integer = 0 To cbSicherung.Items.Count - 1
                            ' The second try compares numbers with the first entry of
                            ' Sicherungsstufen. Since the items were added in that order, this
                            ' normally selects index 0, or a later duplicate of that value.
                            If CDbl(cbSicherung.Items(idx).ToString()) = CDbl(CType(Galnelio.Elektrotechnik.Konstanten.Sicherungsstufen, Decimal())(0)) Then
                                cbSicherung.SelectedIndex = idx
                            End If
                        Next
                    End If

                    If cbSicherung.SelectedIndex = -1 Then
                        ' The final fallback when no entry matched in either pass.
                        cbSicherung.SelectedIndex = 0
                    End If

                    ' Sicherungsart
                    lvi.SubItems.Add("")
                    ' Column 9 is the fuse type combo; it is a self-translating combo, but its
                    ' entries are filled as plain texts.
                    cbArt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
                    cbArt.Name = "comboSicherungArtAbWR" & wrItem.ID.ToString
                    cbArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                    ' The entries are the fuse types' names, in the order bieteAlleSicherungstypen gives them.
                    For Each typ As Sicherungstyp In Galnelio.Typ.bieteAlleSicherungstypen()
                        cbArt.Items.Add(typ.ToString())
                    Next
                    AddHandler cbArt.SelectedIndexChanged, AddressOf comboSicherungArtWR_SelectedIndexChanged
                    ListViewAcAnschlussResults.AddEmbeddedControl(cbArt, lvi, lvi.SubItems(9), 9, ListViewAcAnschlussResults.Items.Count)
                    eingebettet = ListViewAcAnschlussResults.GetEmbeddedControl(cbArt.Name)
                    cbSicherungsart = CType(eingebettet.Control, Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass)

                    ' A missing fuse type skips the search and goes straight to the
                    ' SCHMELZSICHERUNG default.
                    If wrItem.SicherungsArt IsNot Nothing Then
                        For idx As Integer = 0 To cbSicherungsart.Items.Count - 1
                            If cbSicherungsart.Items(idx).ToString() = wrItem.SicherungsArt.ToString() Then
                                cbSicherungsart.SelectedIndex = idx
                                Exit For
                            End If
                        Next
                    End If

                    If cbSicherungsart.SelectedIndex = -1 Then
                        For idx As Integer = 0 To cbSicherungsart.Items.Count - 1
                            ' The default is found by text, so it only applies when
                            ' bieteAlleSicherungstypen offers SCHMELZSICHERUNG. Otherwise the next
                            ' step picks the first entry.
                            If cbSicherungsart.Items(idx).ToString() = Sicherungstyp.SCHMELZSICHERUNG.ToString() Then
                                cbSicherungsart.SelectedIndex = idx
                                Exit For
                            End If
                        Next
                    End If

                    If cbSicherungsart.SelectedIndex = -1 Then
                        cbSicherungsart.SelectedIndex = 0
                    End If

                    ' Zuordnung zur Unterverteilung
                    If CDbl(nudAnzahlUnterverteilungen.Text) >= 1 Then
                        lvi.SubItems.Add("")
                        cbUV = New Galnelio.Controls.ComboBox
                        cbUV.Name = "comboUnterverteilungAbWR" & wrItem.ID.ToString
                        cbUV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                        ' One entry per sub-distribution, numbered from 1 up to the count in the
                        ' spin box.
                        For nr As Integer = 1 To CInt(nudAnzahlUnterverteilungen.Text)
                            cbUV.Items.Add(Replace(Translate(""), "", nr.ToString()) & "")
                        Next
                        AddHandler cbUV.SelectedIndexChanged, AddressOf comboUnterverteilung_SelectedIndexChanged
                        ListViewAcAnschlussResults.AddEmbeddedControl(cbUV, lvi, lvi.SubItems(10), 10, ListViewAcAnschlussResults.Items.Count)

                        ' The stored sub-distribution is used as a zero-based index. With 3
                        ' entries, 2 selects the third entry, while 3 or -1 fall back to the
                        ' first. Both sides of And are evaluated.
                        If CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbUV.Name).Control, Galnelio.Controls.ComboBox).Items.Count > wrItem.Unterverteilung And Not (wrItem.Unterverteilung = -1) Then
                            CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbUV.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = wrItem.Unterverteilung
                        Else
                            CType(ListViewAcAnschlussResults.GetEmbeddedControl(cbUV.Name).Control, Galnelio.Controls.ComboBox).SelectedIndex = 0
                        End If
                    End If

                    ' The row is added only after all its sub-items exist. This matches the row
                    ' index passed to AddEmbeddedControl above.
                    ListViewAcAnschlussResults.Items.Add(lvi)
                Next

                ' Unterverteilung
                If p_Anschlussplan.Unterverteilung IsNot Nothing Then
                    ' -1 means not set. The plan's standard ratings are written into the
                    ' sub-distribution before the rating combos are searched, so the standard
                    ' value gets selected when it is listed.
                    If p_Anschlussplan.Unterverteilung.UeberstromschutzNennstrom = -1D Then
                        p_Anschlussplan.Unterverteilung.UeberstromschutzNennstrom = p_Anschlussplan.StandardUeberstromschutzNennstrom
                    End If
                    If p_Anschlussplan.Unterverteilung.TrennschalterNennstrom = -1D Then
                        p_Anschlussplan.Unterverteilung.TrennschalterNennstrom = p_Anschlussplan.StandardTrennschalterNennstrom
                    End If

                    idxUV = -1
                    ' Material and laying method are matched by text, cross-section by Decimal
                    ' value. None of these loops stops at a match, and no match leaves the old
                    ' selection.
                    For Each material As Kabelmaterial In cbUVKabelmaterial.Items
                        idxUV += 1
                        If material.ToString() = p_Anschlussplan.Unterverteilung.Kabelmaterial.ToString() Then
                            cbUVKabelmaterial.SelectedIndex = idxUV
                        End If
                    Next

                    idxUV = -1
                    For Each verlegung As KabelVerlegeart In cbUVVerlegeart.Items
                        idxUV += 1
                        If verlegung.ToString() = p_Anschlussplan.Unterverteilung.Kabelverlegeart.ToString() Then
                            cbUVVerlegeart.SelectedIndex = idxUV
                        End If
                    Next

                    idxUV = -1
                    For Each querschnitt As Decimal In cbUVKabelquerschnitt.Items
                        idxUV += 1
                        If querschnitt = p_Anschlussplan.Unterverteilung.Kabelquerschnitt Then
                            cbUVKabelquerschnitt.SelectedIndex = idxUV
                        End If
                    Next

                    ' The cable length is written as text into the fixed sub-distribution box.
                    tbUVKabellaenge.Text = p_Anschlussplan.Unterverteilung.Kabellaenge.ToString("")

                    ' A missing switch type selects the first entry; otherwise the entry with the
                    ' same text is chosen, and none is chosen when nothing matches.
                    If p_Anschlussplan.Unterverteilung.TrennschalterTyp Is Nothing Then
                        cbUVTrennschalterTyp.SelectedIndex = 0
                    Else
                        idxUV = -1
                        For Each eintrag As String In cbUVTrennschalterTyp.Items
                            idxUV += 1
                            If eintrag = p_Anschlussplan.Unterverteilung.TrennschalterTyp.ToString() Then
                                cbUVTrennschalterTyp.SelectedIndex = idxUV
                                Exit For
                            End If
                        Next
                    End If

                    idxUV = -1
                    ' The entries are read as Decimal and compared with the rating, which by now
                    ' is at least the standard rating in place of -1.
                    For Each nennstrom As Decimal In cbUVTrennschalter.Items
                        idxUV += 1
                        If nennstrom = p_Anschlussplan.Unterverteilung.TrennschalterNennstrom Then
                            cbUVTrennschalter.SelectedIndex = idxUV
                            Exit For
                        End If
                    Next

                    ' Overcurrent protection type and rating follow the same pattern as the switch
                    ' above.
                    If p_Anschlussplan.Unterverteilung.UeberstromschutzTyp Is Nothing Then
                        cbUVUeberstromschutzTyp.SelectedIndex = 0
                    Else
                        idxUV = -1
                        For Each eintrag As String In cbUVUeberstromschutzTyp.Items
                            idxUV += 1
                            If eintrag = p_Anschlussplan.Unterverteilung.UeberstromschutzTyp.ToString() Then
                                cbUVUeberstromschutzTyp.SelectedIndex = idxUV
                                Exit For
                            End If
                        Next
                    End If

                    idxUV = -1
                    For Each nennstrom As Decimal In cbUVUeberstromschutz.Items
                        idxUV += 1
                        If nennstrom = p_Anschlussplan.Unterverteilung.UeberstromschutzNennstrom Then
                            cbUVUeberstromschutz.SelectedIndex = idxUV
                            Exit For
                        End If
                    Next
                End If

                ' Hauptverteilung
                If p_Anschlussplan.Hauptverteilung IsNot Nothing Then
                    ' The main distribution only gets the overcurrent standard rating; it has no
                    ' switch controls here.
                    If p_Anschlussplan.Hauptverteilung.UeberstromschutzNennstrom = -1D Then
                        p_Anschlussplan.Hauptverteilung.UeberstromschutzNennstrom = p_Anschlussplan.StandardUeberstromschutzNennstrom
                    End If

                    idxHV = -1
                    ' Same text and value matching as for the sub-distribution, using the HV
                    ' combos.
                    For Each material As Kabelmaterial In cbHVKabelmaterial.Items
                        idxHV += 1
                        If material.ToString() = p_Anschlussplan.Hauptverteilung.Kabelmaterial.ToString() Then
                            cbHVKabelmaterial.SelectedIndex = idxHV
                        End If
                    Next

                    idxHV = -1
                    For Each verlegung As KabelVerlegeart In cbHVVerlegeart.Items
                        idxHV += 1
                        If verlegung.ToString() = p_Anschlussplan.Hauptverteilung.Kabelverlegeart.ToString() Then
                            cbHVVerlegeart.SelectedIndex = idxHV
                        End If
                    Next

                    idxHV = -1
                    For Each querschnitt As Decimal In cbHVKabelquerschnitt.Items
                        idxHV += 1
                        If querschnitt = p_Anschlussplan.Hauptverteilung.Kabelquerschnitt Then
                            cbHVKabelquerschnitt.SelectedIndex = idxHV
                        End If
                    Next

                    ' The main distribution cable length is written as text.
                    tbHVKabellaenge.Text = p_Anschlussplan.Hauptverteilung.Kabellaenge.ToString("")

                    ' A missing protection type selects the first entry; otherwise the first entry
                    ' with the same text is chosen.
                    If p_Anschlussplan.Hauptverteilung.UeberstromschutzTyp Is Nothing Then
                        cbHVUeberstromschutzTyp.SelectedIndex = 0
                    Else
                        idxHV = -1
                        For Each eintrag As String In cbHVUeberstromschutzTyp.Items
                            idxHV += 1
                            If eintrag = p_Anschlussplan.Hauptverteilung.UeberstromschutzTyp.ToString() Then
                                cbHVUeberstromschutzTyp.SelectedIndex = idxHV
                                Exit For
                            End If
                        Next
                    End If

                    idxHV = -1
                    ' Selects the main distribution rating, which was replaced by the standard
                    ' rating if it was -1.
                    For Each nennstrom As Decimal In cbHVUeberstromschutz.Items
                        idxHV += 1
                        If nennstrom = p_Anschlussplan.Hauptverteilung.UeberstromschutzNennstrom Then
                            cbHVUeberstromschutz.SelectedIndex = idxHV
                            Exit For
                        End If
                    Next

                    If p_Anschlussplan.Hauptverteilung.UeberstromschutzTyp Is Nothing Then
                        cbHVUeberstromschutzTyp.SelectedIndex = 0
                    Else
                        idxHV = -1
                        For Each eintrag As String In cbHVUeberstromschutzTyp.Items
                            idxHV += 1
                            If eintrag = p_Anschlussplan.Hauptverteilung.UeberstromschutzTyp.ToString() Then
                                cbHVUeberstromschutzTyp.SelectedIndex = idxHV
                                Exit For
                            End If
                        Next
                    End If

                    idxHV = -1
                    For Each nennstrom As Decimal In cbHVUeberstromschutz.Items
                        idxHV += 1
                        If nennstrom = p_Anschlussplan.Hauptverteilung.UeberstromschutzNennstrom Then
                            cbHVUeberstromschutz.SelectedIndex = idxHV
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Ends the update begun before the fill, so the list repaints once with all rows.
            ListViewAcAnschlussResults.EndUpdate()

            If p_Anschlussplan IsNot Nothing Then
                ' The even-distribution box is set while m_lookSchreibeWerte is still True, so
                ' change handlers that check that flag see a fill in progress.
                cbGleichmaessigeVerteilung.Checked = p_Anschlussplan.GleichmaessigeVerteilung
            End If

            'OK
            m_lookSchreibeWerte = False

            ' Runs only after every inverter row exists, with the whole plan, and after the guard, under which it returns at once.
            schreibeWerteUnterverteilungen(p_Anschlussplan)

            ' Checks the plan after every control is filled and the sub-distributions are written.
            ' It also runs when the inverter array was Nothing and the view was only cleared.
            pruefeAnschlussplan(p_Anschlussplan)

        End Sub

#End Region

    End Class

End Namespace
