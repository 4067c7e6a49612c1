Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl

    Friend WithEvents btnHelp As Galnelio.Controls.ButtonLanguage
    Friend WithEvents panAkkuErgebniss As Galnelio.Controls.Panel
    Friend WithEvents panAkkuErgebnissDetails As Galnelio.Controls.Panel
    Friend WithEvents btnDetailsMitAkku As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDetailsOhneAkku As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
