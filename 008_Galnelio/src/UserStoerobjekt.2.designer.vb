Partial Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Friend WithEvents cbBildDesStoerobjektsAnzeigen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents txtName As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtNameDachausschnitt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents labName As Galnelio.Controls.LabelLanguage
    Friend WithEvents labNameDachausschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStartpointX As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointXDachausschnitt As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointY As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointYDachausschnitt As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labB As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labHDachausschnitt As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labA As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labGDachausschnit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents picStoerobjekt1 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picStoerobjekt2 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picStoerobjekt3 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picStoerobjekt4 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picStoerobjekt5 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picStoerobjekt6 As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents nudStoerobjekt_Lage1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudStoerobjekt_Lage2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMassA As System.Windows.Forms.NumericUpDown
    Friend WithEvents numMassB As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblstoerobjekt_Lage As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblstoerobjekt_Beschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblStoerobjekt As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpStoerobjekte As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents chk_Giebelabstand As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDachausschnitt1 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDachausschnitt2 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents splitStoerobjekt As System.Windows.Forms.SplitContainer
    Friend WithEvents splitDachausschnitt As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlKopf As System.Windows.Forms.Panel
    Friend WithEvents pnlFuss As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents labStoerobjektTitel As Galnelio.Controls.LabelLanguage
    Public WithEvents labStoerobjektTitelDachausschnitt As Galnelio.Controls.LabelLanguage
End Class
