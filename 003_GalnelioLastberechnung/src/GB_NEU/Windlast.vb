' Derives the GB_NEU wind load from the CZ calculation and changes only how the reference wind
' load for a site's zone is found. A shared table, filled once in the static constructor, is
' indexed by the site's wind zone. The looked-up value is then scaled by an altitude factor built
' from the site's height and the roof's height above ground.
Namespace GB_NEU

    Friend Class Windlast
        Inherits CZ.Windlast
        Public Sub New()
        End Sub
        Public Sub New(ByVal p_Standort As [Interface].Statik.IStandort, ByVal p_Dach As [Interface].Statik.IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub

        Public Overrides Function berechne() As Decimal
            Return MyBase.berechne()
        End Function

        Protected Overrides Function getRegelWindLastVonZone(ByVal p_Standort As [Interface].Statik.IStandort) As Decimal

            Try
                ' Any exception from the lookup, such as a zone outside 0 to 9, falls back to the
                ' zone 0 entry.
                Return CType(regelWindLastNachZone, Double())(p_Standort.WindlastZone) * Me.getCalt
            Catch ex As Exception
                'Standort keine Windlastzone zugewiesen
                Return CType(regelWindLastNachZone, Double())(0) * Me.getCalt
            End Try
        End Function

        Private Function getCalt() As Single
            If Me.m_Dach.GOK_m <= 10 Then Return 1 + 0.001 * m_Standort.HNN_m
            ' Above 10 m the altitude term is damped: HNN_m 200 and GOK_m 20 give 1 + 0.2 ×
            ' 0.5^0.2 ≈ 1.174.
            Return 1 + 0.001 * m_Standort.HNN_m * Math.Pow(Convert.ToDouble(10 / Me.m_Dach.GOK_m), 0.2)
        End Function

        ''' <summary>
        ''' Definition der Windlast Zonen
        ''' </summary>
        Private Shared regelWindLastNachZone As Object

        Shared Sub New()
            Dim maxLast As Double() = New Double(9) {}
            maxLast(0) = 22
            maxLast(1) = 23
            maxLast(2) = 24
            maxLast(3) = 25
            maxLast(4) = 26
            maxLast(5) = 27
            maxLast(6) = 28
            maxLast(7) = 29
            maxLast(8) = 30
            maxLast(9) = 31
            regelWindLastNachZone = maxLast
        End Sub
    End Class

End Namespace
