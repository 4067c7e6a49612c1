Namespace GUI.Service
Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

    Private WithEvents labUmsatzsteuerAbzugEinheit As System.Windows.Forms.Label
End Class
End Namespace
