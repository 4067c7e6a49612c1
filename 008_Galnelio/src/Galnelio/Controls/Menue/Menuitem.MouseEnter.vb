Namespace Galnelio.Controls.Menue

    Partial Public Class MenuItem

        ''' <summary>
        ''' Die Maus steht auf dem Eintrag (er wird hervorgehoben): ausgelöst mit Select.
        ''' </summary>
        Public Event MouseEnter As System.EventHandler

        Protected Overrides Sub OnSelect(ByVal e As System.EventArgs)
            MyBase.OnSelect(e)
            RaiseEvent MouseEnter(Me, e)
        End Sub

    End Class

End Namespace
