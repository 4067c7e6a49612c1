Partial Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl

End Class
