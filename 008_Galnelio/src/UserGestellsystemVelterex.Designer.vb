Partial Class UserGestellsystemVelterex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
    Friend WithEvents p_Gsys As Galnelio.Controls.Panel
    Friend WithEvents p_Flachdach As Galnelio.Controls.Panel
    Friend WithEvents p_Standort As Galnelio.Controls.Panel
    Friend WithEvents labGKVerfeinerung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGKVerfeinerung As Galnelio.Controls.ComboBox
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents lblD As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblB As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lblA As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents pbTopographie1 As Galnelio.Controls.PictureBox
    Friend WithEvents pbTopographie2 As Galnelio.Controls.PictureBox
    Friend WithEvents pbTopographie3 As Galnelio.Controls.PictureBox
    Friend WithEvents comboTopographie As Galnelio.Controls.ComboBox
    Friend WithEvents labTopographie As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbMetaSole As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents pbVarioSole As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents comboJurawatt As Galnelio.Controls.ComboBox
    Friend WithEvents p_MetaSole As Galnelio.Controls.Panel
    Friend WithEvents comboAnzahlWerkzeuge As Galnelio.Controls.ComboBox
    Friend WithEvents comboKlemmenfarbe As Galnelio.Controls.ComboBox
    Friend WithEvents lblWerkzeuge As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDichtunglblKlemmenfarbe As Galnelio.Controls.LabelLanguage
    Friend WithEvents p_VarioSole As Galnelio.Controls.Panel
    Friend WithEvents lblBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboSchienenKlemmenFarbe As Galnelio.Controls.ComboBox
    Friend WithEvents lblSchienenKlemmenFarbe As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboBelegung As Galnelio.Controls.ComboBox
    Friend WithEvents cbSchnellauslegung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboKreuzschienensystem As Galnelio.Controls.ComboBox
    Friend WithEvents comboSchienenLaenge3200 As Galnelio.Controls.ComboBox
    Friend WithEvents labKreuzschienensystem As Galnelio.Controls.LabelLanguage
End Class
