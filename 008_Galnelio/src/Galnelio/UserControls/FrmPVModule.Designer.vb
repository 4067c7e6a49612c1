Namespace Galnelio.UserControls
Partial Class FrmPVModule
    Inherits Global.FrmDatabase
End Class
End Namespace
