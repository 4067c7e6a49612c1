Partial Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl

End Class
