' Computes a roof snow load from a ground snow load that depends on the zone and the site's
' altitude. That value is scaled by the form factor given to the constructor and by two
' coefficients fixed at 1. berechne is the entry point and calls berechneSchneeLastAmBoden, and
' both report input they cannot handle as -1.
Namespace PL
    Friend Class Schneelast
        Inherits Galnelio.Lastberechnung.SchneeLast

        Public Sub New()

        End Sub

        Public Sub New(p_Standort As [Interface].Statik.IStandort, p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

        Protected Overrides ReadOnly Property m_MaxSchneelastZone As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            ' Zones 0 and 2 grow linearly with altitude and zone 4 grows exponentially, each
            ' clamped to a floor. For zone 0, 400 m gives 0.007*400-1.4 = 1.4, while at 200 m the
            ' raw 0 is raised to 0.7.
            Select Case m_Standort.SchneelastZone
                Case 0
                    If 0.007 * CDbl(m_Standort.HNN_m) - 1.4 < 0.7 Then  'sk = 0,007 * A - 1,40 ≥ 0,70
                        Return 0.7
                    End If
                    Return 0.007 * CDbl(m_Standort.HNN_m) - 1.4       'sk = 0,007 * A - 1,40 ≥ 0,70
                Case 1
                    Return 0.9
                Case 2
                    If 0.006 * CDbl(m_Standort.HNN_m) - 0.6 < 1.2 Then  'sk = 0,006 * A - 0,60 ≥ 1,20
                        Return 1.2
                    End If
                    Return 0.006 * CDbl(m_Standort.HNN_m) - 0.6       'sk = 0,006 * A - 0,60 ≥ 1,20
                Case 3
                    Return 1.6
                Case 4
                    ' At 500 m the raw value is 0.93*e^0.67 ≈ 1.82, which is raised to 2.
                    If 0.93 * Math.Exp(CDbl(m_Standort.HNN_m) * 0.00134) < 2.0 Then
                        Return 2
                    End If
                    Return 0.93 * Math.Exp(CDbl(m_Standort.HNN_m) * 0.00134)
            End Select
            ' Reached for any zone outside 0 to 4.
            Return -1
        End Function

        Private ReadOnly Property Gelaende_Beiwert As Integer
            Get
                Return 1
            End Get
        End Property

        Private ReadOnly Property Temperatur_Beiwert As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides Function berechne() As Decimal
            ' Sites at 1500 m or higher yield -1 before any load is computed.
            If m_Standort.HNN_m >= 1500 Then Return -1

            ' With both coefficients at 1, zone 1 and a form factor of 0.8 give 0.9*0.8 = 0.72.
            Return Me.berechneSchneeLastAmBoden * Me.FormFaktorWert * Me.Gelaende_Beiwert * Me.Temperatur_Beiwert
        End Function
    End Class
End Namespace
