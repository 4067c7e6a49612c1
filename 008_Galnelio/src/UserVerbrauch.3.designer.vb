Partial Class UserVerbrauch
    Inherits Galnelio.UserControl

    Friend WithEvents btnJahresuebersicht As Galnelio.Controls.ButtonLanguage
    Friend WithEvents panLastgangDatum As Galnelio.Controls.Panel
    Friend WithEvents lab_LabelY As Galnelio.Controls.Label
    Friend WithEvents btnHelp_Vorlage_Lastgang As Galnelio.Controls.ButtonLanguage
    Friend WithEvents uctrlVerbrauch_Jahr As Galnelio.Controls.NumericUpDown
    Friend WithEvents btnHelp_Autarkie As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Eigenverbrauch As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_AkkuBeachten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnHelp_Lastprofil As Galnelio.Controls.ButtonLanguage
End Class
