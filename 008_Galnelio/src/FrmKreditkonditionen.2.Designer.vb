Partial Class FrmKreditkonditionen
    Inherits FrmBase

    Private Sub InitializeComponent1(ByRef obj As Projekt)
        Dim yPos As Integer
        Dim iVariante, iControl, iEntfernen, iZeile As Integer
        Dim variante As Galnelio.Wirtschaftlichkeit.Konverter.Variante
        Dim variantenControls As List(Of Control)

        yPos = 0
        If m_VariantenControls IsNot Nothing Then
            For iVariante = 0 To m_VariantenControls.Count - 1
                For iControl = 0 To m_VariantenControls(iVariante).Count - 1
                    m_VariantenControls(iVariante)(iControl).Dispose()
                Next
            Next
        End If
        m_VariantenControls = New List(Of List(Of Control))
        m_Varianten = New List(Of Galnelio.Wirtschaftlichkeit.Konverter.Variante)
        If m_ZuentfernendenControls IsNot Nothing Then
            For iEntfernen = 0 To m_ZuentfernendenControls.Count - 1
                m_ZuentfernendenControls(iEntfernen).Dispose()
            Next
        End If
        m_ZuentfernendenControls = New List(Of Control)

        For iZeile = 0 To m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Count - 1
            Dim lblZinsbindungEinheit As Galnelio.Controls.LabelLanguage = New Galnelio.Controls.LabelLanguage
            Dim txbZinsbindung As Galnelio.Controls.TextBoxDescValueUnitLanguage = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Dim lblTilgungsfreiEinheit As Galnelio.Controls.LabelLanguage = New Galnelio.Controls.LabelLanguage
            Dim txbTilgungsfrei As Galnelio.Controls.TextBoxDescValueUnitLanguage = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Dim lblLaufzeitEinheit As Galnelio.Controls.LabelLanguage = New Galnelio.Controls.LabelLanguage
            Dim txbLaufzeit As Galnelio.Controls.TextBoxDescValueUnitLanguage = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Dim nudZinssatz As Galnelio.Controls.NumericUpDown = New Galnelio.Controls.NumericUpDown
            Dim lblZinssatzEinheit As Galnelio.Controls.LabelLanguage = New Galnelio.Controls.LabelLanguage
            Dim btnLoeschen As Galnelio.Controls.ButtonLanguage = New Galnelio.Controls.ButtonLanguage
            Dim txbBezeichnung As Galnelio.Controls.TextBox = New Galnelio.Controls.TextBox
            '
            'txbBezeichnung
            '
            txbBezeichnung.Location = New Point(4, yPos + iZeile * 28)
            txbBezeichnung.Name = "" & (iZeile + 1)
            txbBezeichnung.Size = New Size(100, 23)
            txbBezeichnung.TabIndex = 192
            '
            'lblZinsbindungEinheit
            '
            lblZinsbindungEinheit.BackColor = Color.Transparent
            lblZinsbindungEinheit.ForeColor = SystemColors.ControlText
            lblZinsbindungEinheit.Location = New Point(498, yPos + iZeile * 28)
            lblZinsbindungEinheit.Name = "" & (iZeile + 1)
            lblZinsbindungEinheit.Size = New Size(42, 23)
            lblZinsbindungEinheit.TabIndex = 201
            lblZinsbindungEinheit.Text = ""
            lblZinsbindungEinheit.TextDefault = ""
            '
            'txbZinsbindung
            '
            txbZinsbindung.Spacing = 0
            txbZinsbindung.ControlHeight = 23
            txbZinsbindung.Location = New Point(396, yPos + iZeile * 28)
            txbZinsbindung.MaxLength = 5
            txbZinsbindung.Name = "" & (iZeile + 1)
            txbZinsbindung.Size = New Size(100, 23)
            txbZinsbindung.TabIndex = 200
            txbZinsbindung.TextFormat = ""
            txbZinsbindung.TextDescription = ""
            txbZinsbindung.TextUnit = ""
            txbZinsbindung.WidthDescription = 0
            txbZinsbindung.WidthUnit = 0
            txbZinsbindung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
            txbZinsbindung.Value = 100D
            txbZinsbindung.ValueAlignRight = True
            txbZinsbindung.ValueOnly = True
            '
            'lblTilgungsfreiEinheit
            '
            lblTilgungsfreiEinheit.BackColor = Color.Transparent
            lblTilgungsfreiEinheit.ForeColor = SystemColors.ControlText
            lblTilgungsfreiEinheit.Location = New Point(357, yPos + iZeile * 28)
            lblTilgungsfreiEinheit.Name = "" & (iZeile + 1)
            lblTilgungsfreiEinheit.Size = New Size(42, 23)
            lblTilgungsfreiEinheit.TabIndex = 198
            lblTilgungsfreiEinheit.Text = ""
            lblTilgungsfreiEinheit.TextDefault = ""
            '
            'txbTilgungsfrei
            '
            txbTilgungsfrei.Spacing = 0
            txbTilgungsfrei.ControlHeight = 23
            txbTilgungsfrei.Location = New Point(254, yPos + iZeile * 28)
            txbTilgungsfrei.MaxLength = 5
            txbTilgungsfrei.Name = "" & (iZeile + 1)
            txbTilgungsfrei.Size = New Size(100, 23)
            txbTilgungsfrei.TabIndex = 197
            txbTilgungsfrei.TextFormat = ""
            txbTilgungsfrei.TextDescription = ""
            txbTilgungsfrei.TextUnit = ""
            txbTilgungsfrei.WidthDescription = 0
            txbTilgungsfrei.WidthUnit = 0
            txbTilgungsfrei.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
            txbTilgungsfrei.Value = 100D
            txbTilgungsfrei.ValueAlignRight = True
            txbTilgungsfrei.ValueOnly = True
            '
            'lblLaufzeitEinheit
            '
            lblLaufzeitEinheit.BackColor = Color.Transparent
            lblLaufzeitEinheit.ForeColor = SystemColors.ControlText
            lblLaufzeitEinheit.Location = New Point(216, yPos + iZeile * 28)
            lblLaufzeitEinheit.Name = "" & (iZeile + 1)
            lblLaufzeitEinheit.Size = New Size(42, 23)
            lblLaufzeitEinheit.TabIndex = 195
            lblLaufzeitEinheit.Text = ""
            lblLaufzeitEinheit.TextDefault = ""
            '
            'txbLaufzeit
            '
            txbLaufzeit.Spacing = 0
            txbLaufzeit.ControlHeight = 23
            txbLaufzeit.Location = New Point(115, yPos + iZeile * 28)
            txbLaufzeit.MaxLength = 5
            txbLaufzeit.Name = "" & (iZeile + 1)
            txbLaufzeit.Size = New Size(100, 23)
            txbLaufzeit.TabIndex = 194
            txbLaufzeit.TextFormat = ""
            txbLaufzeit.TextDescription = ""
            txbLaufzeit.TextUnit = ""
            txbLaufzeit.WidthDescription = 0
            txbLaufzeit.WidthUnit = 0
            txbLaufzeit.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
            txbLaufzeit.Value = 100D
            txbLaufzeit.ValueAlignRight = True
            txbLaufzeit.ValueOnly = True
            '
            'nudZinssatz
            '
            nudZinssatz.Location = New Point(544, yPos + iZeile * 28)
            nudZinssatz.Name = "" & (iZeile + 1)
            nudZinssatz.Size = New Size(100, 21)
            nudZinssatz.TabIndex = 203
            nudZinssatz.TextAlign = HorizontalAlignment.Right
            nudZinssatz.DecimalPlaces = 2
            nudZinssatz.Increment = 0.5D
            '
            'lblZinssatzEinheit
            '
            lblZinssatzEinheit.BackColor = Color.Transparent
            lblZinssatzEinheit.ForeColor = SystemColors.ControlText
            lblZinssatzEinheit.Location = New Point(644, yPos + iZeile * 28)
            lblZinssatzEinheit.Name = "" & (iZeile + 1)
            lblZinssatzEinheit.Size = New Size(20, 23)
            lblZinssatzEinheit.TabIndex = 204
            lblZinssatzEinheit.Text = ""
            lblZinssatzEinheit.TextDefault = ""
            '
            'btnLoeschen
            '
            btnLoeschen.BackColor = Color.FromArgb(243, 243, 230)
            btnLoeschen.ForeColor = Color.FromArgb(0, 0, 0)
            btnLoeschen.Location = New Point(665, yPos + iZeile * 28)
            btnLoeschen.Name = "" & (iZeile + 1)
            btnLoeschen.Size = New Size(60, 20)
            btnLoeschen.TabIndex = 204
            btnLoeschen.Text = ""
            '
            Me.Panel1.Controls.Add(txbBezeichnung)
            Me.Panel1.Controls.Add(lblZinsbindungEinheit)
            Me.Panel1.Controls.Add(txbZinsbindung)
            Me.Panel1.Controls.Add(lblTilgungsfreiEinheit)
            Me.Panel1.Controls.Add(txbTilgungsfrei)
            Me.Panel1.Controls.Add(lblLaufzeitEinheit)
            Me.Panel1.Controls.Add(txbLaufzeit)
            Me.Panel1.Controls.Add(nudZinssatz)
            Me.Panel1.Controls.Add(lblZinssatzEinheit)
            Me.Panel1.Controls.Add(btnLoeschen)

            variantenControls = New List(Of Control)
            variantenControls.Add(txbBezeichnung)
            variantenControls.Add(lblZinsbindungEinheit)
            variantenControls.Add(txbZinsbindung)
            variantenControls.Add(lblTilgungsfreiEinheit)
            variantenControls.Add(txbTilgungsfrei)
            variantenControls.Add(lblLaufzeitEinheit)
            variantenControls.Add(txbLaufzeit)
            variantenControls.Add(nudZinssatz)
            variantenControls.Add(lblZinssatzEinheit)
            variantenControls.Add(btnLoeschen)
            m_VariantenControls.Add(variantenControls)
            AddHandler btnLoeschen.Click, AddressOf VariantDelete

            variante = m_listeKonditionen(m_SelectedConditionIndex).VariantenListe(iZeile)
            m_Varianten.Add(variante)
            ' The row's columns are those of a new row (buVariantNeu_Click) and of the save
            ' (SaveKreditKonditionen): loan amount at 115, payout at 254, nominal rate at 396, term at 544.
            txbBezeichnung.Text = variante.Bezeichnung
            txbLaufzeit.Text = CStr(variante.Darlehenssumme)
            txbTilgungsfrei.Text = CStr(variante.Auszahlung)
            txbZinsbindung.Text = CStr(variante.Nominalzins)
            nudZinssatz.Value = variante.Laufzeit
        Next
        m_AnzahlVariante = m_listeKonditionen(m_SelectedConditionIndex).VariantenListe.Count
    End Sub

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBox2 As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDown1 As Galnelio.Controls.NumericUpDown
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage12 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage13 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage14 As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDown2 As Galnelio.Controls.NumericUpDown
    Friend WithEvents ButtonLanguage1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonLanguage2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonLanguage3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ComboBox3 As Galnelio.Controls.ComboBox
    Friend WithEvents ButtonLanguage4 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents TextBoxMaskedLanguage1 As Galnelio.Controls.TextBoxMaskedLanguage
End Class
