Partial Class FrmKundendaten
    Inherits FrmDatabase

    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents labCountry As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labCity As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labStrasse As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPLZ As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labVorName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labKundeEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labFax As Galnelio.Controls.TextBoxDescValueUnitLanguage

    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew3Close As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    Friend WithEvents buNewClose As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew2Close As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buLoeschen As Galnelio.Controls.ButtonLanguage
End Class
