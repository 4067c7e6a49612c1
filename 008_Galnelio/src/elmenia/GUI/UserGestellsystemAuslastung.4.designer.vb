Namespace elmenia.GUI
Partial Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl

End Class
End Namespace
