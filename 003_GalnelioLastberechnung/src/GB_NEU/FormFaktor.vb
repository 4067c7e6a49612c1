' Gives a roof shape factor that stays constant up to the lower pitch limit, rises up to the
' middle limit, then falls linearly to zero at the upper limit, and is zero above it.
Imports Galnelio.Interface.Statik

Namespace GB_NEU

Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

#Region "Constructor"

    Public Sub New()

        MyBase.New()


    End Sub
    Public Sub New(ByVal p_Dach As IDach)

        MyBase.New(p_Dach)

    End Sub

#End Region

    Public Overrides Function berechne() As Decimal

        If m_Dach.Neigung_Grad <= c_UntereGrenze Then

            Return c_Faktor

        ElseIf m_Dach.Neigung_Grad <= c_MittlereGrenze Then

            ' Grows by 0.4 for every c_UntereGrenze degrees past the lower limit.
            Return CDec(c_Faktor + 0.4 * CDbl((m_Dach.Neigung_Grad - c_UntereGrenze)) / CDbl(c_UntereGrenze))

        ElseIf m_Dach.Neigung_Grad <= c_ObereGrenze Then

            Return CDec((1.2 * CDbl(c_ObereGrenze - m_Dach.Neigung_Grad) / CDbl(c_MittlereGrenze)))

        Else

            Return 0

        End If

    End Function

End Class

End Namespace
