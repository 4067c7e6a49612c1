' Snow shape factor for pitched roofs: 0.8 below 30°, falling linearly to 0 at 60°, and 0 above
' 60°.
Namespace BE
Friend Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_Dach As Galnelio.Interface.Statik.IDach)
        MyBase.New(p_Dach)
    End Sub

    Public Overrides Function berechne() As Decimal
        If m_Dach.Neigung_Grad > 60 Then
            Return 0
        ElseIf m_Dach.Neigung_Grad < 30 Then
            Return CDec(0.8)
        Else
            ' Example: 45° gives 0.8*15/30 = 0.4; at exactly 30° this still yields 0.8.
            Return CDec(0.8 * (60 - m_Dach.Neigung_Grad) / 30)
        End If
    End Function
End Class
End Namespace
