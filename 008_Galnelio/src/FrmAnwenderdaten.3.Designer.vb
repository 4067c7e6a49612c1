Partial Class FrmAnwenderdaten
    Inherits FrmBase

    Friend WithEvents panDruckposition As Galnelio.Controls.Panel
    Friend WithEvents RadioButtonLogosMittig As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents RadioButtonLogosRechts As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents RadioButtonLogosLinks As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labLogoposition As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblNiederlassung As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbNiederlassung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labIBAN As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labSteuerNummer As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labNiederlassungsnummer As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents lbRabattGestell As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lbRabattWechselrichter As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lbRabattSonstiges As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lbRabattPVModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents lbRabattSpeicher As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labLaenderfreigabe As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLaenderfreigabe As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labMWST As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents picFirmenlogo As Galnelio.Controls.PictureBox
    Friend WithEvents GroupBoxLanguage1 As Galnelio.Controls.GroupBoxLanguage
End Class
