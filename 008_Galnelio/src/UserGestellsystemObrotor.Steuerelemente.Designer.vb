''' <summary>
''' Designer-Teil: die Steuerelemente, die der Code dieser Oberfläche benutzt und die kein anderer Teil deklariert.
''' Wo ein Teil sie im InitializeComponent erzeugt, stehen sie hier nur deklariert; die übrigen entstehen mit dem Objekt.
''' </summary>
Partial Class UserGestellsystemObrotor
    Friend WithEvents cbxEigeneWerte As New Galnelio.Controls.ComboBox
    Friend WithEvents cbxRandbereich As New Galnelio.Controls.ComboBox
    Friend WithEvents cbxRandbereichArt As New Galnelio.Controls.ComboBox
    Friend WithEvents cbxTrapezprofil As New Galnelio.Controls.ComboBox
    Friend WithEvents chkKabelkanal As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkOptionen As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkRueckwand As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSeitenblech As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkWindleitblech As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboArtikelsichtbereich As New Galnelio.Controls.ComboBox
    Friend WithEvents comboArtikeltyp As New Galnelio.Controls.ComboBox
    Friend WithEvents comboArtikelversion As New Galnelio.Controls.ComboBox
    Friend WithEvents comboAttikaAktivieren As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboAuflastReihenverbinder As New Galnelio.Controls.ComboBox
    Friend WithEvents comboBallastgewichtEinschalten As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboDuowattRueckwandbleche As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboSegmenthoeheBlechaufhaengung As New Galnelio.Controls.ComboBox
    Friend WithEvents comboVerbindungsblech As New Galnelio.Controls.ComboBox
    Friend WithEvents comboVorgabeErzwingenAttika As New Galnelio.Controls.ComboBox
    Friend WithEvents ComboWarmdachBlechaufhaengung As New Galnelio.Controls.ComboBox
    Friend WithEvents LabelDachart As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelGestellsystem As New Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelReihenabstand As New Galnelio.Controls.LabelLanguage
    Friend WithEvents NumReihenabstand As New System.Windows.Forms.NumericUpDown With {.Maximum = Decimal.MaxValue}
    Friend WithEvents labReihenverbinderHinweis As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labVerbindungsblech As New Galnelio.Controls.LabelLanguage
    Friend WithEvents labVerbindungsblechAnzahl As New Galnelio.Controls.LabelLanguage
    Friend WithEvents PanelBlechaufhaengung As New Galnelio.Controls.Panel
    Friend WithEvents PanelDreheinrichtung As New Galnelio.Controls.Panel
    Friend WithEvents pbReihenverbinder As New Galnelio.Controls.PictureBox
    Friend WithEvents pnlOptionen As New Galnelio.Controls.Panel
    Friend WithEvents tbAnzahlSteinePrimaerEingang As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbVerbindungsblechAnzahl As New Galnelio.Controls.TextBox
    Friend WithEvents TextBoxAbstaende As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAbstandVerbinder As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAbstandZwischenModulreihen As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAnzahlModuleUeberMoeneLandschaft As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAttikaAbstand As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAttikaElementbreite As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAttikaGesamt As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxAttikaHoehe As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxHoeheHinten As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxHoeheVorne As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxKabelGesamtMitPuffer As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxKabelSenkung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxKabelSenkungBisHaupteinspeisung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxKabelVonAnbindungsmoeglichkeiten As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxKabelVonAnbindungsmoeglichkeitenBisSenkung As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxmaximaleReihenabstandmm As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxMaximalerFlaechenanteilvariabel As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxSteinGroesse As New Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxVorgabeLL As New Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>Die Form, in der die Oberfläche steht (FrmGestellsystem).</summary>
    Private ReadOnly Property Elternform As FrmGestellsystem
        Get
            Return CType(Me.ParentForm, FrmGestellsystem)
        End Get
    End Property
    Friend WithEvents CheckBoxAlleModultypenverwenden As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxExtraPVModule As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckboxLeicht As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckboxReihenjePVModul As New Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents TabpageBallastgewichte1 As New Galnelio.Controls.Panel With {.Name = "TabpageBallastgewichte1"}
    Friend WithEvents TabpageGestellsystem As New Galnelio.Controls.Panel With {.Name = "TabpageGestellsystem"}
    Friend WithEvents TabpageKabelzubehoer As New Galnelio.Controls.Panel With {.Name = "TabpageKabelzubehoer"}
    Friend WithEvents TabpageSaegezahnschienen As New Galnelio.Controls.Panel With {.Name = "TabpageSaegezahnschienen"}
    Friend WithEvents TabpageSchutzkissen As New Galnelio.Controls.Panel With {.Name = "TabpageSchutzkissen"}
    Friend WithEvents tSchienenabstand As New Galnelio.Controls.TextBox
    Friend WithEvents tSchienenlaenge As New Galnelio.Controls.TextBox
    Friend WithEvents tStuetzenabstand As New Galnelio.Controls.TextBox
    Friend WithEvents tStuetzenhoehe As New Galnelio.Controls.TextBox
    Friend WithEvents CheckBoxZusatzprofil As New Galnelio.Controls.CheckBoxLanguage
End Class
