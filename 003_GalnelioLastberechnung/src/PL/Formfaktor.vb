Namespace PL
    Friend Class FormFaktor
        Inherits Galnelio.Lastberechnung.FormFaktor

        Public Sub New()

        End Sub

        Public Sub New(p_Dach As [Interface].Statik.IDach)
            MyBase.New(p_Dach)
        End Sub

        Public Overrides Function berechne() As Decimal
            ' Between 30° and 60° the factor falls linearly from 0.8 to 0; e.g. 45° gives 0.8 * 15
            ' / 30 = 0.4.
            If m_Dach.Neigung_Grad <= 60 Then ' 30° ≤  α  ≤ 60°: Formfaktor  = 0,8*(60°-  α )/ 30°,
                If m_Dach.Neigung_Grad < 30 Then ' 0° ≤  α <30°: Formfaktor=0,8
                    Return 0.8
                Else
                    Return 0.8 * CDbl(60 - m_Dach.Neigung_Grad) / 30

                End If
            ElseIf m_Dach.Neigung_Grad > 60 Then ' α>60°: Formfaktor =0
                Return 0
            End If
        End Function
    End Class
End Namespace
