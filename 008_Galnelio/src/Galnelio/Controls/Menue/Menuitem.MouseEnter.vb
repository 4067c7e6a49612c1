Namespace Galnelio.Controls.Menue

    Partial Public Class MenuItem

        ''' <summary>
        ''' Die Maus steht auf dem Eintrag (er wird hervorgehoben): ausgelöst mit Select.
        ''' </summary>
        Public Event MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        Protected Overrides Sub OnSelect(ByVal e As System.EventArgs)
            MyBase.OnSelect(e)
            RaiseEvent MouseEnter(Me, e)
        End Sub

    End Class

End Namespace
