Option Strict On

Imports Galnelio.Anschlussplan
Imports Galnelio.Anschlussplan.DIAnschlussplan
Imports Galnelio.Navigation
Imports Galnelio.Controls
Imports Galnelio
Imports Galnelio.Auslegung.MengenGeruest
Imports Galnelio.Typ
Imports Galnelio.SGL
Imports Galnelio.Helper

Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements IReloadable

#Region "Events"

#End Region

#Region "Deklarationen"

#End Region

#Region "Eigenschaften"

#Region "Vision"


#End Region

#Region "Implementierung Interface"

#End Region

#End Region

#Region "Konstruktor und Initialisierung"

#End Region

#Region "Rest"

#End Region

End Class
End Namespace
