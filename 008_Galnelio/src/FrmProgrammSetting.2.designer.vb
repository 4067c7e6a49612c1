Partial Class FrmProgrammSetting
    Inherits FrmBase

    Friend WithEvents labPfadStuecklistenexport As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbPfadStuecklistenexport As Galnelio.Controls.TextBox
    Friend WithEvents labDefaultPVM As Galnelio.Controls.LabelLanguage
    Friend WithEvents subNavUserQuicktip As Galnelio.Controls.Quicktip.UserControl
    Friend WithEvents navUserHelpFrameUserContainer As Galnelio.Controls.Navigation.UserHelpFrame

    Friend WithEvents tbBerechnungsintervall_minuten As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbMinimalerSonnenwinkelUeberGebaeude_grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbMinimalerSonnenwinkelUeberHorizont_grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panFarbe5 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe4 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe3 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe2 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe1 As System.Windows.Forms.Panel
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents labFarbe3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe4 As Galnelio.Controls.LabelLanguage
End Class
