Namespace GUI.Auslegung
Partial Public Class UserAuslegungAlternative
    Inherits UserAuslegung

End Class
End Namespace
