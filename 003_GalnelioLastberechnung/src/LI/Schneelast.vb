' Snow load for this namespace, taken over from the CH snow-load rules. Each override only
' forwards to the CH base, so zone limit, ground load and total load match CH.
Namespace LI

    Friend Class Schneelast
        Inherits CH.Schneelast

        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                Return MyBase.m_MaxSchneelastZone
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            Return MyBase.berechneSchneeLastAmBoden
        End Function

        Public Overrides Function berechne() As Decimal
            Return MyBase.berechne()
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Location and form-factor value go straight to the CH constructor.
        ''' </summary>
        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

    End Class
End Namespace
