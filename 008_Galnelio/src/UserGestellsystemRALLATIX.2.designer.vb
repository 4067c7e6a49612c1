Partial Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl

End Class
