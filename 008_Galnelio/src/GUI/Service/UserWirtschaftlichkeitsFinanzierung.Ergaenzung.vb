' Builds the page's controls in code: InitializeComponent creates one group box per section with
' Gruppe and fills it row by row with Zeile. Each group's Tag serves as the running row count that
' places the next row and sets the box height. The groups are docked to the top and added in
' reverse, so the first section appears at the top. Fields that loading and saving address under
' two names are assigned the same control instance.
Namespace GUI.Service

    ''' <summary>
    ''' Die Seite hat kein InitializeComponent: ihre Designer-Teile deklarieren die Controls nur. Hier
    ''' entstehen die Controls, die das Laden (schreibeWerteAufGui, .7) und das Speichern (SaveMe, .5)
    ''' der Seite füllen und lesen, in ihrer schlichtesten Form: ein Bereich (die Gruppen des Designers)
    ''' je Abschnitt, darin Zeilen aus Beschriftung und Feld. Wo Laden und Speichern dasselbe Feld unter
    ''' zwei Namen ansprechen, zeigen beide Namen auf dasselbe Control.
    ''' </summary>
    Partial Public Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

        Public Sub New()
            MyBase.New()
            ' Calls the private InitializeComponent in this file, which creates every field before
            ' any other code reads them.
            Me.InitializeComponent()
        End Sub

        ''' <summary>
        ''' Vertical distance in pixels between two rows of a group.
        ''' </summary>
        Private Const c_ZeilenHoehe As Integer = 26

        ''' <summary>Legt in p_Gruppe eine Zeile an: Beschriftung p_Text links, das Feld rechts daneben.</summary>
        Private Shared Sub Zeile(ByVal p_Gruppe As Galnelio.Controls.GroupBoxLanguage, ByVal p_Text As String, ByVal p_Feld As System.Windows.Forms.Control)
            ' The row's top comes from the rows already placed: with Tag = 2, it is 24 + 2 * 26 =
            ' 76, and the label sits at 79.
            Dim l_Top As Integer = 24 + CInt(p_Gruppe.Tag) * c_ZeilenHoehe
            Dim l_Beschriftung As New Galnelio.Controls.LabelLanguage
            l_Beschriftung.TextKey = p_Text
            l_Beschriftung.Text = p_Text
            l_Beschriftung.Location = New System.Drawing.Point(8, l_Top + 3)
            l_Beschriftung.Size = New System.Drawing.Size(260, 20)
            p_Feld.Location = New System.Drawing.Point(270, l_Top)
            ' Check boxes always get a width of 150; other fields are widened only if they are
            ' narrower than 150.
            If p_Feld.Width < 150 OrElse TypeOf p_Feld Is System.Windows.Forms.CheckBox Then p_Feld.Width = 150
            p_Gruppe.Controls.Add(l_Beschriftung)
            p_Gruppe.Controls.Add(p_Feld)
            ' Counts this row, so the group ends 34 + rows * 26 pixels high, for example 112 after
            ' three rows.
            p_Gruppe.Tag = CInt(p_Gruppe.Tag) + 1
            p_Gruppe.Height = 34 + CInt(p_Gruppe.Tag) * c_ZeilenHoehe
        End Sub

        Private Shared Function Gruppe(ByVal p_Text As String) As Galnelio.Controls.GroupBoxLanguage
            Dim l_Gruppe As New Galnelio.Controls.GroupBoxLanguage
            l_Gruppe.TextKey = p_Text
            ' The row count starts at zero, so the first row sits at 24.
            l_Gruppe.Tag = 0
            l_Gruppe.Dock = System.Windows.Forms.DockStyle.Top
            Return l_Gruppe
        End Function

        Private Sub InitializeComponent()
            Me.SuspendLayout()
            Me.AutoScroll = True

            ' Anlage und Einspeisevergütung
            Me.grpInstallation = Gruppe("Anlage")
            Me.txtLeistung = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtSpezifischerErtrag = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.cboMonat = New Galnelio.Controls.ComboBox
            Me.cboMonat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            For l_Monat As Integer = 1 To 12
                Me.cboMonat.Items.Add(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(l_Monat))
            Next
            ' schreibeWerteAufGui sucht das Jahr der Inbetriebnahme in der Liste, sonst gilt das laufende Jahr
            Me.cboJahr = New Galnelio.Controls.ComboBox
            For l_Jahr As Integer = 2000 To Now.Year + 1
                Me.cboJahr.Items.Add(l_Jahr.ToString())
            Next
            ' der Eigenverbrauchsanteil ist die Direktverbrauchsquote der Eigenverbrauchs-Eingaben, die unter der Anlage stehen
            Me.UserWirtschaftlichkeitEigenverbrauch1 = New UserWirtschaftlichkeitEigenverbrauch With {.Dock = System.Windows.Forms.DockStyle.Top}
            Me.numEigenverbrauch = Me.UserWirtschaftlichkeitEigenverbrauch1.nudDirektverbrauchsquote
            Me.txtVerguetungssatz = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtVerguetungsdauer = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.cboAnlagenart = New Galnelio.Controls.ComboBox
            Me.ctrnumVerguetungJahreStufe1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Me.ctrnumVerguetungCentStufe1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Me.ctrnumVerguetungJahreStufe2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Me.ctrnumVerguetungCentStufe2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Me.ctrnumVerguetungJahreStufe3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            Me.ctrnumVerguetungCentStufe3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
            For Each l_Stufe As Galnelio.Controls.TextBoxDescValueUnitLanguage In New Galnelio.Controls.TextBoxDescValueUnitLanguage() {Me.ctrnumVerguetungJahreStufe1, Me.ctrnumVerguetungJahreStufe2, Me.ctrnumVerguetungJahreStufe3}
                l_Stufe.UnitText = "Jahre"
            Next
            For Each l_Stufe As Galnelio.Controls.TextBoxDescValueUnitLanguage In New Galnelio.Controls.TextBoxDescValueUnitLanguage() {Me.ctrnumVerguetungCentStufe1, Me.ctrnumVerguetungCentStufe2, Me.ctrnumVerguetungCentStufe3}
                l_Stufe.UnitText = "ct/kWh"
            Next
            Zeile(Me.grpInstallation, "Anlagenleistung (kWp)", Me.txtLeistung)
            Zeile(Me.grpInstallation, "Spezifischer Ertrag (kWh/kWp)", Me.txtSpezifischerErtrag)
            Zeile(Me.grpInstallation, "Inbetriebnahme Monat", Me.cboMonat)
            Zeile(Me.grpInstallation, "Inbetriebnahme Jahr", Me.cboJahr)
            Zeile(Me.grpInstallation, "Vergütungssatz (EUR/kWh)", Me.txtVerguetungssatz)
            Zeile(Me.grpInstallation, "Vergütungsdauer (Jahre)", Me.txtVerguetungsdauer)
            Zeile(Me.grpInstallation, "Anlagenart", Me.cboAnlagenart)
            Zeile(Me.grpInstallation, "Vergütungsstufe 1: Dauer", Me.ctrnumVerguetungJahreStufe1)
            Zeile(Me.grpInstallation, "Vergütungsstufe 1: Vergütung", Me.ctrnumVerguetungCentStufe1)
            Zeile(Me.grpInstallation, "Vergütungsstufe 2: Dauer", Me.ctrnumVerguetungJahreStufe2)
            Zeile(Me.grpInstallation, "Vergütungsstufe 2: Vergütung", Me.ctrnumVerguetungCentStufe2)
            Zeile(Me.grpInstallation, "Vergütungsstufe 3: Dauer", Me.ctrnumVerguetungJahreStufe3)
            Zeile(Me.grpInstallation, "Vergütungsstufe 3: Vergütung", Me.ctrnumVerguetungCentStufe3)

            ' Kosten: Anschaffung und Investitionssumme sind dieselbe Summe (die pauschalen Investitionskosten),
            ' die sonstigen Kosten lädt die Seite als txtSonstige und speichert sie als txtSonstigeKosten
            Me.grpkosten = Gruppe("Kosten")
            Me.txtAnschaffung = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtInvestition = Me.txtAnschaffung
            Me.txtWartung = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtVersicherung = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtSonstige = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtSonstigeKosten = Me.txtSonstige
            Zeile(Me.grpkosten, "Anschaffung / Investitionssumme (EUR)", Me.txtAnschaffung)
            Zeile(Me.grpkosten, "Wartung (EUR/Jahr)", Me.txtWartung)
            Zeile(Me.grpkosten, "Versicherung (EUR/Jahr)", Me.txtVersicherung)
            Zeile(Me.grpkosten, "Sonstige Kosten (EUR/Jahr)", Me.txtSonstige)

            ' Steuern
            Me.grpSteuern = Gruppe("Steuern")
            Me.nudSteuersatz = New Galnelio.Controls.NumericUpDown
            Me.chkVorsteuerabzug = New Galnelio.Controls.CheckBoxLanguage
            Me.chkGewerbesteuer = New Galnelio.Controls.CheckBoxLanguage
            Me.nudHebesatz = New Galnelio.Controls.NumericUpDown
            Me.nudHebesatz.Maximum = 1000
            Me.cboBundesland = New Galnelio.Controls.ComboBox
            Me.cboSteuerzahler = New Galnelio.Controls.ComboBox
            Me.cboSteuerzahler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboSteuerzahler.Items.AddRange(New Object() {"Einzelperson", "Körperschaft"})
            Me.nudEinkommensteuer = New Galnelio.Controls.NumericUpDown
            Me.nudKoerperschaftsteuer = New Galnelio.Controls.NumericUpDown
            Me.nudSoli = New Galnelio.Controls.NumericUpDown
            Me.txtKirchensteuer = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtSonstigeSteuer = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtUeberschussbeteiligung = New Galnelio.Controls.TextBoxMaskedLanguage
            Zeile(Me.grpSteuern, "Umsatzsteuersatz (%)", Me.nudSteuersatz)
            Zeile(Me.grpSteuern, "Umsatzsteuerpflichtig, Vorsteuerabzug", Me.chkVorsteuerabzug)
            Zeile(Me.grpSteuern, "Gewerbesteuerpflichtig", Me.chkGewerbesteuer)
            Zeile(Me.grpSteuern, "Hebesatz (%)", Me.nudHebesatz)
            Zeile(Me.grpSteuern, "Bundesland", Me.cboBundesland)
            Zeile(Me.grpSteuern, "Steuerzahler", Me.cboSteuerzahler)
            Zeile(Me.grpSteuern, "Einkommen-/Ertragsteuer (%)", Me.nudEinkommensteuer)
            Zeile(Me.grpSteuern, "Körperschaftsteuer (%)", Me.nudKoerperschaftsteuer)
            Zeile(Me.grpSteuern, "Solidaritätszuschlag (%)", Me.nudSoli)
            Zeile(Me.grpSteuern, "Kirchensteuer (%)", Me.txtKirchensteuer)
            Zeile(Me.grpSteuern, "Sonstige Steuer (%)", Me.txtSonstigeSteuer)
            Zeile(Me.grpSteuern, "Überschussbeteiligung (%)", Me.txtUeberschussbeteiligung)

            ' Abschreibung: die Sonderabschreibung lädt die Seite als chkSonderabschreibung und speichert sie als chkSonderAfa
            Me.grpAbschreibung = Gruppe("Abschreibung")
            Me.cboAbschreibungsmethode = New Galnelio.Controls.ComboBox
            Me.numNutzungsdauer = New Galnelio.Controls.NumericUpDown
            Me.nudAbschreibungssatz = New Galnelio.Controls.NumericUpDown
            Me.ComboBoxAbschreibungsdauer = New Galnelio.Controls.ComboBoxLanguage
            Me.LabelAbschreibungsdauer = New Galnelio.Controls.LabelLanguage
            Me.labAbschreibungsdauerEinheit = New Galnelio.Controls.LabelLanguage
            Me.chkSonderabschreibung = New Galnelio.Controls.CheckBoxLanguage
            Me.chkSonderAfa = Me.chkSonderabschreibung
            Me.txtSonderAfa = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.nudAufteilungJahr1 = New Galnelio.Controls.NumericUpDown
            Me.nudAufteilungJahr2 = New Galnelio.Controls.NumericUpDown
            Me.nudAufteilungJahr3 = New Galnelio.Controls.NumericUpDown
            Me.nudAufteilungJahr4 = New Galnelio.Controls.NumericUpDown
            Me.nudAufteilungJahr5 = New Galnelio.Controls.NumericUpDown
            ' die Aufteilung der Abschreibung auf fünf Jahre: der Designer nennt dieselben Felder NumericUpDownJahr1 und
            ' TxtJahr5 bis TxtJahr8; ihre Handler verteilen den Rest auf 100 % auf das nächste Jahr
            Me.NumericUpDownJahr1 = Me.nudAufteilungJahr1
            Me.TxtJahr5 = Me.nudAufteilungJahr2
            Me.Txtjahr6 = Me.nudAufteilungJahr3
            Me.TxtJahr7 = Me.nudAufteilungJahr4
            Me.TxtJahr8 = Me.nudAufteilungJahr5
            AddHandler Me.nudAufteilungJahr1.ValueChanged, AddressOf Me.NumericUpDownJahr1_ValueChanged
            AddHandler Me.nudAufteilungJahr2.ValueChanged, AddressOf Me.NumericUpDownJahr2_ValueChanged
            AddHandler Me.nudAufteilungJahr3.ValueChanged, AddressOf Me.NumericUpDownJahr3_ValueChanged
            AddHandler Me.nudAufteilungJahr4.ValueChanged, AddressOf Me.NumericUpDownJahr4_ValueChanged
            Zeile(Me.grpAbschreibung, "Abschreibungsmethode", Me.cboAbschreibungsmethode)
            Zeile(Me.grpAbschreibung, "Nutzungsdauer (Jahre)", Me.numNutzungsdauer)
            Zeile(Me.grpAbschreibung, "Abschreibungssatz (%)", Me.nudAbschreibungssatz)
            Zeile(Me.grpAbschreibung, "Abschreibungsdauer (Jahre)", Me.ComboBoxAbschreibungsdauer)
            Zeile(Me.grpAbschreibung, "Sonderabschreibung", Me.chkSonderabschreibung)
            Zeile(Me.grpAbschreibung, "Sonderabschreibungen (EUR)", Me.txtSonderAfa)
            Zeile(Me.grpAbschreibung, "Aufteilung Jahr 1 (%)", Me.nudAufteilungJahr1)
            Zeile(Me.grpAbschreibung, "Aufteilung Jahr 2 (%)", Me.nudAufteilungJahr2)
            Zeile(Me.grpAbschreibung, "Aufteilung Jahr 3 (%)", Me.nudAufteilungJahr3)
            Zeile(Me.grpAbschreibung, "Aufteilung Jahr 4 (%)", Me.nudAufteilungJahr4)
            Zeile(Me.grpAbschreibung, "Aufteilung Jahr 5 (%)", Me.nudAufteilungJahr5)

            ' Finanzierung: Kreditbetrag und Kreditsumme lädt die Seite mit demselben Betrag; die Kreditzeilen
            ' legt ShowCreditForm in PanelKredite an, removeCreditControls nimmt sie aus pnlNebenkosten, die benutzten
            ' Konditionen und Varianten für den Kreditkonditionen-Editor liest die Seite aus Panel1
            Me.grpFinanzierung = Gruppe("Finanzierung")
            Me.txtKreditbetrag = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtKreditsumme = Me.txtKreditbetrag
            Me.txtFixerZinssatz = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.nudZinssatz = New Galnelio.Controls.NumericUpDown
            Me.chkDisagio = New Galnelio.Controls.CheckBoxLanguage
            Me.nudDisagio = New Galnelio.Controls.NumericUpDown
            Me.txtAuszahlung = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtSteueranteil = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtRestanteil = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtEigenkapitalanteil = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.txtEigenkapitalrendite = New Galnelio.Controls.TextBoxMaskedLanguage
            Me.CHKKreditTilgungDurchSteuerersparnis = New Galnelio.Controls.CheckBoxLanguage
            Me.buKrediteVerwalten = New Galnelio.Controls.ButtonLanguage
            Me.buKrediteVerwalten.Name = "buKrediteVerwalten"
            Me.buKrediteVerwalten.TextKey = "Kredite verwalten"
            Me.buNeuKredit = New Galnelio.Controls.ButtonLanguage
            Me.buNeuKredit.Name = "buNeuKredit"
            Me.buNeuKredit.TextKey = "Neuer Kredit"
            AddHandler Me.buKrediteVerwalten.Click, AddressOf Me.buKrediteVerwalten_Click
            AddHandler Me.buNeuKredit.Click, AddressOf Me.buNeuKredit_Click
            Me.PanelKredite = New Galnelio.Controls.Panel
            Me.PanelKredite.Size = New System.Drawing.Size(800, 90)
            Me.PanelKredite.AutoScroll = True
            Me.pnlNebenkosten = Me.PanelKredite
            Me.Panel1 = Me.PanelKredite
            ' Die Kreditzeilen liegen in PanelKredite: dort suchen ihre Handler (Betrag, Anteil) die Felder der Zeile.
            Me.m_grpCreditparams = Me.PanelKredite
            Zeile(Me.grpFinanzierung, "Kreditbetrag (EUR)", Me.txtKreditbetrag)
            Zeile(Me.grpFinanzierung, "Fester Zinssatz (%)", Me.txtFixerZinssatz)
            Zeile(Me.grpFinanzierung, "Kalkulationszins (%)", Me.nudZinssatz)
            Zeile(Me.grpFinanzierung, "Mit Disagio", Me.chkDisagio)
            Zeile(Me.grpFinanzierung, "Disagio (%)", Me.nudDisagio)
            Zeile(Me.grpFinanzierung, "Auszahlung (EUR)", Me.txtAuszahlung)
            Zeile(Me.grpFinanzierung, "Steueranteil (EUR)", Me.txtSteueranteil)
            Zeile(Me.grpFinanzierung, "Restanteil (EUR)", Me.txtRestanteil)
            Zeile(Me.grpFinanzierung, "Eigenkapitalanteil (%)", Me.txtEigenkapitalanteil)
            Zeile(Me.grpFinanzierung, "Eigenkapitalrendite (%)", Me.txtEigenkapitalrendite)
            Zeile(Me.grpFinanzierung, "Kredittilgung durch Steuerersparnis", Me.CHKKreditTilgungDurchSteuerersparnis)
            Zeile(Me.grpFinanzierung, "Kreditkonditionen", Me.buKrediteVerwalten)
            Zeile(Me.grpFinanzierung, "Kredite", Me.buNeuKredit)
            Me.PanelKredite.Location = New System.Drawing.Point(8, 24 + CInt(Me.grpFinanzierung.Tag) * c_ZeilenHoehe)
            Me.grpFinanzierung.Controls.Add(Me.PanelKredite)
            Me.grpFinanzierung.Height += Me.PanelKredite.Height + 8

            ' angedockt von unten nach oben: die erste Gruppe steht oben
            Me.Controls.Add(Me.grpFinanzierung)
            Me.Controls.Add(Me.grpAbschreibung)
            Me.Controls.Add(Me.grpSteuern)
            Me.Controls.Add(Me.grpkosten)
            Me.Controls.Add(Me.UserWirtschaftlichkeitEigenverbrauch1)
            Me.Controls.Add(Me.grpInstallation)
            Me.Name = "UserWirtschaftlichkeitsFinanzierung"
            Me.ResumeLayout(False)
        End Sub

    End Class

End Namespace
