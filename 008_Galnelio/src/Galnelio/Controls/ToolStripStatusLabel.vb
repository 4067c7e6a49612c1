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

    ''' <summary>
    ''' Set by the main window's designer for the licence label; stored only.
    ''' </summary>
    Public Property Automode As Boolean

End Class
End Namespace
