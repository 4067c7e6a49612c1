' Derives a roof shape factor from the roof pitch in degrees, using limits and a base factor
' inherited from the base class.
Imports Galnelio.Interface.Statik

Namespace IT
    Friend Class FormFaktor
        Inherits Galnelio.Lastberechnung.FormFaktor

#Region "Konstruktor"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Dach As IDach)
            MyBase.New(p_Dach)
        End Sub

#End Region

#Region "Methoden"

        Public Overrides Function berechne() As Decimal
            Dim Faktor As Double
            Dim Neigung As Double = Convert.ToDouble(m_Dach.Neigung_Grad)

            Faktor = -1

            ' Above the upper limit the factor is 0. Between the limits it falls linearly and
            ' reaches 0 at the upper limit. Below the middle limit the later check replaces it
            ' with the full c_Faktor.
            If Neigung > c_ObereGrenze Then
                Faktor = 0
            Else
                Faktor = Convert.ToDouble(c_Faktor * (c_ObereGrenze - m_Dach.Neigung_Grad) / c_MittlereGrenze)
            End If

            If Neigung < c_MittlereGrenze Then
                Faktor = Convert.ToDouble(c_Faktor)
            End If

            Return Faktor
        End Function


#End Region

    End Class
End Namespace
