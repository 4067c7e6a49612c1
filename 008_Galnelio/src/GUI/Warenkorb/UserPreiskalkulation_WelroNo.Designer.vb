Imports Galnelio.Controls
Namespace GUI.Warenkorb
Partial Class UserPreiskalkulation_WelroNo
    Inherits Galnelio.UserControl

    Friend WithEvents lblSpezifischerPreisWert_EUR As LabelMaskedLanguage
    Friend WithEvents lblSpezifischerPreis As LabelLanguage
    Friend WithEvents lblRabatt As LabelLanguage
    Friend WithEvents tlpProzentangaben As TableLayoutPanel
    Friend WithEvents buArtikelDialogOeffnen As ButtonLanguage
    Friend WithEvents lblAnlagenpreisEinkauf_Wert_Euro As LabelMaskedLanguage
    Friend WithEvents lblAnlagenpreisEinkauf_Einheit As LabelLanguage
    Friend WithEvents lblAnlagenpreisEinkauf As LabelLanguage
    Friend WithEvents grpPreiskalkulation As GroupBoxLanguage
    Friend WithEvents tlpMainLayout As TableLayoutPanel
    Friend WithEvents tlpEingabezeilen As TableLayoutPanel
    Friend WithEvents btnBuildAngebotsAusdruck As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnPreiseAktualisieren As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
