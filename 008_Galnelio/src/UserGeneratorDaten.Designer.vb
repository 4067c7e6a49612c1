Imports Galnelio.Controls.RadioButton
Imports Galnelio.Controls

Partial Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Friend WithEvents upBlitzschutz As UserpartBlitzschutz
    Friend WithEvents grpGeneratorDaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labDachtyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpDachParameter As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labDachHoehe As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents labAusrichtung As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents comboBlechdicke As Galnelio.Controls.ComboBox
    Friend WithEvents labLinkrand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labObenrand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labC As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents labA As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents labRechtrand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labB As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents labUntenrand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labDachNeigung As Galnelio.UserControls.Quicktip.TextBoxDescValueUnitLanguage
    Friend WithEvents rbpSatteldach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpPultdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpWalmdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpSchleppdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents labDescText As Galnelio.Controls.LabelLanguage
    Friend WithEvents rbpKrueppelwalmdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpFlachdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents panDummyForBefestigungssystem As Galnelio.Controls.Panel
    Friend WithEvents rbpAufstaenderung As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpIndach As Galnelio.Controls.RadioButton.RadioButtonPicture
End Class
