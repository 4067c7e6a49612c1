Namespace Renvotro.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl

End Class
End Namespace
