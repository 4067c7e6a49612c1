' Returns a roof shape factor of 1 up to the middle pitch limit, 0 from the upper limit on, and a
' linear ramp between them.
Namespace ES
    Friend Class FormFaktor
        Inherits Galnelio.Lastberechnung.FormFaktor

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(p_Dach As Galnelio.Interface.Statik.IDach)
            MyBase.New(p_Dach)
        End Sub

        Public Overrides Function berechne() As Decimal

            ' The 0.01 margin counts a pitch equal to the middle limit as falling below it.
            If (Me.m_Dach.Neigung_Grad < (Me.c_MittlereGrenze + 0.01)) Then
                Return 1

            ElseIf (Me.m_Dach.Neigung_Grad < Me.c_ObereGrenze) Then
                ' In this band the factor falls linearly with pitch, reaching 0 at c_ObereGrenze,
                ' scaled by c_MittlereGrenze.
                Return ((Me.c_ObereGrenze - Me.m_Dach.Neigung_Grad) / Me.c_MittlereGrenze)
            Else
                Return 0
            End If

        End Function
    End Class
End Namespace
