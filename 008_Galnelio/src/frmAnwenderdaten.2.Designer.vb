Partial Class FrmAnwenderdaten
    Inherits FrmBase

    Friend WithEvents labFax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labFirmenname As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPostleitzahl As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labStrasse As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labCity As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labInternetseite As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labCountry As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labHBR As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labUST As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labBankName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labKontoNummer As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labBIC As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labFirmenlogo As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labBLZ As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents buDurchsuchen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labAnsprechpartner As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents buLogoDelete As Galnelio.Controls.ButtonLanguage
End Class
