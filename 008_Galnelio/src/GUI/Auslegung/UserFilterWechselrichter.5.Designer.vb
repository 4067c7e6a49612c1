Imports Galnelio.Controls

Namespace GUI.Auslegung
Partial Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

End Class
End Namespace
