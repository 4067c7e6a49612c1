' The form factor here is a fixed 1, whatever roof is passed to the constructor.
Namespace NL
    Friend Class FormFaktor
        Inherits Lastberechnung.FormFaktor

        Public Overrides Function berechne() As Decimal
            Return 1D
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dach As [Interface].Statik.IDach)
            MyBase.New(p_Dach)
        End Sub
    End Class
End Namespace
