Namespace Galnelio
Partial Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboTraegerProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGrundProfilArt As Galnelio.Controls.ComboBox
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschraube As Galnelio.Controls.ComboBox
    Friend WithEvents labModulKlemmen As Galnelio.Controls.LabelLanguage
End Class
End Namespace
