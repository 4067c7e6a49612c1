' Computes wind loads for a roof from a terrain category code, a wind zone code, site altitude,
' roof height, return period, topography factor and an optional explicit base velocity, all held
' as settable properties. The public results are the gust and mean velocity pressures in kN/m²,
' each chosen by whether the topography factor is exactly 1, plus three fixed partial safety
' factors. Every pressure getter recomputes its whole chain: the effective height is clamped to
' the category minimum, the base velocity comes from the zone table scaled for return period and
' altitude, and category-specific power laws turn these into velocity, turbulence intensity or
' pressure. A shared helper maps terrain-category enums to the integer codes the tables use.
' Nothing is cached, so a changed property takes effect on the next read.
Imports Galnelio.Forms
Imports Galnelio.Standort.Typ

Namespace Renvotro.Gestellsystem.WindlastBerechnungen

    ''' <summary>
    ''' Holds only input values; all results are derived on demand from the current property values,
    ''' so one instance can be reused by changing its inputs between reads.
    ''' </summary>
    Friend Class DIN_EN1991_1_4_DE


#Region "Eigenschaften"

        ''' <summary>
        ''' Fixed factor that does not depend on any input; the shifting factor below and the
        ''' permanent-load factor of 0.9 are likewise constants.
        ''' </summary>
        Public ReadOnly Property SicherheitsbeiwertAbheben As Double
            Get
                Return 1.5
            End Get
        End Property

        Public ReadOnly Property SicherheitsbeiwertVerschieben As Double
            Get
                Return 1.5
            End Get
        End Property

        Public ReadOnly Property SicherheitsbeiwertStaendigeLasten As Double
            Get
                Return 0.9
            End Get
        End Property

        ''' <summary>
        ''' Gust pressure for the current zone and category codes. A topography factor of exactly
        ''' 1.0 selects the tabulated gust formula through the default indexer; any other value,
        ''' even 1.0000001, switches to (1 + 6·Iv)·qm with the topography-scaled mean pressure.
        ''' </summary>
        Public ReadOnly Property Boenstaudruck_kNproqm As Double
            Get
                If Topograhiebeiwert = 1.0 Then
                    Return Me(KennzahlWindzone, KennzahlGelaendekategorie)
                Else
                    Return Me.BoenstaudruckErfassungTopographieeinflussesNachNAB4(KennzahlWindzone, KennzahlGelaendekategorie)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Mean pressure uses the same exact-equality switch as the gust pressure, so both results
        ''' always follow the same branch for a given topography factor.
        ''' </summary>
        Public ReadOnly Property MittlererStaudruck_kNproqm As Double
            Get
                If Topograhiebeiwert = 1.0 Then
                    Return Me.MittlerStaudruckNachNAB1_kNqm(KennzahlWindzone, KennzahlGelaendekategorie)
                Else
                    Return Me.MittlerStaudruckNachNAB4_kNqm(KennzahlWindzone, KennzahlGelaendekategorie)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Integer code 1 to 7 used by all category tables; codes outside that range fall through
        ''' to the Case Else branches, which mostly repeat the values of code 1.
        ''' </summary>
        Public Property KennzahlGelaendekategorie As Integer
        Public Property KennzahlWindzone As Integer
        Public Property StandorthoeheNHN_m As Double
        Public Property DachhoeheInclAttikahoehe_m As Double
        ''' <summary>
        ''' This initializer is always overwritten, because both constructors assign the property;
        ''' the parameterless constructor sets 50 instead.
        ''' </summary>
        Public Property Wiederkehrintervall As Double = 25
        Public Property Topograhiebeiwert As Double = 1
        ''' <summary>
        ''' Zero or a negative value means no explicit base velocity, so the zone table is used.
        ''' </summary>
        Public Property Basiswindgeschwindigkeit As Double = 0
        ''' <summary>
        ''' Defaults: category 1, zone 1, altitude 0 m, roof height 0 m, 50-year return period,
        ''' topography factor 1 and no explicit base velocity. A 50-year interval makes the
        ''' probability factor exactly 1, and roof height 0 is clamped up to the category minimum
        ''' height.
        ''' </summary>
        Public Sub New()
            Me.New(1, 1, 0.0, 0.0, 50, 1.0, 0)
        End Sub
        Public Sub New(p_KennzahlGelaendekategorie As Integer, p_KennzahlWindzone As Integer, p_StandorthoeheNHN_m As Double, p_DachhoeheInclAttikahoehe_m As Double, p_Wiederkehrintervall As Double, p_Topograhiebeiwert As Double, p_Basiswindgeschwindigkeit As Double)
            KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
            KennzahlWindzone = p_KennzahlWindzone
            StandorthoeheNHN_m = p_StandorthoeheNHN_m
            DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m
            Wiederkehrintervall = p_Wiederkehrintervall
            Topograhiebeiwert = p_Topograhiebeiwert
            Basiswindgeschwindigkeit = p_Basiswindgeschwindigkeit
        End Sub

#End Region

#Region "Funktionen NA zu DIN EN 1991-1-4:2010-12"

        ''' <summary>
        ''' Returns the height used in every formula: the roof height raised to the category minimum
        ''' zmin, or 0 when the roof is higher than 300 m. Example: category 3, roof height 5 m
        ''' gives 8 m; 12 m gives 12 m; 320 m gives 0.
        ''' </summary>
        Private Function getAnzusetzendeHoehe(p_KennzahlGelaendekategorie As Integer) As Double
            ' The over-300 m check comes first, so a 0 result is the only way the callers' "below
            ' minimum height" branches can be reached; any height from 0 to zmin is returned as
            ' zmin and goes to the power-law branch.
            If DachhoeheInclAttikahoehe_m > getMaximalHoehe_m() Then Return 0.0
            If Me.DachhoeheInclAttikahoehe_m > Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                Return Me.DachhoeheInclAttikahoehe_m
            Else
                Return Me.getMindestHoehe_m(p_KennzahlGelaendekategorie)
            End If
        End Function

        Private Function getRauigkeitshoehe() As Double

        End Function

        ''' <summary>
        ''' Minimum height comes straight from the zmin table, so changing that table moves both the
        ''' clamp and the branch thresholds in all formulas.
        ''' </summary>
        Private Function getMindestHoehe_m(p_KennzahlGelaendekategorie As Integer) As Double
            Return Me.zmin_m(p_KennzahlGelaendekategorie)
        End Function

        Private Function getMaximalHoehe_m() As Double
            Return 300.0
        End Function

        ''' <summary>
        ''' An explicit base velocity above zero replaces the zone value and the return-period
        ''' factor, but the altitude factor is still applied to it. Example: explicit 26 m/s at 1000
        ''' m altitude gives 26·√1.2 ≈ 28.5 m/s.
        ''' </summary>
        Private Function getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone As Integer) As Double
            If Me.Basiswindgeschwindigkeit > 0.0 Then
                Return Me.Basiswindgeschwindigkeit * Me.getHoehenfaktor()
            End If
            ' Zone value × return-period factor × altitude factor. Example: zone 2, 50 years, 500
            ' m altitude gives 25 × 1 × 1 = 25 m/s.
            Return Me.vb0_ms(p_KennzahlWindzone) * Me.getWahrscheinlichkeitsfaktor() * Me.getHoehenfaktor()
        End Function

        ''' <summary>
        ''' At or below 800 m the factor is √1 = 1; at 1000 m it is √1.2 ≈ 1.095.
        ''' </summary>
        Private Function getHoehenfaktor() As Double
            ' Above 800 m altitude the velocity is scaled by the square root of 0.2 + H/1000.
            Return Math.Sqrt(If(Me.StandorthoeheNHN_m > 800, 0.2 + Me.StandorthoeheNHN_m / 1000, 1))
        End Function

        ''' <summary>
        ''' Velocity pressure q = ρ/2·v² with ρ/2 = 0.625 kg/m³, divided by 1000 to go from N/m² to
        ''' kN/m². Example: 25 m/s gives 0.625·625/1000 ≈ 0.391 kN/m².
        ''' </summary>
        Private Function getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone As Integer) As Double
            Return 0.625 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) ^ 2 / 1000
        End Function

        ''' <summary>
        ''' Scales the base velocity from a 50-year to another return period through the double-log
        ''' ratio against the 0.98 annual non-exceedance probability, then takes the square root.
        ''' Example: 50 years gives 1 − 1/50 = 0.98, ratio 1, factor 1; 25 years gives 1.640/1.780 ≈
        ''' 0.921, factor ≈ 0.960.
        ''' </summary>
        Private Function getWahrscheinlichkeitsfaktor() As Double
            If Me.Wiederkehrintervall < 2 Then
                ' Intervals below 2 years (including 0 and negatives, which would make 1 − 1/n
                ' invalid or zero) use the fixed probability 0.5, giving a factor of about 0.776.
                Return ((1 - 0.2 * Math.Log(-Math.Log(0.5))) / (1 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5
            Else
                Return ((1 - 0.2 * Math.Log(-Math.Log(1 - (1 / Me.Wiederkehrintervall)))) / (1 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5
            End If
        End Function

        ''' <summary>
        ''' Default indexer: tabulated gust pressure for any zone and category code passed in, using
        ''' this instance's height, altitude, return period and base velocity.
        ''' </summary>
        Default Public ReadOnly Property BoenstaudruckNachNAB1(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return Me.qbz_kNqm(p_KennzahlWindzone, p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' Mean velocity without topography, taken directly from the category power laws in vmz_ms.
        ''' </summary>
        Private ReadOnly Property MittlWindgeschwindigkeitNachNAB1_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return Me.vmz_ms(p_KennzahlWindzone, p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' Mean pressure from the mean velocity with the same 0.625/1000 conversion as the base
        ''' pressure. Example: category 2, zone 2, 10 m height, 25 m/s gives ≈ 0.391 kN/m².
        ''' </summary>
        Private ReadOnly Property MittlerStaudruckNachNAB1_kNqm(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return 0.625 * Me.MittlWindgeschwindigkeitNachNAB1_ms(p_KennzahlWindzone, p_KennzahlGelaendekategorie) ^ 2 / 1000
            End Get
        End Property

        ''' <summary>
        ''' Gust pressure with topography: (1 + 6·Iv) multiplies the topography-scaled mean
        ''' pressure. Example: category 2, zone 2, height 10 m, factor 1.1: Iv = 0.19, vm = 27.5
        ''' m/s, qm ≈ 0.473, giving 2.14·0.473 ≈ 1.01 kN/m².
        ''' </summary>
        Private ReadOnly Property BoenstaudruckErfassungTopographieeinflussesNachNAB4(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return (1 + 6 * Me.TurbulenzintensitätNachNAB4(p_KennzahlGelaendekategorie)) * Me.MittlerStaudruckNachNAB4_kNqm(p_KennzahlWindzone, p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' Turbulence intensity depends only on category and effective height, not on zone or
        ''' topography factor.
        ''' </summary>
        Private ReadOnly Property TurbulenzintensitätNachNAB4(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return Me.Ivz(p_KennzahlGelaendekategorie)
            End Get
        End Property

        ''' <summary>
        ''' The topography factor scales velocity linearly, so it enters the pressure squared: a
        ''' factor of 1.1 raises the mean pressure by 21 %.
        ''' </summary>
        Private ReadOnly Property MittlWindgeschwindigkeitNachNAB4_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return Me.Topograhiebeiwert * Me.MittlWindgeschwindigkeitNachNAB1_ms(p_KennzahlWindzone, p_KennzahlGelaendekategorie)
            End Get
        End Property

        Private ReadOnly Property MittlerStaudruckNachNAB4_kNqm(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return 0.625 * Me.MittlWindgeschwindigkeitNachNAB4_ms(p_KennzahlWindzone, p_KennzahlGelaendekategorie) ^ 2 / 1000
            End Get
        End Property

#End Region

#Region "Funktionen DIN EN 1991-1-4:2010-12"

        ''' <summary>
        ''' Roughness length in metres for each category code; codes 6, 7 and anything unknown share
        ''' the 0.01 m value of code 1, and code 5 shares 0.05 m with code 2.
        ''' </summary>
        Private ReadOnly Property z0_m(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Select Case p_KennzahlGelaendekategorie
                    Case 1
                        Return 0.01
                    Case 2
                        Return 0.05
                    Case 3
                        Return 0.3
                    Case 4
                        Return 1.05
                    Case 5
                        Return 0.05
                    Case 6
                        Return 0.01
                    Case 7
                        Return 0.01
                    Case Else
                        Return 0.01
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Minimum height in metres per category code; it is both the lower clamp on the effective
        ''' height and the threshold in the category formulas.
        ''' </summary>
        Private ReadOnly Property zmin_m(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Select Case p_KennzahlGelaendekategorie
                    Case 1
                        Return 2.0
                    Case 2
                        Return 4.0
                    Case 3
                        Return 8.0
                    Case 4
                        Return 16.0
                    Case 5
                        Return 7.0
                    Case 6
                        Return 4.0
                    Case 7
                        Return 2.0
                    Case Else
                        Return 2.0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Turbulence intensity per category. Codes 1 to 4 use a constant below zmin and a
        ''' decreasing power law of height/10 m above it; codes 5 and 6 use one power law between
        ''' zmin and 50 m and another outside it. Example: category 2 at 10 m gives 0.19, at 20 m
        ''' gives 0.19·2^−0.16 ≈ 0.171.
        ''' </summary>
        Private ReadOnly Property Ivz(p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Select Case p_KennzahlGelaendekategorie
                    ' Codes 1 and 7 share one formula, and Case Else repeats it, so unknown codes
                    ' behave like code 1.
                    Case 1, 7
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.17
                        Else
                            Return 0.14 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.12)
                        End If
                    Case 2
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.22
                        Else
                            Return 0.19 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.16)
                        End If
                    Case 3
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.29
                        Else
                            Return 0.28 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.22)
                        End If
                    Case 4
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.37
                        Else
                            Return 0.43 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.3)
                        End If
                    ' For codes 5 and 6 an effective height of 0 (roof above 300 m) or above 50 m
                    ' fails the range test and takes the Else formula, which is the one of code 2
                    ' for code 5 and of code 1 for code 6.
                    Case 5
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50.0 Then
                            Return 0.22 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.25)
                        Else
                            Return 0.19 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.16)
                        End If
                    Case 6
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50.0 Then
                            Return 0.15 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.165)
                        Else
                            Return 0.14 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.12)
                        End If
                    Case Else
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.17
                        Else
                            Return 0.14 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ (-0.12)
                        End If
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Mittlere Windgeschwindigkeit ohne Erfassung des Topographieeinflusses
        ''' </summary>
        ''' <param name="p_KennzahlWindzone"></param>
        ''' <param name="p_KennzahlGelaendekategorie"></param>
        ''' <returns></returns>
        ''' <remarks>4-2</remarks>
        Private ReadOnly Property vmz_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                ' Mean wind velocity per category as a factor times the base velocity, times a
                ' power of height/10 m above zmin. Example: category 3, zone 2, height 20 m:
                ' 0.77·25·2^0.22 ≈ 22.4 m/s.
                Select Case p_KennzahlGelaendekategorie
                    Case 1, 7
                        ' Because of the clamp in getAnzusetzendeHoehe, this constant branch runs
                        ' only when the roof is above 300 m and the effective height is 0.
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.97 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)
                        Else
                            Return 1.18 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.12
                        End If
                    Case 2
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.86 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)
                        Else
                            Return 1.0 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.16
                        End If
                    Case 3
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.73 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)
                        Else
                            Return 0.77 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.22
                        End If
                    Case 4
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.64 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)
                        Else
                            Return 0.56 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.3
                        End If
                    ' Codes 5 and 6 switch formulas at 50 m as in the turbulence table; outside
                    ' the range they use the exponents of codes 2 and 1.
                    Case 5
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50 Then
                            Return 0.86 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.25
                        Else
                            Return 1.0 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.16
                        End If
                    Case 6
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50 Then
                            Return 1.1 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.165
                        Else
                            Return 1.18 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.12
                        End If
                    Case Else
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 0.97 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)
                        Else
                            Return 1.18 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.12
                        End If
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Spitzenstaudruck für die Böenwirkung in Höhe z über Grund
        ''' </summary>
        ''' <param name="p_KennzahlWindzone"></param>
        ''' <param name="p_KennzahlGelaendekategorie"></param>
        ''' <returns></returns>
        ''' <remarks>4-1</remarks>
        Private ReadOnly Property qbz_kNqm(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                ' Gust pressure per category as a factor times the base velocity pressure, times a
                ' power of height/10 m above zmin. Example: category 2, zone 2, 50 years, altitude
                ' ≤ 800 m, height 20 m: 2.1·0.391·2^0.24 ≈ 0.969 kN/m².
                Select Case p_KennzahlGelaendekategorie
                    Case 1
                        ' Reached only for an effective height of 0, that is a roof above 300 m;
                        ' otherwise the height is at least zmin.
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 1.9 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone)
                        Else
                            Return 2.6 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.19
                        End If
                    Case 2
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 1.7 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone)
                        Else
                            Return 2.1 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24
                        End If
                    Case 3
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 1.5 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone)
                        Else
                            Return 1.6 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.31
                        End If
                    Case 4
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 1.3 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone)
                        Else
                            Return 1.1 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.4
                        End If
                    Case 5
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50 Then
                            Return 1.7 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.37
                        Else
                            Return 2.1 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.24
                        End If
                    Case 6
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) >= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) AndAlso Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 50 Then
                            Return 2.3 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.27
                        Else
                            Return 2.6 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.19
                        End If
                    ' Code 7 is the only case that returns values without the base velocity
                    ' pressure, so its result does not change with zone, altitude, return period
                    ' or explicit base velocity. Example: 20 m gives 1.5·2^0.19 ≈ 1.71.
                    Case 7
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) <= 2 Then
                            Return 1.1
                        Else
                            Return 1.5 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.19
                        End If
                    ' Unknown codes reuse the formula of code 1.
                    Case Else
                        If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) < Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
                            Return 1.9 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone)
                        Else
                            Return 2.6 * Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10.0) ^ 0.19
                        End If
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Factorydeterminierung für Gelaendekategorie als Ganzzahliger Wert als Parameter der vb-Berechnung (Helper)
        ''' </summary>
        ''' <param name="p_Gelaendekategorie">Gelaendekategorie</param>
        ''' <param name="p_VerfeinerungGk">GelaendekategorieVerfeinerung</param>
        ''' <returns>Wert der Gelaendeklasse</returns>
        ''' <remarks>p_VerfeinerungGk wird bei gemischten Gelaendekategorie benötigt, um die jeweils gültige Kategorie festzulegen, Rückgabewert: 1-6</remarks>
        Public Shared Function getGelaendekategorieValue(p_Gelaendekategorie As Object, p_VerfeinerungGk As Object) As Integer
            ' Stays 0 only until one of the branches assigns it; every path sets a value before
            ' returning.
            Dim RetinGelaendekategorie As Integer = 0
            ' DirectCast throws InvalidCastException when the argument is not of this enum type.
            Dim GelaendekategorieBox As Gelaendekategorie = DirectCast(p_Gelaendekategorie, Gelaendekategorie)
            ' The four plain categories are checked first, so the refinement argument is ignored
            ' for them even when it is given.
            If GelaendekategorieBox = Gelaendekategorie.GELAENDEKATEGORIE_DE_0 Then
                RetinGelaendekategorie = 1
            ElseIf GelaendekategorieBox = Gelaendekategorie.GELAENDEKATEGORIE_DE_2 Then
                RetinGelaendekategorie = 2
            ElseIf GelaendekategorieBox = Gelaendekategorie.GELAENDEKATEGORIE_DE_3 Then
                RetinGelaendekategorie = 3
            ElseIf GelaendekategorieBox = Gelaendekategorie.GELAENDEKATEGORIE_DE_4 Then
                RetinGelaendekategorie = 4
            ElseIf p_VerfeinerungGk IsNot Nothing Then
                Dim GelaendekategorieVerfeinerungBox As GelaendekategorieVerfeinerung = DirectCast(p_VerfeinerungGk, GelaendekategorieVerfeinerung)
                If GelaendekategorieVerfeinerungBox = GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_12 Then
                    RetinGelaendekategorie = 6
                ElseIf GelaendekategorieVerfeinerungBox = GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_23 Then
                    RetinGelaendekategorie = 5
                Else
                    RetinGelaendekategorie = 1
                End If
            Else
                ' Without a refinement the code comes from the enum's getValue extension, whose
                ' result is used unchanged as the table code.
                RetinGelaendekategorie = DirectCast(p_Gelaendekategorie, Gelaendekategorie).getValue()
            End If
            Return RetinGelaendekategorie
        End Function

        ''' <summary>
        ''' Base velocity in m/s per wind zone code; unknown zone codes get the zone 4 value of 30
        ''' m/s.
        ''' </summary>
        Private ReadOnly Property vb0_ms(p_KennzahlWindzone As Integer) As Double
            Get
                Select Case p_KennzahlWindzone
                    Case 1
                        Return 22.5
                    Case 2
                        Return 25.0
                    Case 3
                        Return 27.5
                    Case 4
                        Return 30.0
                    Case Else
                        Return 30.0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Base velocity pressure from the altitude-scaled zone velocity, with the 0.625/1000
        ''' conversion to kN/m².
        ''' </summary>
        Private ReadOnly Property qb_kNqm(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                Return 0.625 * Me.vbgvbHs_ms(p_KennzahlWindzone, p_KennzahlGelaendekategorie) ^ 2 / 1000
            End Get
        End Property

        ''' <summary>
        ''' Unlike getBasiswindgeschwindigkeit_ms, this uses the zone table value with only the
        ''' altitude factor, without the return-period factor or an explicit base velocity.
        ''' </summary>
        Private ReadOnly Property vbgvbHs_ms(p_KennzahlWindzone As Integer, p_KennzahlGelaendekategorie As Integer) As Double
            Get
                ' An effective height of 0, which getAnzusetzendeHoehe returns only for roofs
                ' above 300 m, makes both the velocity and the pressure 0.
                If Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) = 0.0 Then
                    Return 0.0
                Else
                    Return Me.vb0_ms(p_KennzahlWindzone) * Me.getHoehenfaktor()
                End If
            End Get
        End Property

#End Region

    End Class

End Namespace
