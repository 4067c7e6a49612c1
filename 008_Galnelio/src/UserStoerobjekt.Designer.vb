Partial Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Friend WithEvents picDreieckGleichschenklig As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechterWinkelLinksOben As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picDreieckRechterWinkelRechtsOben As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents picViereck As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents labPosition As Galnelio.Controls.LabelLanguage
    Friend WithEvents labPositionDachausschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents labH As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents flpDachobjekt As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpDachausschnitt As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents PanelDachobjekt As System.Windows.Forms.Panel
    Friend WithEvents PanelDachausschnitt As System.Windows.Forms.Panel
    Friend WithEvents SplitContainerDachobjekt As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainerDachausschnitt As System.Windows.Forms.SplitContainer
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pErweitern As Galnelio.Controls.Panel
    Friend WithEvents cbRichtungX As System.Windows.Forms.CheckBox
    Friend WithEvents cbRichtungY As System.Windows.Forms.CheckBox
    Friend WithEvents labRichtungX As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labRichtungY As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAbstandX As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAbstandY As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnzahlX As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnzahlY As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents grpRichtungX As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpRichtungY As Galnelio.Controls.GroupBoxLanguage
End Class
