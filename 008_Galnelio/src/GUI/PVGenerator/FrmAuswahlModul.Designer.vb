Namespace GUI.PVGenerator
Partial Class FrmAuswahlModul
    Inherits Global.FrmBase

    Friend WithEvents labArtikelnummer As Galnelio.Controls.Label
    Friend WithEvents labDescArtikelnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMPPStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSystemspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGewicht As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLaenge As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labKurzschlussstrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents pic_pdfLink As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents labMPPSpannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labNennleistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDicke As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBreite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboModulTyp As Galnelio.Controls.ComboBox
    Friend WithEvents LabelModultyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboModulHersteller As Galnelio.Controls.ComboBox
    Friend WithEvents labHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents UserFilterPVModule1 As GUI.PVGenerator.UserFilterPVModule
    Friend WithEvents buFilter As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buFilterAnwenden As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSpeichern As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labTechnologie As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents lblDBTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents buHelpLaenge As Galnelio.Controls.ButtonHelp
    Friend WithEvents buHelpBreite As Galnelio.Controls.ButtonHelp
    Friend WithEvents buHelpDicke As Galnelio.Controls.ButtonHelp

    Private Shared tt As New ToolTip()

    Public Event PVModulChanged As Global.FrmAuswahlModul.PVModulChangedEventHandler
    Public Event PVModuleHolen As Global.FrmAuswahlModul.PVModuleHolenEventHandler
    Public Event PVModuleSelektieren As Global.FrmAuswahlModul.PVModuleSelektierenEventHandler

End Class
End Namespace
