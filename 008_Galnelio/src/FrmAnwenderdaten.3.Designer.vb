Partial Class FrmAnwenderdaten
    Inherits FrmBase

    Friend WithEvents panDruckposition As Galnelio.Controls.Panel
    Friend WithEvents rdbDruckMitte As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rdbDruckRechts As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rdbDruckLinks As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents labDruckposition As Galnelio.Controls.LabelLanguage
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
    Friend WithEvents lblLaenderfreigabe As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbLaenderfreigabe As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labMWST As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents picFirmenlogo As Galnelio.Controls.PictureBox
    Friend WithEvents GroupBoxLanguage1 As Galnelio.Controls.GroupBoxLanguage
End Class
