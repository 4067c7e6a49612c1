Partial Class UserStandort
    Inherits Galnelio.UserControl

    Friend WithEvents UserStandortAuswahl1 As Galnelio.Controls.UserStandortAuswahl
End Class
