' Snow load for this namespace from fixed values: one snow-load zone, a ground load of 0.7, and
' terrain and temperature factors of 1, multiplied with the form-factor value held by the base
' class.
Namespace NL

    Friend Class Schneelast
        Inherits Lastberechnung.SchneeLast

        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            Return 0.7D
        End Function

        Private ReadOnly Property Gelaende_Beiwert() As Integer
            Get
                Return 1
            End Get
        End Property
        Private ReadOnly Property Temperatur_Beiwert() As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides Function berechne() As Decimal

            ' Product of ground load, form factor and both factors. For example, a form factor of
            ' 0.8 gives 0.7 × 0.8 × 1 × 1 = 0.56.
            Return _
                (
                berechneSchneeLastAmBoden() _
                * FormFaktorWert _
                * Gelaende_Beiwert _
                * Temperatur_Beiwert
                )

        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

    End Class
End Namespace
