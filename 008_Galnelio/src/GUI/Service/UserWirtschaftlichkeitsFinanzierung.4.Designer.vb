Namespace GUI.Service
Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

    Private WithEvents labHebesatzEinheit As System.Windows.Forms.Label
    Private WithEvents labKoerpschaftenMesszahlEinheit As System.Windows.Forms.Label
    Private WithEvents labSteuersatzEinheit As System.Windows.Forms.Label
End Class
End Namespace
