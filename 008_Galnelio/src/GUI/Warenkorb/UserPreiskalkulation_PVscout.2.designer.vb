Namespace GUI.Warenkorb
Partial Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl

#Region " Windows Form-Designer-generierter Code "
    Friend WithEvents grpPreiskalkulation As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents tlpProzentangaben As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpEingabezeilen As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtPos5Preis As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblPos5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtPos1Preis As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblPos1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtPos1Produkt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblPos2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtPos2Produkt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos3Produkt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos4Produkt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos5Produkt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos2Preis As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos3Preis As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtPos4Preis As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents btnBuildAngebotsAusdruck As Galnelio.Controls.ButtonLanguage

    Friend WithEvents lblSumme As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSpezifischerPreis As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSpezifischerPreis_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSummeWert_EUR As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblPos5Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblSumme_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos4Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos3Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos2Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPos1Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents tlpMainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAnlagenpreisVerkauf_Einheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAnlagenpreisVerkauf As Galnelio.Controls.LabelLanguage
#End Region
End Class
End Namespace
