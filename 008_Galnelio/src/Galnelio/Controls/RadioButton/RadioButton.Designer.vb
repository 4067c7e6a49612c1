Namespace Galnelio.Controls.RadioButton
Partial Public Class RadioButton

    Private components As System.ComponentModel.IContainer

    'Der Designer legt für dieses Steuerelement keine eigenen Komponenten an.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
