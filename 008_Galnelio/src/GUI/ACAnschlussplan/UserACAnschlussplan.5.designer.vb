Namespace GUI.ACAnschlussplan
Partial Class UserACAnschlussplan
    Inherits Galnelio.UserControl

End Class
End Namespace
