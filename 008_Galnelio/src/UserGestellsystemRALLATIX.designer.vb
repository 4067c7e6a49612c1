Partial Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl

    Friend WithEvents cbHammerKopf As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labHammerkopf As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBox
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pbKlemme As Galnelio.Controls.PictureBox
    Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
    Friend WithEvents labModulKlemmen As Galnelio.Controls.LabelLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbTraegerprofil As Galnelio.Controls.PictureBox
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGestellsystem As Galnelio.Controls.PictureBox
    Friend WithEvents labAnstellwinkel_grad As Galnelio.Controls.LabelLanguage
    Friend WithEvents numAnstellwinkel_grad As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents labAnstellwinkel_gradEinheit As System.Windows.Forms.Label
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents cbMitAufliegen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDacheindeckung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDacheindeckung As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGrundprofil As Galnelio.Controls.PictureBox
    Friend WithEvents labGrundprofil As Galnelio.Controls.LabelLanguage
    Friend WithEvents labTraegerprofil As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGrundProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
End Class
