Namespace Galnelio.Controls.Menue

    Partial Public Class MenuItem

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

    End Class

End Namespace
