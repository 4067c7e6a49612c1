Imports Galnelio
Namespace GUI.Service
Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

    Private WithEvents labAbschreibungssatzEinheit As System.Windows.Forms.Label
    Private WithEvents labSonderabschreibungssatzEinheit As System.Windows.Forms.Label
End Class
End Namespace
