Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

End Class
End Namespace
