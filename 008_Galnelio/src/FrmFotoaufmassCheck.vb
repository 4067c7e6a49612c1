Partial Public Class FrmFotoaufmassCheck

End Class
