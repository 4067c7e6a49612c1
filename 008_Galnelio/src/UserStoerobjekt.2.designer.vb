Partial Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Friend WithEvents cbBildDesStoerobjektsAnzeigen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents txtName As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtNameDachausschnitt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents labName As Galnelio.Controls.LabelLanguage
    Friend WithEvents labNameDachausschnitt As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStartpointX As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointXDachausschnitt As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointY As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labStartpointYDachausschnitt As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labB As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labHDachausschnitt As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labA As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labGDachausschnit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Public WithEvents labStoerobjektTitel As Galnelio.Controls.LabelLanguage
    Public WithEvents labStoerobjektTitelDachausschnitt As Galnelio.Controls.LabelLanguage
End Class
