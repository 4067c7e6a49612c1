Partial Class FrmInternetUpdate
    Inherits FrmBase

    Friend WithEvents tbRemoteAnzahlDatenbanken As Galnelio.Controls.Label
    Friend WithEvents labRemoteAnzahlDatenbanken As Galnelio.Controls.LabelLanguage
    Friend WithEvents labEulaLink As Galnelio.Controls.LabelLanguage
    Friend WithEvents buProxyServer As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbStandortUpdate As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbEulaRed As Galnelio.Controls.CheckBoxLanguage
End Class
