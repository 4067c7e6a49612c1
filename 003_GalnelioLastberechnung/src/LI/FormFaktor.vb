' Supplies the roof form factor by passing the stored roof to the CH form-factor calculation
' rather than computing its own.
Namespace LI
    Friend Class FormFaktor
        Inherits Lastberechnung.FormFaktor

        Public Overrides Function berechne() As Decimal
            Return New CH.FormFaktor(m_Dach).berechne
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dach As [Interface].Statik.IDach)
            MyBase.New(p_Dach)
        End Sub
    End Class
End Namespace
