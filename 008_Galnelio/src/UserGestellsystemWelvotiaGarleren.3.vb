Partial Public Class UserGestellsystemWelvotiaGarleren
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

End Class
