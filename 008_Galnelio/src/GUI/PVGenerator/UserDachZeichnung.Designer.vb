Namespace GUI.PVGenerator
Partial Class UserDachZeichnung
    Inherits Galnelio.UserControl

    Public WithEvents Roof1 As Galnelio.Dachzeichnung.UserRoofComplete
    Friend WithEvents ToolStrip1 As Galnelio.Controls.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

End Class
End Namespace
