Namespace GUI.Service

Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

End Class

End Namespace
