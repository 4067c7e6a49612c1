Namespace Galnelio
Partial Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl

    Friend WithEvents comboBallastEinschalten As Galnelio.Controls.ComboBox
    Friend WithEvents labBallastEinschalten As Galnelio.Controls.LabelLanguage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents labReihenverbinder As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboReihenverbinder As Galnelio.Controls.ComboBox
    Friend WithEvents labBlechaufhaengung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboBlechaufhaengung As Galnelio.Controls.ComboBox
    Friend WithEvents labRueckwandblech As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboRueckwandblech As Galnelio.Controls.ComboBox
    Friend WithEvents labKabelMeldungsText As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Kabel_AnzahlKabelklemmen As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlDeckel As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder1020 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder680 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tb_Kabel_AnzahlReihenverbinder380 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents buArtikelOptionenReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents comboErweitertAnschalten As Galnelio.Controls.ComboBox
    Friend WithEvents labErweitertAnschalten As Galnelio.Controls.LabelLanguage
    Friend WithEvents labErweitertAnschalten_Hinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbModultraegerVormontiert As Galnelio.Controls.CheckBoxLanguage
End Class
End Namespace
