' Adds three language-aware radio button fields to the user control, declared WithEvents so that
' Handles clauses can bind their events.
Option Explicit On
Option Strict On

Imports Galnelio.Enums
Imports Galnelio.Typ
Imports Galnelio.ModulBelegung.clsModulBelegen
Imports Galnelio.Controls
Imports Galnelio.UnitHelper

Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

#Region "Neu Felder aufgrund Fehler"
    ''' <summary>
    ''' None of the three fields is assigned here, so each stays Nothing until it is set.
    ''' </summary>
    Private WithEvents rbAnzModule As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Private WithEvents rbLeistung As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Private WithEvents rbFeldDimension As Galnelio.Controls.RadioButton.RadioButtonLanguage
#End Region

End Class
