Imports Galnelio.Controls

Namespace GUI.Auslegung
Partial Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl

    Friend WithEvents btnResetKombination As ButtonLanguage
    Friend WithEvents lblProjektPhasenschieflast As LabelDescriptionValueUnitLanguage
    Friend WithEvents lblProjektPR As LabelDescriptionValueUnitLanguage
    Friend WithEvents lblProjektErtrag As LabelDescriptionValueUnitLanguage
    Friend WithEvents lblProjektLeistungsverhaeltnis As LabelDescriptionValueUnitLanguage
    Protected WithEvents lblProjektAnzahlModule As LabelDescriptionValueUnitLanguage
    Friend WithEvents grpNachverschalten As GroupBoxLanguage
    Friend WithEvents lblAngepasstLeistungsverhaeltnis As LabelDescriptionValueUnitLanguage
    Protected WithEvents lblAngepasstAnzahlModule As LabelDescriptionValueUnitLanguage
    Friend WithEvents lblAngepasstPR As LabelDescriptionValueUnitLanguage
    Friend WithEvents lblAngepasstErtrag As LabelDescriptionValueUnitLanguage
    Friend WithEvents btnUebernehmen As ButtonLanguage
    Friend WithEvents lblAnzahlRestModule As LabelLanguage
End Class
End Namespace
