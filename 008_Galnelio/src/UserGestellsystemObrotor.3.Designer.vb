Imports Galnelio.Controls

Partial Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents labErweitertAnschalten_Hinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboErweitertAnschalten As ComboBoxLanguage
    Friend WithEvents labErweitertAnschalten As LabelLanguage
    Friend WithEvents buArtikelOptionenReset As ButtonLanguage
    Friend WithEvents labReihenverbinder As LabelLanguage
    Friend WithEvents comboReihenverbinder As ComboBoxLanguage
    Friend WithEvents labBlechaufhaengung As LabelLanguage
    Friend WithEvents comboBlechaufhaengung As ComboBoxLanguage
    Friend WithEvents labRueckwandblech As LabelLanguage
    Friend WithEvents comboRueckwandblech As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboBallastEinschalten As ComboBoxLanguage
    Friend WithEvents labBallastEinschalten As LabelLanguage
    Friend WithEvents labKabelMeldungsText As LabelLanguage
    Friend WithEvents tb_Kabel_AnzahlKabelklemmen As TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlDeckel As TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder1020 As TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder680 As TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder380 As TextboxDescValueUnitConverterLanguage
    Friend WithEvents RegisterControlAuslegung As Galnelio.Controls.Navigation.Registerkarten

End Class
