Imports Galnelio.Controls.RadioButton
Imports Galnelio.Controls

Partial Class UserGeneratorDaten
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Friend WithEvents upBlitzschutz As Galnelio.UserpartBlitzschutz
    Friend WithEvents grpGeneratorDaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labDachtyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpDachParameter As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labDachHoehe As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAusrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboBlechdicke As Galnelio.Controls.ComboBox
    Friend WithEvents labLinkrand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labObenrand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labC As Galnelio.Controls.LabelLanguage
    Friend WithEvents labA As Galnelio.Controls.LabelLanguage
    Friend WithEvents labRechtrand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labB As Galnelio.Controls.LabelLanguage
    Friend WithEvents labUntenrand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDachNeigung As Galnelio.Controls.LabelLanguage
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
