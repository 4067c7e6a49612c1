' Computes a ground snow load from the site's snow zone and altitude, then multiplies it by the
' form factor given to the constructor.
Imports Galnelio.Interface.Statik
Imports Galnelio.Statik


Namespace GB_NEU

Class Schneelast
    Inherits Galnelio.Lastberechnung.SchneeLast

#Region "Konstante"

    Private Shared ReadOnly c_SZ_Stufen_Faktor As Single() = New Single() {1, 2, 3, 4, 5, 6.5}

#End Region


#Region "Constructor"

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal p_Standort As IStandort, ByVal p_FormFaktorWert As Decimal)

        MyBase.New(p_Standort, p_FormFaktorWert)

    End Sub

#End Region

#Region "Properties"

    Protected Overrides ReadOnly Property m_MaxSchneelastZone As Integer
        Get

            ' The highest valid zone is the last array index, which is 5 for the six steps.
            Return c_SZ_Stufen_Faktor.GetLength(0) - 1

        End Get
    End Property

#End Region

#Region "Functions"


    Public Overrides Function berechneSchneeLastAmBoden() As Decimal

        ' The zone indexes the step array, so it must not exceed m_MaxSchneelastZone. Example:
        ' zone 0 (step 1) at 0 m gives 0.15 + 0.15 + 100/525 ≈ 0.4905.
        Return (0.15 + (0.1 * c_SZ_Stufen_Faktor(m_Standort.SchneelastZone) + 0.05) + CDbl((m_Standort.HNN_m + 100) / 525))

    End Function


    Public Overrides Function berechne() As Decimal

        Return berechneSchneeLastAmBoden() * m_FormFaktorWert

    End Function

#End Region

End Class

End Namespace
