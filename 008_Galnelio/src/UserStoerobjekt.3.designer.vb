Partial Class UserStoerobjekt
    Inherits Galnelio.UserControl

    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents buUebernehmenDachausschnitt As Galnelio.Controls.ButtonNavLanguage

End Class
