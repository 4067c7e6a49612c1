Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    Friend Shadows WithEvents pOverview As System.Windows.Forms.Panel
    Friend Shadows WithEvents pEdit As System.Windows.Forms.Panel
    Friend Shadows WithEvents pImportExport As System.Windows.Forms.Panel
    Friend Shadows WithEvents pCopy As System.Windows.Forms.Panel
End Class
