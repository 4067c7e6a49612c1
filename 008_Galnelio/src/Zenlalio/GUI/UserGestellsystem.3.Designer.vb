Namespace Zenlalio.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl

    Friend WithEvents lblModulklemmenFlachdach As Galnelio.Controls.LabelLanguage
End Class
End Namespace
