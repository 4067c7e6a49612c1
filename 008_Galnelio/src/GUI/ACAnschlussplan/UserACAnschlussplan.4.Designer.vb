Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

End Class
End Namespace
