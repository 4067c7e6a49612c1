' Declares a user control, based on Galnelio.UserControl and implementing IUserGestellsystemTyp,
' that holds one event-wired button.
Imports Galnelio
Imports GalneLio.Dachgestell
Imports GalneLio.Dachgestellsystem
Imports GalneLio.Gestell
Imports Galnelio.Artikel.elmenia
Imports Galnelio.Helper
Imports GalneLio.Lastberechnung
Imports GalneLio.elmenia.Common

Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl
    Implements IUserGestellsystemTyp

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this button; assigning a new instance moves those
    ''' handlers to it.
    ''' </summary>
    Private WithEvents buAuslastungBerechnen As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
