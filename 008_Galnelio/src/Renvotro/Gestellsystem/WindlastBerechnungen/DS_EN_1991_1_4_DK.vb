' Computes wind velocity pressures in the EN 1991-1-4 scheme. It first takes a basic wind speed as
' given, or derives it from the distance to the coast and scales it by direction, season and
' return-period factors. That speed becomes a basic velocity pressure. The clamped roof height and
' an integer terrain category code give the roughness length, roughness factor, turbulence
' intensity and exposure factor. The product of basic pressure and exposure factor is the peak
' pressure. Every input is a public property read at each access, so changing one affects the next
' result without any recalculation call.
Namespace Renvotro.Gestellsystem.WindlastBerechnungen
Class DS_EN_1991_1_4_DK

    ''' <summary>
    ''' Fixed uplift factor; like the two factors below it is a constant and is not applied by any
    ''' pressure property of this class.
    ''' </summary>
    Public ReadOnly Property SicherheitsbeiwertAbheben As Double
        Get
            SicherheitsbeiwertAbheben = 1.5
        End Get
    End Property

    Public ReadOnly Property SicherheitsbeiwertVerschieben As Double
        Get
            SicherheitsbeiwertVerschieben = 1.5
        End Get
    End Property

    Public ReadOnly Property SicherheitsbeiwertStaendigeLasten As Double
        Get
            SicherheitsbeiwertStaendigeLasten = 0.9
        End Get
    End Property

#Region "Eigenschaften"
    ''' <summary>
    ''' Stores the inputs unchanged and without validation; a Basiswindgeschwindigkeit above zero
    ''' later overrides the derived basic wind speed, while zero or less selects the derivation.
    ''' Richtungsfaktor and Jahreszeitenfaktor are not parameters and keep 1.0.
    ''' </summary>
    Public Sub New(ByVal p_KennzahlGelaendekategorie As Integer, _
                   ByVal p_KennzahlWindzone As Integer, _
                   ByVal p_StandorthoeheNHN_m As Double, _
                   ByVal p_DachhoeheInclAttikahoehe_m As Double, _
                   ByVal p_Wiederkehrintervall As Double, _
                   ByVal p_Topograhiebeiwert As Double, _
                   ByVal p_EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double, _
                   ByVal p_Basiswindgeschwindigkeit As Double)

        Me.KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
        Me.KennzahlWindzone = p_KennzahlWindzone            'Zeile 87 im Berechnungsblatt (Spalte C/D)
        Me.StandorthoeheNHN_m = p_StandorthoeheNHN_m
        Me.DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m

        Me.Wiederkehrintervall = p_Wiederkehrintervall                                                               'Zeile 118 im Berechnungsblatt (Spalte C)
        Me.Topograhiebeiwert = p_Topograhiebeiwert                                                                   'Zeile 64 im Berechnungsblatt C
        Me.EntfernungStandortZuNordseeBzwRingkobingFjord_km = p_EntfernungStandortZuNordseeBzwRingkobingFjord_km     'Zeile 42 im Berechnungsblatt C  (c_Richtung)

        Me.Basiswindgeschwindigkeit = p_Basiswindgeschwindigkeit    'Zeile 94 im Berechnungsblatt (Spalte C)

    End Sub

    ''' <summary>
    ''' Defaults are category code 1, zone 1, heights 0, return period 50, topography 1, distance 0
    ''' km and speed 0; the speed is then derived as vb0 = 27 m/s times a probability factor of
    ''' exactly 1.
    ''' </summary>
    Public Sub New()
        Me.New(1, 1, 0.0, 0.0, 50.0, 1.0, 0.0, 0.0)

    End Sub

    Public Property KennzahlGelaendekategorie As Integer
    Public Property KennzahlWindzone As Integer
    Public Property StandorthoeheNHN_m As Double
    Public Property DachhoeheInclAttikahoehe_m As Double


    ''' <summary>
    ''' These initializers are overwritten by both constructors; only Richtungsfaktor and
    ''' Jahreszeitenfaktor keep theirs.
    ''' </summary>
    Public Property Wiederkehrintervall As Double = 25.0
    Public Property Topograhiebeiwert As Double = 1.0
    Public Property EntfernungStandortZuNordseeBzwRingkobingFjord_km As Double = 1.0


    Public Property Basiswindgeschwindigkeit As Double = 0.0
    Public Property Richtungsfaktor As Double = 1.0                    'Zeile 32 im Berechnungsblatt (Spalte C)
    Public Property Jahreszeitenfaktor As Double = 1.0                    'Zeile 78 im Berechnungsblatt (Spalte C)
#End Region

#Region "Berechnung"
    ''' <summary>
    ''' Clamps the roof height into [zmin of the code, 200 m], e.g. code 3 with a 3 m roof gives 5 m
    ''' and a 250 m roof gives 200 m. Since zmin exceeds z0 for every code, ln(z / z0) below stays
    ''' positive.
    ''' </summary>
    Private Function getAnzusetzendeHoehe(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        If Me.DachhoeheInclAttikahoehe_m <= Me.getMindestHoehe_m(p_KennzahlGelaendekategorie) Then
            Return Me.getMindestHoehe_m(p_KennzahlGelaendekategorie)
        Else

            If Me.DachhoeheInclAttikahoehe_m <= Me.getMaximalHoehe_m() Then
                Return Me.DachhoeheInclAttikahoehe_m
            Else
                Return Me.getMaximalHoehe_m()
            End If
        End If
    End Function


    Private Function getRauigkeitshoehe(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getRauigkeitshoehe = Me.get_z0_m(p_KennzahlGelaendekategorie)
    End Function

    Private Function getMindestHoehe_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getMindestHoehe_m = Me.get_zmin_m(p_KennzahlGelaendekategorie)

    End Function

    Private Function getMaximalHoehe_m() As Double
        getMaximalHoehe_m = 200 'Vorgabe aus DIN EN 1991-1-4 Kap 4.3.2
    End Function

    Private Function getTurbulenzfaktor() As Double
        getTurbulenzfaktor = 1
    End Function

    ''' <summary>
    ''' kr = 0.19 * (z0 / 0.05)^0.07 with code 2's z0 as reference, so code 2 gives exactly 0.19 and
    ''' code 1 (z0 0.01) about 0.170.
    ''' </summary>
    Private Function getRauigkeitsFaktor(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getRauigkeitsFaktor = 0.19 * (Me.getRauigkeitshoehe(p_KennzahlGelaendekategorie) / Me.get_z0_m(2)) ^ 0.07
    End Function

    ''' <summary>
    ''' cr = kr * ln(z / z0); for code 2 at z = 10 m, ln(200) ≈ 5.30 and cr ≈ 1.007.
    ''' </summary>
    Private Function getRauigkeitsbeiwert(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getRauigkeitsbeiwert = Me.getRauigkeitsFaktor(p_KennzahlGelaendekategorie) * Math.Log(Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / Me.getRauigkeitshoehe(p_KennzahlGelaendekategorie))
    End Function

    ''' <summary>
    ''' Iv = 1 / (c0 * ln(z / z0)), the numerator coming from getTurbulenzfaktor; code 2 at 10 m
    ''' gives about 0.189. A Topograhiebeiwert of 0 yields infinity, not an exception, because the
    ''' arithmetic is Double.
    ''' </summary>
    Private Function getTurbulenzintensitaet(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getTurbulenzintensitaet = Me.getTurbulenzfaktor() / ((Me.Topograhiebeiwert) * Math.Log(Me.getAnzusetzendeHoehe(p_KennzahlGelaendekategorie) / Me.getRauigkeitshoehe(p_KennzahlGelaendekategorie)))
    End Function

    ''' <summary>
    ''' ce = c0² * cr² * (1 + 7 * Iv); continuing code 2 at 10 m with c0 = 1: 1.013 * 2.32 ≈ 2.35.
    ''' </summary>
    Private Function getGelaendefaktor(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        getGelaendefaktor = ((Me.Topograhiebeiwert) ^ 2) * (Me.getRauigkeitsbeiwert(p_KennzahlGelaendekategorie) ^ 2) * (1 + 7 * Me.getTurbulenzintensitaet(p_KennzahlGelaendekategorie))

    End Function

    ''' <summary>
    ''' Square root of (1 - 0.2 ln(-ln(1 - 1/T))) divided by the same expression at T = 50, so T =
    ''' 50 gives exactly 1 and shorter periods give less. Periods below 2 are evaluated as T = 2,
    ''' which also keeps T of 1 or less from producing NaN.
    ''' </summary>
    Private Function getWahrscheinlichkeitsfaktor() As Double
        If Me.Wiederkehrintervall < 2 Then
            getWahrscheinlichkeitsfaktor = ((1 - 0.2 * Math.Log(-Math.Log(0.5))) / (1 - 0.2 * Math.Log(-Math.Log(1 - 1 / 50)))) ^ 0.5
        Else
            getWahrscheinlichkeitsfaktor = ((1 - 0.2 * Math.Log(-Math.Log(1 - 1 / Me.Wiederkehrintervall))) / (1 - 0.2 * Math.Log(-Math.Log(1 - 1 / 50)))) ^ 0.5
        End If
    End Function

    ''' <summary>
    ''' A positive stored speed wins; zero or negative falls back to the derived value, so 0 means
    ''' "not given".
    ''' </summary>
    Private Function getBasiswindgeschwindigkeit_ms(ByVal p_KennzahlWindzone As Integer) As Double
        If Me.Basiswindgeschwindigkeit > 0 Then
            getBasiswindgeschwindigkeit_ms = Me.Basiswindgeschwindigkeit
        Else
            getBasiswindgeschwindigkeit_ms = Me.get_vb_ms()
        End If

    End Function

    ''' <summary>
    ''' qb = 0.625 * vb² / 1000 in kN/m², 0.625 being half an air density of 1.25 kg/m³; vb = 24 m/s
    ''' gives 0.36.
    ''' </summary>
    Private Function getBasiswindgeschwindigkeitsdruck_kNqm(ByVal p_KennzahlWindzone As Integer) As Double

        getBasiswindgeschwindigkeitsdruck_kNqm = 0.625 * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone) ^ 2 / 1000.0
    End Function

    ''' <summary>
    ''' Peak pressure for the stored zone and category code; with vb = 24 m/s and the code 2, 10 m
    ''' example: 0.36 * 2.35 ≈ 0.85 kN/m².
    ''' </summary>
    Public ReadOnly Property Boenstaudruck_kNproqm As Double
        Get
            Return Me.Boenstaudruck(Me.KennzahlWindzone, Me.KennzahlGelaendekategorie)
        End Get
    End Property

    ''' <summary>
    ''' Mean pressure 0.625 * (cr * c0 * vb)² / 1000, i.e. the peak result without the turbulence
    ''' term 1 + 7 Iv.
    ''' </summary>
    Private ReadOnly Property MittlerStaudruck_kNqm(ByVal p_KennzahlWindzone As Integer, ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get
            Return 0.625 * (Me.getRauigkeitsbeiwert(p_KennzahlGelaendekategorie) * Me.Topograhiebeiwert * Me.getBasiswindgeschwindigkeit_ms(p_KennzahlWindzone)) ^ 2 / 1000.0
        End Get
    End Property

    Public ReadOnly Property MittlererStaudruck_kNproqm As Double
        Get
            Return Me.MittlerStaudruck_kNqm(Me.KennzahlWindzone, Me.KennzahlGelaendekategorie)
        End Get
    End Property


    Private ReadOnly Property Boenstaudruck(ByVal p_KennzahlWindzone As Integer, ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Get
            Boenstaudruck = Me.getBasiswindgeschwindigkeitsdruck_kNqm(p_KennzahlWindzone) * Me.getGelaendefaktor(p_KennzahlGelaendekategorie)

        End Get
    End Property

    ''' <summary>
    ''' Roughness length z0 in metres per code; code 5 repeats code 1's 0.01, and any other code,
    ''' including 0 or negative, gets 0.003.
    ''' </summary>
    Private Function get_z0_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Select Case p_KennzahlGelaendekategorie
            Case 1
                Return 0.01
            Case 2
                Return 0.05
            Case 3
                Return 0.3
            Case 4
                Return 1.0
            Case 5
                Return 0.01
            Case Else
                Return 0.003

        End Select

    End Function

    ''' <summary>
    ''' Codes outside 1 to 4 fall back to 1 m, which still exceeds their z0.
    ''' </summary>
    Private Function get_zmin_m(ByVal p_KennzahlGelaendekategorie As Integer) As Double
        Select Case p_KennzahlGelaendekategorie
            Case 1
                Return 1.0
            Case 2
                Return 2.0
            Case 3
                Return 5.0
            Case 4
                Return 10.0
            Case Else
                Return 1.0

        End Select

    End Function

    ''' <summary>
    ''' Maps the terrain category enum to the code used by get_z0_m and get_zmin_m: EUR_0 to 1,
    ''' EUR_1 to 2, EUR_2 and EUR_3 both to 3, EUR_4 to 4, anything else to 1. DirectCast throws
    ''' InvalidCastException if the object is a boxed value of another type.
    ''' </summary>
    Public Shared Function getGelaendekategorieValue(ByVal p_Gelaendekategorie As Object, ByVal p_VerfeinerungGk As Object) As Integer
        Dim gk As Galnelio.Standort.Typ.Gelaendekategorie = DirectCast(p_Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie)

        Select Case gk
            Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_0
                Return 1
            Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_1
                Return 2
            Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_2
                Return 3
            Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_3
                Return 3
            Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_EUR_4
                Return 4
            Case Else
                Return 1

        End Select

    End Function

    ''' <summary>
    ''' 27 - 0.12 * distance up to 25 km, e.g. 10 km gives 25.8 m/s; at 25 km this meets the
    ''' constant 24 used beyond. Negative distances give more than 27.
    ''' </summary>
    Private Function get_vb0_ms() As Double
        If Me.EntfernungStandortZuNordseeBzwRingkobingFjord_km > 25 Then
            Return 24
        Else
            Return 27 - 0.12 * Me.EntfernungStandortZuNordseeBzwRingkobingFjord_km
        End If

    End Function

    ''' <summary>
    ''' vb = direction * season * probability * vb0; with both factors at 1 and T = 50 it equals
    ''' vb0.
    ''' </summary>
    Private Function get_vb_ms() As Double
        Return Me.Richtungsfaktor * Me.Jahreszeitenfaktor * Me.getWahrscheinlichkeitsfaktor() * Me.get_vb0_ms()
    End Function

    ''' <summary>
    ''' Zones 1 and 3 keep 0.3 kN/m² up to 300 m and above multiply by (1 + 0.0006 (h - 300))², so
    ''' 800 m gives 0.3 * 1.69 = 0.507; zone 2 is 0.42 at any altitude. The inner 0 branches are
    ''' reached only for a NaN altitude.
    ''' </summary>
    Private Function get_qb_kNqm(ByVal p_KennzahlWindzone As Integer) As Double
        Select Case p_KennzahlWindzone
            Case 1
                If Me.StandorthoeheNHN_m <= 300.0 Then
                    Return 0.3
                Else
                    If Me.StandorthoeheNHN_m > 300.0 Then
                        Return 0.3 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300.0)) ^ 2
                    Else
                        Return 0
                    End If

                End If

            Case 2
                Return 0.42

            Case 3
                If Me.StandorthoeheNHN_m <= 300.0 Then
                    Return 0.3
                Else
                    If Me.StandorthoeheNHN_m > 300.0 Then
                        Return 0.3 * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300.0)) ^ 2
                    Else
                        Return 0
                    End If

                End If

            ' Other zones add the factor (20000 - h) / (20000 + h) above 300 m, so 800 m gives
            ' 0.507 * 19200 / 20800 ≈ 0.468.
            Case Else
                If Me.StandorthoeheNHN_m <= 300.0 Then
                    Return 0.3
                Else
                    If Me.StandorthoeheNHN_m > 300.0 Then
                        Return 0.3 * ((20000.0 - Me.StandorthoeheNHN_m) / (20000.0 + Me.StandorthoeheNHN_m)) * (1 + 0.0006 * (Me.StandorthoeheNHN_m - 300.0)) ^ 2
                    Else
                        Return 0
                    End If

                End If
        End Select
    End Function

#End Region
End Class
End Namespace
