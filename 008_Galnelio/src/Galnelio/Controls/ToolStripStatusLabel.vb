Namespace Galnelio.Controls
''' <summary>
''' Base for status labels here. It adds no behaviour to the Windows Forms label.
''' </summary>
Public Class ToolStripStatusLabel
    Inherits System.Windows.Forms.ToolStripStatusLabel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
