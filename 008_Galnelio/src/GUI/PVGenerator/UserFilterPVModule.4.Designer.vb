Imports Galnelio.Controls
Imports Galnelio.Controls.QCad
Imports Galnelio.Globals
Imports Galnelio.Lizenz
Imports Obrotor.Ballastberechnung
Imports Galnelio.Berechnung.Statik
Imports Calnovia.Montagesysteme
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Auslegung

Namespace GUI.PVGenerator
Partial Class UserFilterPVModule
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

End Class
End Namespace
