' Austrian shape factor for roof snow load: c_Faktor up to just above the middle bound, a value
' that shrinks with pitch below the upper bound, and 0 from there on.
Namespace AT
Friend Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_Dach As Galnelio.Interface.Statik.IDach)
        MyBase.New(p_Dach)
    End Sub

    Public Overrides Function berechne() As Decimal
        If CDbl(m_Dach.Neigung_Grad) < CDbl(c_MittlereGrenze) + 0.01 Then
            Return c_Faktor
        ElseIf CDbl(m_Dach.Neigung_Grad) < CDbl(c_ObereGrenze) Then
            ' The divisor is the middle bound, not the width between the two bounds.
            Return c_Faktor * ((c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze)
        Else
            ' At or above the upper bound no shape factor applies.
            Return 0
        End If
    End Function

End Class

End Namespace
