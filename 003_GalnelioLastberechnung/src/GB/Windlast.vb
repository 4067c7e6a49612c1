' Computes a gust velocity pressure by taking a reference pressure for the site's wind zone and
' scaling it by roof height and terrain category. berechne needs the site and roof passed to the
' three-argument constructor.
Imports Galnelio.Interface.Statik
Imports Galnelio.Statik


Namespace GB

Class Windlast
    Inherits Galnelio.Lastberechnung.Windlast


    ''' <summary>
    ''' Reference pressures are indexed directly by the zero-based wind zone, so only zones 0 to 4
    ''' are valid and any other zone throws.
    ''' </summary>
    Private Shared ReadOnly c_qref As Decimal() = New Decimal() {0.396D, 0.429D, 0.466D, 0.576D, 0.629D}

#Region "constructor"

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal p_Standort As IStandort, ByVal p_Dach As IDach, ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)
        MyBase.New(p_Standort, p_Dach, p_IstVereinfachteBerechnungDeutschland)

    End Sub

#End Region

#Region "Shared"


    ''' <summary>
    ''' Picks a formula by terrain category, then by height. Select Case takes the first matching
    ''' branch, so a height of exactly 7 (or 4) uses the flat branch, exactly 50 uses the lower
    ''' band, and heights above 300 keep the 50-to-300 formula. Categories outside 0 to 4 leave the
    ''' -1 marker. Example: category 2, qref 0.396, height 10 gives 1.7 × 0.396 × 1 = 0.6732.
    ''' </summary>
    Private Shared Function berechneBoeenGeschwindigkeitsdruck(ByVal p_Gelaendekategorie As Integer, ByVal p_Qref As Decimal, ByVal p_BezugsHoehe As Decimal)

        Dim velocityPressure As Decimal = -1

        Select Case p_Gelaendekategorie
            Case 0, 1, 2

                Select Case p_BezugsHoehe
                    Case Is <= 7
                        velocityPressure = 1.5 * CDbl(p_Qref)
                    Case 7 To 50
                        velocityPressure = 1.7 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.37)
                    Case 50 To 300
                        velocityPressure = 2.1 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.24)
                    Case Else
                        velocityPressure = 2.1 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.24)
                End Select

            Case 3, 4
                Select Case p_BezugsHoehe
                    Case Is <= 4
                        velocityPressure = 1.8 * CDbl(p_Qref)
                    Case 4 To 50
                        velocityPressure = 2.3 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.27)
                    Case 50 To 300
                        velocityPressure = 2.6 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.19)
                    Case Else
                        velocityPressure = 2.6 * CDbl(p_Qref) * (CDbl(p_BezugsHoehe / 10) ^ 0.19)
                End Select

        End Select

        Return velocityPressure

    End Function

#End Region

#Region "Functions"

    Public Overrides Function berechne() As Decimal

        Dim q As Decimal = berechneBoeenGeschwindigkeitsdruck(m_Standort.GelaendeKategorie, c_qref(m_Standort.WindlastZone), m_Dach.GOK_m)

        Return q

    End Function

#End Region

End Class

End Namespace
