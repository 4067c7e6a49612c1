Namespace Galnelio
Partial Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl

    Friend WithEvents lblBautenschutz As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbOptionKabelklemmen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboAufstaenderungswinkel As Galnelio.Controls.ComboBox
    Friend WithEvents lblAufstaenderungsWinkel As Galnelio.Controls.LabelLanguage
    Friend WithEvents pErweiterung As System.Windows.Forms.Panel
    Friend WithEvents pBallaststeinGewichte As System.Windows.Forms.Panel
    Friend WithEvents tbSteinGroesseSekondaer As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbSteinGroessePrimaer As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents comboAnzahlSteinGroessen As Galnelio.Controls.ComboBox
    Friend WithEvents labAnzSteinGroessen As Galnelio.Controls.LabelLanguage
    Friend WithEvents pAttika As System.Windows.Forms.Panel
    Friend WithEvents comboAttikaEinschalten As Galnelio.Controls.ComboBox
    Friend WithEvents labAttikaAktivieren As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbHoeheAttikaSued As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbHoeheAttikaNord As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbHoeheAttikaWest As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbHoeheAttikaOst As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pKabelfuehrung As System.Windows.Forms.Panel
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
End Class
End Namespace
