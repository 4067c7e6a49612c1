Partial Public Class FrmAusdruckErweiterung
    Inherits FrmBase

End Class
