' Calculates wind pressures for a site from a terrain category number, a wind zone number, site
' altitude, roof height, return interval, topography coefficient and either a direction factor or
' a fixed basic wind speed. The public Boenstaudruck_kNproqm and MittlererStaudruck_kNproqm
' properties pass the current KennzahlWindzone and KennzahlGelaendekategorie into private chains.
' In those chains the basic wind speed comes from a zone and altitude table scaled by direction
' and probability factors, the roof height is clamped per terrain category, and per-category
' tables supply the coefficients. Nothing is cached, so each read recomputes from the properties
' as they stand and any property change takes effect on the next read. A shared helper turns a
' terrain category enum into the 1 to 5 number the tables use.
Namespace Renvotro.Gestellsystem.WindlastBerechnungen
Class PN_EN_1991_1_4_PL

    ''' <summary>
    ''' Chains to the seven-argument constructor: category 1, zone 1, altitude 0, roof height 0,
    ''' return interval 50, topography 1 and a basic wind speed of 0, so the speed is computed
    ''' rather than fixed.
    ''' </summary>
    Public Sub New()
        Me.New(1, 1, 0, 0, 50, 1, 0)
    End Sub

    ''' <summary>
    ''' Only this overload sets the two averaging flags and the direction factor.
    ''' Basiswindgeschwindigkeit keeps its default 0, so the speed is always computed from the zone
    ''' table.
    ''' </summary>
    <Obsolete("Um diesen Konstruktor benutzen zu können, werden Windlastzonen benötigt.")>
    Public Sub New(ByVal p_KennzahlGelaendekategorie As Integer,
                   ByVal p_KennzahlWindzone As Integer,
                   ByVal p_StandorthoeheNHN_m As Double,
                   ByVal p_DachhoeheInclAttikahoehe_m As Double,
                   ByVal p_Wiederkehrintervall As Double,
                   ByVal p_Topograhiebeiwert As Double,
                   ByVal p_StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean,
                   ByVal p_BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean,
                   ByVal p_Richtungsfaktor As Double)

        KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
        KennzahlWindzone = p_KennzahlWindzone
        StandorthoeheNHN_m = p_StandorthoeheNHN_m
        DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m
        Wiederkehrintervall = p_Wiederkehrintervall
        Topograhiebeiwert = p_Topograhiebeiwert
        StandortWeniger10kmVonGrenzeWz1u2Entfernt = p_StandortWeniger10kmVonGrenzeWz1u2Entfernt
        BasiswindgeschwindigkeitenWz1u2Gemittelt = p_BasiswindgeschwindigkeitenWz1u2Gemittelt
        Richtungsfaktor = p_Richtungsfaktor

    End Sub

    ''' <summary>
    ''' Leaves Richtungsfaktor at 1 and both averaging flags False. A positive
    ''' p_Basiswindgeschwindigkeit replaces the whole computed speed.
    ''' </summary>
    Public Sub New(ByVal p_KennzahlGelaendekategorie As Integer,
                   ByVal p_KennzahlWindzone As Integer,
                   ByVal p_StandorthoeheNHN_m As Double,
                   ByVal p_DachhoeheInclAttikahoehe_m As Double,
                   ByVal p_Wiederkehrintervall As Double,
                   ByVal p_Topograhiebeiwert As Double,
                   ByVal p_Basiswindgeschwindigkeit As Double)

        KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
        KennzahlWindzone = p_KennzahlWindzone
        StandorthoeheNHN_m = p_StandorthoeheNHN_m
        DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m
        Wiederkehrintervall = p_Wiederkehrintervall
        Topograhiebeiwert = p_Topograhiebeiwert
        Basiswindgeschwindigkeit = p_Basiswindgeschwindigkeit

    End Sub


#Region "Properties"

    ''' <summary>
    ''' Rückgabe des Sicherheitsbeiwertes eg. Tabelle A 2.4(B)
    ''' </summary>
    Public ReadOnly Property SicherheitsbeiwertAbheben As Double
        Get
            ' Fixed value that depends on no input, as are the two safety factors below.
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
    ''' Rückgabe des Böenstaudrucks eg. Tabelle A2.4(B)
    ''' </summary>
    Public ReadOnly Property Boenstaudruck_kNproqm As Double
        Get
            ' Evaluated on every read with the current zone and category, so setting either
            ' property later changes the result.
            Return Me.Boenstaudruck(Me.KennzahlWindzone, Me.KennzahlGelaendekategorie)
        End Get
    End Property

    ''' <summary>
    ''' Rückgabe des mittleren Staudrucks eg. Tabelle A2.4(B)
    ''' </summary>
    Public ReadOnly Property MittlererStaudruck_kNproqm As Double
        Get
            Return Me.MittlerStaudruck_kNqm(Me.KennzahlWindzone, Me.KennzahlGelaendekategorie)
        End Get
    End Property

    Public Property KennzahlGelaendekategorie As Integer

    Public Property KennzahlWindzone As Integer

    Public Property StandorthoeheNHN_m As Double

    Public Property DachhoeheInclAttikahoehe_m As Double

    ''' <summary>
    ''' This initializer applies only when a constructor does not pass a value; the parameterless
    ''' constructor passes 50 instead.
    ''' </summary>
    Public Property Wiederkehrintervall As Double = 25

    Public Property Topograhiebeiwert As Double = 1

    Public Property StandortWeniger10kmVonGrenzeWz1u2Entfernt As Boolean = False

    Public Property BasiswindgeschwindigkeitenWz1u2Gemittelt As Boolean = False

    Public Property Richtungsfaktor As Double = 1

    ''' <summary>
    ''' Any value of 0 or below means the speed is computed. Only a strictly positive value is used
    ''' directly.
    ''' </summary>
    Public Property Basiswindgeschwindigkeit As Double = 0

#End Region

#Region "Subs"

    Private Function getGrundwertBasiswindgeschwindigkeit(ByVal p_KennzahlWindzone As Integer) As Double

        ' Both flags must be True. The result is then the mean of zones 1 and 2 whatever zone is
        ' passed; at 300 m or lower that is (22 + 26) / 2 = 24.
        If StandortWeniger10kmVonGrenzeWz1u2Entfernt AndAlso BasiswindgeschwindigkeitenWz1u2Gemittelt Then
            Return (Me.vb0_ms(1) + Me.vb0_ms(2)) / 2
        End If


        Return Me.vb0_ms(p_KennzahlWindzone)
    End Function

    Private Function getAnzusetzendeHoehe(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        ' Clamps the roof height to the range from the category's minimum height up to 200 m. For
        ' category 4 a 3 m roof gives 5 m, and a 250 m roof gives 200 m.
        If Me.DachhoeheInclAttikahoehe_m > Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then

            If Me.DachhoeheInclAttikahoehe_m <= Me.getMaximalHoehe_m Then
                Return Me.DachhoeheInclAttikahoehe_m
            Else
                Return Me.getMaximalHoehe_m
            End If

        Else
            Return Me.getMindestHoehe_m(p_KennzahlGelaendekategorie)
        End If

    End Function

    Private Function getRauigkeitshoehe(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        Return Me.z0_m(p_KennzahlGelaendekategorie)

    End Function

    Private Function getMindestHoehe_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        Return Me.zmin_m(p_KennzahlGelaendekategorie)

    End Function

    Private Function getMaximalHoehe_m() As Double

        Return 200

    End Function

    Private Function getTurbulenzfaktor() As Double

        Return 1

    End Function

    Private Function getRauigkeitsbeiwert(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        Return Me.crz(p_KennzahlGelaendekategorie)


    End Function

    Private Function getTurbulenzintensitaet(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        ' Divides the turbulence factor (fixed at 1) by topography times ln(height / roughness
        ' height). For category 2 at 10 m this is 1 / ln(1000) ≈ 0.145.
        Return Me.getTurbulenzfaktor / (Me.Topograhiebeiwert * Math.Log(Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / Me.getRauigkeitshoehe(p_KennzahlGelaendekategorie)))

    End Function

    Private Function getGelaendefaktor(ByVal p_KennzahlGelaendekategorie As Integer) As Double

        Return Me.cez(p_KennzahlGelaendekategorie)

    End Function

    Private Function getWahrscheinlichkeitsfaktor() As Double

        ' Intervals below 2 are treated as interval 2 (probability 0.5), so 1 - 1/interval never
        ' reaches zero or a negative value inside the logarithms. At interval 50 the inner value
        ' is 0.98, the numerator equals the denominator and the factor is exactly 1. At 25 the
        ' inner value is 0.96, giving about 0.96.
        If Me.Wiederkehrintervall < 2 Then

            Return ((1 - 0.2 * Math.Log(-Math.Log(0.5))) / (1 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5

        Else

            Return ((1 - 0.2 * Math.Log(-Math.Log(1 - 1 / Me.Wiederkehrintervall))) / (1 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5

        End If
    End Function

    Private Function getBasiswindgeschwindigkeit_ms(ByVal p_KennzahlWindzone As Integer) As Double

        ' A fixed speed bypasses both the direction factor and the probability factor, not only
        ' the zone table.
        If Me.Basiswindgeschwindigkeit > 0 Then
            Return Me.Basiswindgeschwindigkeit
        End If

        Return Me.Richtungsfaktor * Me.getWahrscheinlichkeitsfaktor * Me.getGrundwertBasiswindgeschwindigkeit(p_KennzahlWindzone)

    End Function


    Private Function getBasiswindgeschwindigkeitsdruck_kNqm(ByVal p_KennzahlWindzone As Integer) As Double

        ' Converts speed in m/s to pressure: 0.625 × v² gives N/m², and dividing by 1000 gives
        ' kN/m². At 22 m/s that is 0.625 × 484 / 1000 = 0.3025.
        Return 0.625 * (Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)) ^ 2 / 1000


    End Function

    Private ReadOnly Property MittlerStaudruck_kNqm(ByVal p_KennzahlWindzone As Integer, ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get


            ' Squares the roughness coefficient × topography × basic speed. For category 3 at 10 m
            ' the coefficient is 1.0, so with topography 1 and 22 m/s the result is 0.3025 kN/m².
            Return 0.625 * (Me.getRauigkeitsbeiwert(p_KennzahlGelaendekategorie) * Me.Topograhiebeiwert * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)) ^ 2 / 1000

        End Get
    End Property

    Private ReadOnly Property Boenstaudruck(ByVal p_KennzahlWindzone As Integer, ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get
            ' Multiplies the basic pressure by the exposure coefficient. For category 2 at 10 m:
            ' 2.8 × 0.3025 ≈ 0.847 kN/m².
            Return Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * Me.getGelaendefaktor(p_KennzahlGelaendekategorie)
        End Get
    End Property

#End Region

#Region "Eurocode Werte"


    Private ReadOnly Property z0_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get

            ' Category numbers outside 1 to 5 fall back to the category 1 value, as they do in
            ' zmin_m, crz, cez and getGelaendekategorieValue.
            Select Case p_KennzahlGelaendekategorie

                Case 1
                    Return 0.003
                Case 2
                    Return 0.01
                Case 3
                    Return 0.05
                Case 4
                    Return 0.3
                Case 5
                    Return 1
                Case Else
                    Return 0.003

            End Select

        End Get
    End Property

    Private ReadOnly Property zmin_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get

            Select Case p_KennzahlGelaendekategorie

                Case 1
                    Return 1
                Case 2
                    Return 1
                Case 3
                    Return 2
                Case 4
                    Return 5
                Case 5
                    Return 10
                Case Else
                    Return 1
            End Select

        End Get
    End Property

    Private ReadOnly Property crz(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get

            Dim result As Double = 0

            ' Each category uses factor × (clamped height / 10) ^ exponent, so at 10 m the result
            ' equals the factor. Because the height is clamped first, heights below the category
            ' minimum give the value at that minimum.
            Select Case p_KennzahlGelaendekategorie

                Case 1
                    Return 1.3 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.11

                Case 2
                    Return 1.2 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.13

                Case 3
                    Return 1.0 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.17

                Case 4
                    Return 0.8 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.19

                Case 5
                    Return 0.6 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.24

                Case Else

                    Return 1.3 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.11

            End Select

        End Get
    End Property

    Private ReadOnly Property cez(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get

            Dim result As Double = 0

            ' Same shape as crz with larger factors and exponents. Category 5 at a 20 m height
            ' gives 1.5 × 2 ^ 0.29 ≈ 1.83.
            Select Case p_KennzahlGelaendekategorie

                Case 1
                    Return 3.0 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.17

                Case 2
                    Return 2.8 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.19

                Case 3
                    Return 2.3 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.24

                Case 4
                    Return 1.9 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.26

                Case 5
                    Return 1.5 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.29

                Case Else

                    Return 3.0 * (Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / 10) ^ 0.17

            End Select

        End Get
    End Property

#End Region

#Region "Static"

    ''' <summary>
    ''' Maps the PL_0 to PL_4 enum members to 1 to 5, and any other member to 1. DirectCast requires
    ''' p_Gelaendekategorie to hold that enum type; otherwise it throws InvalidCastException.
    ''' </summary>
    Public Shared Function getGelaendekategorieValue(ByVal p_Gelaendekategorie As Object, ByVal p_VerfeinerungGk As Object) As Integer

        Dim Gk As Galnelio.Standort.Typ.Gelaendekategorie
        Gk = DirectCast(p_Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie)

        If Gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_0 Then
            Return 1
        ElseIf Gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_1 Then
            Return 2
        ElseIf Gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_2 Then
            Return 3
        ElseIf Gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_3 Then
            Return 4
        ElseIf Gk = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_PL_4 Then
            Return 5
        Else
            Return 1
        End If

    End Function

    Private ReadOnly Property vb0_ms(ByVal p_KennzahlWindzone As Integer) As Double
        Get

            ' Zone 2 is 26 m/s at every altitude. Zones 1, 3 and any other number use 22 m/s up to
            ' 300 m, then increase by 0.06 % per metre above 300 m; at 500 m this is 22 × 1.12 =
            ' 24.64.
            Select Case p_KennzahlWindzone
                Case 1
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 22
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 22 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300))
                    End If
                Case 2
                    Return 26
                Case 3
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 22
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 22 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300))
                    End If
                Case Else
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 22
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 22 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300))
                    End If
            End Select

        End Get
    End Property

    Private ReadOnly Property qbo_kNqm(ByVal p_KennzahlWindzone As Integer) As Double
        Get

            ' Uses the altitude rule from vb0_ms but squared, with 0.3 as the base and a fixed
            ' 0.42 for zone 2. At 500 m zone 1 gives 0.3 × 1.12² ≈ 0.376. Only the Case Else
            ' branch also multiplies by (20000 - altitude) / (20000 + altitude).
            Select Case p_KennzahlWindzone
                Case 1
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 0.3
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 0.3 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300)) ^ 2
                    End If
                Case 2
                    Return 0.42
                Case 3
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 0.3
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 0.3 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300)) ^ 2
                    End If
                Case Else
                    If Me.StandorthoeheNHN_m <= 300 Then
                        Return 0.3
                    ElseIf Me.StandorthoeheNHN_m > 300 Then
                        Return 0.3 * ((20000 - Me.StandorthoeheNHN_m) / (20000 + Me.StandorthoeheNHN_m)) * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300)) ^ 2
                    End If
            End Select

        End Get
    End Property

#End Region

End Class
End Namespace
