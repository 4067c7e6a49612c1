Imports Galnelio.Helper
Imports Galnelio.Typ
Imports Galnelio.Berechnung
Imports Galnelio.Interface
Imports Galnelio.Interface.HandleProjektFile
Imports Galnelio.Interface.DateiAuswahl
Imports Galnelio.Navigation
Imports Galnelio.Practices.Symbolische_Bezeichner
Imports Galnelio.Sprache.Language
Imports Galnelio.Druck.Helper
Imports System.Windows.Forms
Imports Galnelio.Interface.MessageBoxer
Imports Galnelio.Rechteverwaltung
Imports Galnelio.Web

Namespace GUI.Report
Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl
    Implements Galnelio.Controls.IReloadable
    Implements Galnelio.Navigation.IControlUserMainFrame

End Class
End Namespace
