Partial Class UserGeneratorDaten
    Inherits Galnelio.UserControl

End Class
