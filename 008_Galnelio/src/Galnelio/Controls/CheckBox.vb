Namespace Galnelio.Controls
    ''' <summary>
    ''' Checkbox mit Change Event
    ''' </summary>
    <System.ComponentModel.DefaultEvent("CheckedChanged")> _
    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox

        ''' <summary>
        ''' Erstellt ein CheckBox
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
        End Sub
    End Class
End Namespace
