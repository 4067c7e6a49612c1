Namespace GUI.Auslegung
Partial Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

End Class
End Namespace
