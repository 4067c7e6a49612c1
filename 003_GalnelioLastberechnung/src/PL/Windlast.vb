' Computes a wind load as the product of a velocity pressure and an exposure coefficient. The
' pressure is chosen by wind zone and site altitude, and the coefficient by terrain category and
' the roof's height above ground. berechne reads the site and roof held by the base class, calls
' both shared helpers and multiplies their results. An unsupported zone, category or height is
' signalled by -1, which berechne returns instead of multiplying.
Namespace PL
    Friend Class Windlast
        Inherits Galnelio.Lastberechnung.Windlast

        Public Sub New()

        End Sub

        Public Sub New(p_Standort As [Interface].Statik.IStandort, p_Dach As [Interface].Statik.IDach, p_IstVereinfachteBerechnungDeutschland As Boolean)
            MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)
        End Sub

        Public Overrides Function berechne() As Decimal
            ' Category -1 is rejected before either helper runs.
            If m_Standort.GelaendeKategorie = -1 Then Return -1

            ' A -1 from either helper is passed on to the caller as -1.
            Dim staudruck As Decimal = berechneStaudruck(m_Standort.WindlastZone, m_Standort.GelaendeKategorie, m_Standort.HNN_m)
            Dim ce As Decimal = getCe(m_Dach, m_Standort)
            If staudruck = -1 OrElse ce = -1 Then Return -1
            ' Assigning to the function name sets the return value; a pressure of 0.3 and a ce of
            ' 3 give 0.9.
            berechne = staudruck * ce
        End Function

        Private Shared Function berechneStaudruck(ByVal p_WindlastzoneTyp As Integer, ByVal p_gelaendekategorieTyp As Integer, ByVal p_HNN_M As Decimal) As Decimal
            ' Below 300 m, zones 0 and 2 share the base value 0.3. Above that the base grows
            ' quadratically: 800 m gives 0.3*(1+0.0006*500)^2 = 0.3*1.69 = 0.507.
            If p_WindlastzoneTyp = 0 Then  'Binnenland
                If p_HNN_M < 300 Then
                    Return 0.3
                Else
                    Return 0.3 * Math.Pow(1 + 0.0006 * CDbl(p_HNN_M - 300), 2)
                End If
            ElseIf p_WindlastzoneTyp = 1 Then   '1a Küste
                Return 0.42
            ElseIf p_WindlastzoneTyp = 2 Then   '2 Küste
                If p_HNN_M < 300 Then
                    Return 0.3
                Else
                    ' The extra ratio shrinks the result as altitude rises; at 800 m it is
                    ' 19200/20800 ≈ 0.923, giving about 0.468.
                    Return 0.3 * Math.Pow(1 + 0.0006 * CDbl(p_HNN_M - 300), 2) * CDbl((20000 - p_HNN_M) / (20000 + p_HNN_M))
                End If
            Else
                ' Any zone other than 0, 1 or 2.
                Return -1
            End If
        End Function

        Private Shared Function getCe(p_Dach As Object, p_Standort As Object) As Decimal
            ' Each category uses a power law a*(GOK_m/10)^b with its own upper height limit (200,
            ' 200, 300, 400 or 500 m), at or above which -1 is returned. Heights below 1 m take a
            ' fixed value instead, and because ^ binds before *, only the ratio is raised to the
            ' power.
            Select Case DirectCast(p_Standort, [Interface].Statik.IStandort).GelaendeKategorie
                Case 0
                    If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 1 Then 'Verhindern, dass wir uns in der 0 irgendwo zerlegen, wenn der Wert kleiner als 1 ist.
                        If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 200 Then
                            Return -1
                        End If
                        ' At 10 m the ratio is 1, so ce is exactly 3.
                        Return 3 * CDbl(DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m / 10) ^ 0.17
                    Else
                        Return 2.03
                    End If
                Case 1
                    If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 1 Then
                        If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 200 Then
                            Return -1
                        End If
                        Return 2.8 * CDbl(DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m / 10) ^ 0.19
                    Else
                        Return 1.81
                    End If
                Case 2
                    If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 1 Then
                        If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 300 Then
                            Return -1
                        End If
                        ' A height of 20 m gives 2.3*2^0.24 ≈ 2.3*1.181 ≈ 2.72.
                        Return 2.3 * CDbl(DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m / 10) ^ 0.24
                    Else
                        Return 1.57
                    End If
                Case 3
                    If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 1 Then
                        If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 400 Then
                            Return -1
                        End If
                        Return 1.9 * CDbl(DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m / 10) ^ 0.26
                    Else
                        Return 1.59
                    End If
                Case 4
                    If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 1 Then
                        If DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m >= 500 Then
                            Return -1
                        End If
                        Return 1.5 * CDbl(DirectCast(p_Dach, [Interface].Statik.IDach).GOK_m / 10) ^ 0.29
                    Else
                        Return 1.5
                    End If
            End Select
            ' Reached for categories outside 0 to 4.
            Return -1
        End Function

    End Class
End Namespace
