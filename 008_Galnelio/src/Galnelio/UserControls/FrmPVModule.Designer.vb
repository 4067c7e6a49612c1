Namespace Galnelio.UserControls
Partial Class FrmPVModule
    Inherits Galnelio.FrmDatabase
End Class
End Namespace
