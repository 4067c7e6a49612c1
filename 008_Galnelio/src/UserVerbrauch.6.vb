Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl

End Class
