Namespace GUI.PVGenerator
Partial Class UserFilterPVModule
    Inherits Galnelio.UserControl

End Class
End Namespace
