' Plain menu item subclass whose default designer event is Click.
Namespace Galnelio.Controls.Menue
<System.ComponentModel.DefaultEvent("Click")> _
Public Class ToolStripMenuItem
    Inherits System.Windows.Forms.ToolStripMenuItem

    Public Sub New()
        MyBase.new()
    End Sub

End Class
End Namespace
