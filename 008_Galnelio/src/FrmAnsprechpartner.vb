' Holds the controls of a form derived from FrmDatabase as WithEvents fields, so methods can bind
' to their events with Handles clauses, and declares one public event for other code to subscribe
' to.
Partial Public Class FrmAnsprechpartner
    Inherits FrmDatabase

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different ListView to one moves its
    ''' Handles-bound handlers to the new control.
    ''' </summary>
    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView

    ''' <summary>
    ''' The text fields are typed to the same control class, so they share one API.
    ''' </summary>
    Friend WithEvents labNachName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labVorName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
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

    ''' <summary>
    ''' Handlers must match the SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler
    ''' delegate, and raising the event with no subscribers does nothing.
    ''' </summary>
    Public Event SchreibeAnsprechpartnerListeInBenutzerDatenbank As SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler

End Class
