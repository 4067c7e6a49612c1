' Holds references to a FrmDatabase-derived form's controls as Friend WithEvents fields, so event
' handlers can bind to them with Handles clauses.
Namespace Galnelio
Partial Public Class FrmAnsprechpartner
    Inherits FrmDatabase

    ''' <summary>
    ''' WithEvents means reassigning one of these fields moves its Handles-bound handlers from the
    ''' old control to the new one.
    ''' </summary>
    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    ''' <summary>
    ''' Friend access lets any code in the assembly read or replace these controls.
    ''' </summary>
    Friend WithEvents labNachName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labVorName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>
    ''' Removing WithEvents from a button breaks, at compile time, any Handles clause that names it.
    ''' </summary>
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNewClose As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew2Close As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDelete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buUebernehmeAnsprechpartner As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
