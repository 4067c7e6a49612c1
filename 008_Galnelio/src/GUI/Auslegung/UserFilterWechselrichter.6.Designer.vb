Namespace GUI.Auslegung
Partial Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

#Region "Component Designer generated code"

#End Region

End Class
End Namespace
