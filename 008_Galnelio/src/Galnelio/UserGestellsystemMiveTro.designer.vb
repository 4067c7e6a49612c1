Namespace Galnelio
Partial Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl

    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labHolzSchraube As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGrundprofilErg As System.Windows.Forms.Label
    Friend WithEvents labTraegerschieneErg As System.Windows.Forms.Label
    Friend WithEvents cbHolzschraube As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents lblGestellbelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellbelegung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pAufstaenderung As System.Windows.Forms.Panel
    Friend WithEvents lblSeitenblech As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbSeitenblech As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numAufstaenderungswinkel As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents lblAufstaenderungsWinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboBautenschutz As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblBautenschutz As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbBreiteRevisionsgang As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
End Class
End Namespace
