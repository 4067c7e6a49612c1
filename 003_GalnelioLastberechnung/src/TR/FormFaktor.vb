' Provides the TR shape factor by reusing the DE shape-factor calculation for the same roof and
' scaling it.
Namespace TR
Friend Class FormFaktor
    Inherits Lastberechnung.FormFaktor
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(p_Dach As [Interface].Statik.IDach)
        MyBase.New(p_Dach)
    End Sub
    Public Overrides Function berechne() As Decimal
        ' A DE result of 0.8 becomes 0.8 × 1.25 = 1.0.
        Return New DE.FormFaktor(m_Dach).berechne * 1.25
    End Function
End Class
End Namespace
