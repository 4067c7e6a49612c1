Namespace GUI.Auslegung
Partial Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

    Friend WithEvents SplitContainerUserfilterWechselrichterListeBearbeitung As System.Windows.Forms.SplitContainer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
End Namespace
