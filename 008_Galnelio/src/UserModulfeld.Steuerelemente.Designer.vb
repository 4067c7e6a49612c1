Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent. Wo InitializeComponent das Steuerelement schon legt, steht der Name für
    ' dieses: die Arten in der Folge der Felder (rbAuswahl1 Feld-Dimension mit Modulen je Reihe und Reihen in den
    ' Wertfeldern von txtAuswahl1/txtAuswahl1Zusatz, rbAuswahl2 Anzahl der Module in txtAuswahl2, rbAuswahl3 Leistung in
    ' txtAuswahl3 mit zwei Nachkommastellen, rbAuswahl4 voll) und der Startpunkt (rbOption1 mit den Abständen in pnlOptionen),
    ' so dass Art und Startpunkt zugleich gewählt sein können.
    Friend WithEvents tbAnzahlModuleNachDimension As Galnelio.Controls.TextBox
    Friend WithEvents tbAnzahlReihenNachDimension As Galnelio.Controls.TextBox
    Friend WithEvents tbLaengeNachAnzahl As Galnelio.Controls.TextBox
    Friend WithEvents tbAnzahlModuleNachAnzahl As Galnelio.Controls.TextBox
    Friend WithEvents rbAnzZeilenUngerade As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbStartAnzahl As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbAnzahlNachLaenge As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSymEquer As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSymELaengs As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbPlatzierungManuell As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents nudAbstandX As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudAbstandY As Galnelio.Controls.NumericUpDown
    Friend WithEvents cbStartPosition As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pnlAutomatik As Galnelio.Controls.Panel
    Friend WithEvents pnlFeldDimension As Galnelio.Controls.Panel
    Friend WithEvents pnlRand As Galnelio.Controls.Panel
    Friend WithEvents pnlAnzModule As Galnelio.Controls.Panel
    Friend WithEvents lbPlatzierungWinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents muFeldUnten As Galnelio.Controls.NumericUpDown
    Friend WithEvents muFeldOben As Galnelio.Controls.NumericUpDown
    Friend WithEvents muFeldrechts As Galnelio.Controls.NumericUpDown
    Friend WithEvents muFeldLinks As Galnelio.Controls.NumericUpDown
    Friend WithEvents muPlatzierungWinkel As Galnelio.Controls.NumericUpDown
    Friend WithEvents grAusrichtung As Galnelio.Controls.GroupBoxLanguage

    Private Sub InitializeSteuerelemente()
        Me.rbAnzModule = Me.rbAuswahl2
        Me.rbLeistung = Me.rbAuswahl3
        Me.rbFeldDimension = Me.rbAuswahl1
        Me.rbVoll = Me.rbAuswahl4
        Me.rbStartpunkt = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbStartpunkt", .Visible = False}
        Me.rbStartBereich = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbStartBereich", .Visible = False}
        Me.rbHochformat = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbHochformat", .Visible = False}
        Me.rbQuerformat = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbQuerformat", .Visible = False}
        Me.labLeistung = Me.txtAuswahl3
        Me.labAnzModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labAnzModule", .Visible = False}
        Me.labReihen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labReihen", .Visible = False}
        Me.labModulProReihe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "labModulProReihe", .Visible = False}
        Me.comboPosition = New Galnelio.Controls.ComboBox() With {.Name = "comboPosition", .Visible = False}
        Me.labModulStartpointY = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "labModulStartpointY", .Visible = False}
        Me.labModulStartpointX = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "labModulStartpointX", .Visible = False}
        Me.tbRandabstandUnten = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tbRandabstandUnten", .Visible = False}
        Me.tbRandabstandRechts = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tbRandabstandRechts", .Visible = False}
        Me.tbRandabstandLinks = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tbRandabstandLinks", .Visible = False}
        Me.tbRandabstandOben = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tbRandabstandOben", .Visible = False}
        Me.pHochQuerDummy = New Galnelio.Controls.Panel() With {.Name = "pHochQuerDummy", .Visible = False}
        Me.pStartDummy = New Galnelio.Controls.Panel() With {.Name = "pStartDummy", .Visible = False}
        Me.buUebernehmen = New Galnelio.Controls.ButtonNavLanguage() With {.Name = "buUebernehmen", .Visible = False}
        Me.tbAnzahlModuleNachDimension = Me.txtAuswahl1.txtValue
        Me.tbAnzahlReihenNachDimension = Me.txtAuswahl1Zusatz.txtValue
        Me.tbLaengeNachAnzahl = New Galnelio.Controls.TextBox() With {.Name = "tbLaengeNachAnzahl", .Visible = False}
        Me.tbAnzahlModuleNachAnzahl = Me.txtAuswahl2.txtValue
        Me.rbAnzZeilenUngerade = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbAnzZeilenUngerade", .Visible = False}
        Me.rbStartAnzahl = Me.rbOption1
        Me.rbAnzahlNachLaenge = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbAnzahlNachLaenge", .Visible = False}
        Me.rbSymEquer = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbSymEquer", .Visible = False}
        Me.rbSymELaengs = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbSymELaengs", .Visible = False}
        Me.rbPlatzierungManuell = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbPlatzierungManuell", .Visible = False}
        Me.nudAbstandX = New Galnelio.Controls.NumericUpDown() With {.Name = "nudAbstandX", .Visible = False}
        Me.nudAbstandY = New Galnelio.Controls.NumericUpDown() With {.Name = "nudAbstandY", .Visible = False}
        Me.cbStartPosition = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbStartPosition", .Visible = False}
        Me.pnlAutomatik = New Galnelio.Controls.Panel() With {.Name = "pnlAutomatik", .Visible = False}
        Me.pnlFeldDimension = New Galnelio.Controls.Panel() With {.Name = "pnlFeldDimension", .Visible = False}
        Me.pnlRand = New Galnelio.Controls.Panel() With {.Name = "pnlRand", .Visible = False}
        Me.pnlAnzModule = New Galnelio.Controls.Panel() With {.Name = "pnlAnzModule", .Visible = False}
        Me.lbPlatzierungWinkel = New Galnelio.Controls.LabelLanguage() With {.Name = "lbPlatzierungWinkel", .Visible = False}
        Me.muFeldUnten = New Galnelio.Controls.NumericUpDown() With {.Name = "muFeldUnten", .Visible = False}
        Me.muFeldOben = New Galnelio.Controls.NumericUpDown() With {.Name = "muFeldOben", .Visible = False}
        Me.muFeldrechts = New Galnelio.Controls.NumericUpDown() With {.Name = "muFeldrechts", .Visible = False}
        Me.muFeldLinks = New Galnelio.Controls.NumericUpDown() With {.Name = "muFeldLinks", .Visible = False}
        Me.muPlatzierungWinkel = New Galnelio.Controls.NumericUpDown() With {.Name = "muPlatzierungWinkel", .Visible = False}
        Me.grAusrichtung = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grAusrichtung", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.rbStartpunkt, Me.rbStartBereich, Me.rbHochformat, Me.rbQuerformat, Me.labAnzModule, Me.labReihen, Me.labModulProReihe, Me.comboPosition, Me.labModulStartpointY, Me.labModulStartpointX, Me.tbRandabstandUnten, Me.tbRandabstandRechts, Me.tbRandabstandLinks, Me.tbRandabstandOben, Me.pHochQuerDummy, Me.pStartDummy, Me.buUebernehmen, Me.tbLaengeNachAnzahl, Me.rbAnzZeilenUngerade, Me.rbAnzahlNachLaenge, Me.rbSymEquer, Me.rbSymELaengs, Me.rbPlatzierungManuell, Me.nudAbstandX, Me.nudAbstandY, Me.cbStartPosition, Me.pnlAutomatik, Me.pnlFeldDimension, Me.pnlRand, Me.pnlAnzModule, Me.lbPlatzierungWinkel, Me.muFeldUnten, Me.muFeldOben, Me.muFeldrechts, Me.muFeldLinks, Me.muPlatzierungWinkel, Me.grAusrichtung}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
