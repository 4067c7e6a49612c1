' Builds one row of input controls in the scrolling PanelKredite for a credit, either a new Kredit
' or an existing entry of the project's KreditListe. The row's controls are laid out left to
' right, each one placed after the widths of the ones before it. Each row's handlers are wired
' before any values are loaded. The row's controls are stored as one list in m_KreditControls and
' its Kredit is appended to m_Credits, so both collections grow together. The combo boxes are then
' filled by the InitComboBox methods and the amount is taken from the credit before the controls
' join the panel.
Imports Galnelio.Wirtschaftlichkeit.Konverter

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

#Region "Konstanten"
#End Region

#Region "fields"

#End Region

#Region "methods"

    ''' <summary>
    ''' Formularfelder des Kredits anzeigen
    ''' </summary>
    Private Sub ShowCreditForm(Optional ByVal p_creditId As Integer = -1)
        ' Zero-based row index: it decides the row's vertical position and, plus one, the suffix
        ' of every control name in the row.
        Dim ix As Integer ' Index des Kredits

        Dim txtAuszahlen As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Dim cmbAuszahlung As Galnelio.Controls.ComboBox
        Dim numFinanzierungsanteil As Galnelio.Controls.NumericUpDown
        Dim cmbVariante As Galnelio.Controls.ComboBox
        Dim cmbKredit As Galnelio.Controls.ComboBox
        Dim btnDelete As Galnelio.Controls.ButtonLanguage
        Dim lbFinanzierungsanteil As Label
        Dim kredit As Kredit
        Dim kreditControls As List(Of Control)

        ' The default of -1 means a new, empty Kredit appended as row m_AnzahlKredite; any other
        ' value is read from KreditListe and reuses that position as the row index.
        If p_creditId = -1 Then
            kredit = New Kredit
            ix = m_AnzahlKredite
        Else
            kredit = m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe(p_creditId)
            ix = p_creditId
        End If

        ' add combo box with kredit selection
        cmbKredit = New Galnelio.Controls.ComboBox
        cmbKredit.DropDownStyle = ComboBoxStyle.DropDownList
        cmbKredit.DropDownWidth = 210
        cmbKredit.Font = Galnelio.Globals.Fonts.Standard
        ' Twelve empty entries are put in before InitComboBoxCredit receives this combo box.
        cmbKredit.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", ""})
        ' Rows are 28 pixels apart, so row ix = 2 starts at y = 5 + 56 = 61. AutoScrollPosition.X
        ' and .Y are zero or negative, so adding them lines a new row up with rows already shifted by
        ' horizontal and vertical scrolling.
        cmbKredit.Location = New Point(0 + PanelKredite.AutoScrollPosition.X, 5 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        ' Names are one-based while ix is zero-based, so row 0 gets the suffix "1".
        cmbKredit.Name = c_NameComboKredit & CStr(ix + 1)
        cmbKredit.Size = New Size(210, 23)
        cmbKredit.TabIndex = 88

        ' add combo box with variant selection
        cmbVariante = New Galnelio.Controls.ComboBox
        cmbVariante.DropDownStyle = ComboBoxStyle.DropDownList
        cmbVariante.DropDownWidth = 88
        cmbVariante.Font = Galnelio.Globals.Fonts.Standard
        cmbVariante.Items.AddRange(New Object() {"", "", "", "", "", ""})
        ' Each control starts 3 pixels after the previous one ends, so every Size must be set
        ' before the next control's Location is computed. The resulting x offsets are 0, 213, 304,
        ' 433, 561 and 670, before scrolling.
        cmbVariante.Location = New Point(cmbKredit.Width + 3 + PanelKredite.AutoScrollPosition.X, 5 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        cmbVariante.Name = c_NameComboVariante & CStr(ix + 1)
        cmbVariante.Size = New Size(88, 23)
        cmbVariante.TabIndex = 89

        ' add combo box with timeframe selection
        cmbAuszahlung = New Galnelio.Controls.ComboBox
        cmbAuszahlung.DropDownStyle = ComboBoxStyle.DropDownList
        cmbAuszahlung.DropDownWidth = 126
        cmbAuszahlung.Font = Galnelio.Globals.Fonts.Standard
        cmbAuszahlung.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", ""})
        cmbAuszahlung.Location = New Point(cmbKredit.Width + 3 + cmbVariante.Width + 3 + PanelKredite.AutoScrollPosition.X, 5 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        cmbAuszahlung.Name = c_NameComboAuszahlung & CStr(ix + 1)
        cmbAuszahlung.Size = New Size(126, 23)
        cmbAuszahlung.TabIndex = 90

        ' add Auszahlungsbetrag
        txtAuszahlen = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        ' No decimal places with a maximum of 9999999, so the payout amount is entered as a whole
        ' number of up to seven digits.
        txtAuszahlen.DecimalPlaces = 0
        txtAuszahlen.DescWidth = 10
        txtAuszahlen.DescText = ""
        txtAuszahlen.LineHeight = 23
        txtAuszahlen.Location = New Point(cmbKredit.Width + 3 + cmbVariante.Width + 3 + cmbAuszahlung.Width + 3 + PanelKredite.AutoScrollPosition.X, 5 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        txtAuszahlen.Name = c_NameLabAuszahlungsbetrag & CStr(ix + 1)
        txtAuszahlen.Size = New Size(125, 23)
        txtAuszahlen.TabIndex = 12
        txtAuszahlen.Text = ""
        txtAuszahlen.UnitText = ""
        txtAuszahlen.UnitMargin = 0
        txtAuszahlen.UnitWidth = 10
        txtAuszahlen.ValueWidth = 115
        txtAuszahlen.Format = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        txtAuszahlen.Maximum = 9999999
        txtAuszahlen.DescWidth = 10
        txtAuszahlen.ShowUnit = True

        ' add Numeric Up Down "Finanzierungsanteil"
        numFinanzierungsanteil = New Galnelio.Controls.NumericUpDown
        ' The y offset is 6 instead of 5 because this control is 20 pixels high, one pixel lower
        ' than the 23-pixel controls of the row.
        numFinanzierungsanteil.Location = New Point(cmbKredit.Width + 3 + cmbVariante.Width + 3 + cmbAuszahlung.Width + 3 + txtAuszahlen.Width + 3 + PanelKredite.AutoScrollPosition.X, 6 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        numFinanzierungsanteil.Name = c_NameNumericUpDownFinanzierungsanteil & CStr(ix + 1)
        numFinanzierungsanteil.Value = 0D
        numFinanzierungsanteil.Size = New Size(106, 20)
        numFinanzierungsanteil.TabIndex = 92
        numFinanzierungsanteil.DecimalPlaces = 2
        ' Range 0 to 100 with two decimals, shown with the "%" label placed to its right.
        numFinanzierungsanteil.Maximum = 100D
        numFinanzierungsanteil.TextAlign = HorizontalAlignment.Right

        ' add Label "Finanzierungsanteil"
        lbFinanzierungsanteil = New Label
        lbFinanzierungsanteil.AutoSize = True
        ' The label sits 4 pixels below the row's top.
        lbFinanzierungsanteil.Location = New Point(cmbKredit.Width + 3 + cmbVariante.Width + 3 + cmbAuszahlung.Width + 3 + txtAuszahlen.Width + 3 + numFinanzierungsanteil.Width + 3 + PanelKredite.AutoScrollPosition.X, 9 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        lbFinanzierungsanteil.Name = c_NameNumericUpDownFinanzierungsanteil & " Label" & CStr(ix + 1)
        lbFinanzierungsanteil.Size = New Size(15, 13)
        lbFinanzierungsanteil.TabIndex = 93
        lbFinanzierungsanteil.Text = "%"

        ' add delete button for each Kredit
        btnDelete = New Galnelio.Controls.ButtonLanguage
        btnDelete.Location = New Point(cmbKredit.Width + 3 + cmbVariante.Width + 3 + cmbAuszahlung.Width + 3 + txtAuszahlen.Width + 3 + numFinanzierungsanteil.Width + 3 + lbFinanzierungsanteil.Width + 3 + PanelKredite.AutoScrollPosition.X, 5 + ix * 28 + PanelKredite.AutoScrollPosition.Y)
        btnDelete.Name = c_NameButtonDelete & CStr(ix + 1)
        btnDelete.Size = New Size(23, 23)
        btnDelete.TabIndex = 168
        btnDelete.SetTextLanguage("")

        ' The same handler methods are attached to every row, so each handler has only the sender
        ' to tell which row raised the event.
        AddHandler btnDelete.Click, AddressOf CreditDelete
        AddHandler cmbKredit.SelectedIndexChanged, AddressOf CreditChanged
        AddHandler cmbVariante.SelectedIndexChanged, AddressOf VariantChanged
        AddHandler txtAuszahlen.Changed, AddressOf AuszahlungsbetragChanged
        AddHandler cmbAuszahlung.SelectedIndexChanged, AddressOf AuszahlungChanged
        AddHandler numFinanzierungsanteil.ValueChanged, AddressOf FinanzierungsanteilChanged

        ' neu erstellte Controls müssen auch in der Liste sein, die die Namen zu sehen kriegt
        kreditControls = New List(Of Control)
        kreditControls.Add(cmbKredit)
        kreditControls.Add(cmbVariante)
        kreditControls.Add(cmbAuszahlung)
        kreditControls.Add(txtAuszahlen)
        kreditControls.Add(numFinanzierungsanteil)
        kreditControls.Add(lbFinanzierungsanteil)
        kreditControls.Add(btnDelete)
        m_KreditControls.Add(kreditControls)

        ' m_Credits(ix) further down reads the credit just added only if m_Credits held exactly ix
        ' entries before this Add.
        m_Credits.Add(kredit)

        ' These calls come after the Kredit is in m_Credits and after the handlers are attached,
        ' and each receives the row index.
        Me.InitComboBoxCredit(ix, cmbKredit)
        Me.InitComboBoxVariant(ix, cmbVariante)
        Me.InitComboBoxYear(ix, cmbAuszahlung)

        ' For a new Kredit this shows whatever Auszahlbetrag a fresh instance holds.
        txtAuszahlen.Value = m_Credits(ix).Auszahlbetrag

        ' The controls are added to the panel last, with positions that already include the scroll
        ' offset.
        PanelKredite.Controls.Add(numFinanzierungsanteil)
        PanelKredite.Controls.Add(cmbVariante)
        PanelKredite.Controls.Add(cmbKredit)
        PanelKredite.Controls.Add(cmbAuszahlung)
        PanelKredite.Controls.Add(txtAuszahlen)
        PanelKredite.Controls.Add(btnDelete)
        PanelKredite.Controls.Add(lbFinanzierungsanteil)
    End Sub

#End Region

End Class
End Namespace
