' Computes the ground snow load from site altitude for one of three snow load zones and multiplies
' it by a form factor to get the roof load. berechneSchneeLastAmBoden builds all three zone values
' and picks one by the site's zone index, and berechne scales that value.
Imports Galnelio.Interface.Statik

Namespace IT
    Friend Class Schneelast
        Inherits Galnelio.Lastberechnung.SchneeLast

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, ByVal p_FormFaktorWert As Decimal)
            MyBase.New(p_Standort, p_FormFaktorWert)
        End Sub

        ''' <summary>
        ''' Highest valid zone index, matching the three entries of the zone array.
        ''' </summary>
        Protected Overrides ReadOnly Property m_MaxSchneelastZone() As Integer
            Get
                Return 2
            End Get
        End Property

        Public Overrides Function berechneSchneeLastAmBoden() As Decimal
            Dim sk05 As Double = -1
            Dim sk02 As Double = -1
            Dim sk033 As Double = -1

            ' Below 751 m each zone grows from its 200 m value, e.g. 500 m gives 2.5, 1.93 and
            ' 1.41. From 751 m all zones grow by 8.5 per 1000 m above 750 m.
            If m_Standort.HNN_m < 751 Then
                sk05 = 1.6 + (3 * (m_Standort.HNN_m - 200) / 1000)
                sk02 = 1.15 + (2.6 * Convert.ToDouble(m_Standort.HNN_m - 200) / 1000)
                sk033 = 0.75 + (2.2 * Convert.ToDouble(m_Standort.HNN_m - 200) / 1000)
            Else
                sk05 = 3.25 + (8.5 * Convert.ToDouble(m_Standort.HNN_m - 750) / 1000)
                sk02 = 2.58 + (8.5 * Convert.ToDouble(m_Standort.HNN_m - 750) / 1000)
                sk033 = 1.96 + (8.5 * Convert.ToDouble(m_Standort.HNN_m - 750) / 1000)
            End If

            ' Sites below 201 m keep the 200 m values, overriding the branch above.
            If m_Standort.HNN_m < 201 Then
                sk05 = 1.6
                sk02 = 1.15
                sk033 = 0.75
            End If

            Dim alleLasten() As Double
            ReDim alleLasten(2)

            alleLasten(0) = sk05
            alleLasten(1) = sk02
            alleLasten(2) = sk033

            Try
                ' A zone outside 0 to 2 raises an index error, which is rethrown as a plain
                ' Exception with the same message.
                Return alleLasten(m_Standort.SchneelastZone)
            Catch ex As Exception
                Throw New Exception(Message:=ex.Message)
            End Try

        End Function

        Public Overrides Function berechne() As Decimal
            Dim retWert As Double = -1

            retWert = Me.berechneSchneeLastAmBoden() * m_FormFaktorWert

            ' Only a product of exactly -1 counts as a failed calculation.
            If retWert = -1 Then
                Throw New Exception("Die Schneelast konnte nicht berechnet werden.")
            End If

            Return retWert
        End Function

#Region "Eigenschaften"


        Private c_HNN_Stufen_m As Object

#End Region
    End Class
End Namespace
