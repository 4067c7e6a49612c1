Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tb_CosPhi As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents buEditNichtEigeneWR As Galnelio.Controls.ButtonLanguage
    Friend WithEvents combo_maxAusgangsquerschnitt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lab_maxAusgangsquerschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents combo_minAusgangsquerschnitt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lab_minAusgangsquerschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents combo_maxEingangsquerschnitt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lab_maxEingangsquerschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents combo_minEingangsquerschnitt As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lab_minEingangsquerschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buClose2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buClose3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buClose1 As Galnelio.Controls.ButtonLanguage
End Class
