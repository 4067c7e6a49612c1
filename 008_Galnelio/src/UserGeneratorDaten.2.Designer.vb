Partial Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    Friend WithEvents rbpAufdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents labAbstandVertikal1OLD As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAbstandHorizontal1OLD As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboDachkonstruktion As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDachkonstruktion As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSparrenAbstand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labErstSparren As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents buDachAktuallisieren As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labAbstandHorizontal2OLD As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAbstandVertikal2OLD As Galnelio.Controls.LabelLanguage
    Friend WithEvents labPfettenAbstand As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labErstPfetten As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pSparren As Galnelio.Controls.Panel
    Friend WithEvents pPfetten As Galnelio.Controls.Panel
    Friend WithEvents labBefestigungssystemAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDachFormAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDachtypAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents pRestlicheEingaben As Galnelio.Controls.Panel
    Friend WithEvents pAbstandOLD As Galnelio.Controls.Panel
    Friend WithEvents labE As Galnelio.Controls.LabelLanguage
    Friend WithEvents labD As Galnelio.Controls.LabelLanguage
    Friend WithEvents labBreiteHochsicke_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAbstandErsteHochsicke As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labLattungsHoehe_mm As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAbstandHochSicken As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panDummyScrol As Galnelio.Controls.Panel
    Friend WithEvents labHinweisGestellsystemPruefen As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSonnenEinfallswinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents numSonnenEinfallswinkel_Wert As Galnelio.Controls.NumericUpDown
    Friend WithEvents labSonnenEinfallswinkel_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents rbpDreieckdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents comboStahlqualitaet As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboMaterialart As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labStahlqualitaet As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMaterialart As Galnelio.Controls.LabelLanguage
End Class
