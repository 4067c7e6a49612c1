Namespace GUI.Service
Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Private WithEvents Label2 As System.Windows.Forms.Label

End Class
End Namespace
