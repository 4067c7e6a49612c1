Namespace Sonnenstandsalgorithmus
    ''' <summary>
    ''' Stellt den Sonnenstandsalgorithmus SUNAE() zur Verfügung
    ''' </summary>
    Public Class SUNAE
        Inherits Sonnenstandsalgorithmus

        Private Const TWO_PI As Double = 6.283185307179586

        Public Overrides Function Copy() As Sonnenstandsalgorithmus
            Return New SUNAE
        End Function

        Public Overrides Sub SunPosition(ByRef r_SunAzimuth As Double, ByRef r_SunHeight As Double, _
            ByVal p_td As DateTime, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_timezone As Double)
            ' In:
            '   p_td          : time and date (local)
            '   p_lat         : geographical latitude of the location (N is positive and S is negative)
            '   p_lon         : geographical longitude of the location (E is positive and W is negative)
            '   p_timezone    : timezone offset in hours, subtracted from the local time
            ' Out:
            '   r_SunAzimuth  : azimuth angle of the sun in degrees
            '   r_SunHeight   : sun's height in degrees, corrected for refraction
            Dim i_Delta As Integer
            Dim i_Leap As Integer
            Dim d_Hour As Double
            Dim d_Time As Double
            Dim d_Theta As Double
            Dim d_G As Double
            Dim d_El As Double
            Dim d_Eps As Double
            Dim d_RA As Double
            Dim d_Dec As Double
            Dim d_ST As Double
            Dim d_LMST As Double
            Dim d_RaMinusLmst As Double
            Dim d_Lat As Double
            Dim d_SinEl As Double
            Dim d_ElDeg As Double
            Dim d_Refraction As Double
            Dim d_Height As Double
            Dim d_SinAz As Double
            Dim d_Az As Double

            ' years relative to 1980 and number of leap days
            i_Delta = p_td.Year - 1980
            i_Leap = i_Delta \ 4

            ' hour of the day in decimal format, shifted by the timezone
            d_Hour = p_td.Hour + 1.0 * (p_td.Minute + p_td.Second / 60.0) / 60.0 - p_timezone

            ' days since 1980
            d_Time = i_Delta * 365 + i_Leap + p_td.DayOfYear - 1 + d_Hour / 24.0
            ' When the year is a multiple of four years from 1980, one day is taken off again.
            ' Example: 1 Jan 1980 00:00 at offset 0 gives 0 + 0 + 1 - 1 + 0 - 1 = -1.
            If i_Delta = i_Leap * 4 Then
                d_Time -= 1
            End If
            ' The \ operator truncates toward zero, so before 1980 an extra day is subtracted.
            ' Example: 1 Jan 1979 gives -365 + 0 + 0 - 1 = -366.
            If i_Delta < 0 And Not (i_Delta = i_Leap * 4) Then
                d_Time -= 1
            End If

            ' mean anomaly, ecliptic longitude and obliquity
            d_Theta = Galnelio.Helper.Math.rad(360.0 * d_Time / 365.25)
            d_G = -0.031271 - 0.000000453963 * d_Time + d_Theta
            d_El = 4.900968 + 0.000000367474 * d_Time + (0.033434 - 0.0000000023 * d_Time) * System.Math.Sin(d_G) + 0.000349 * System.Math.Sin(2.0 * d_G) + d_Theta
            d_Eps = 0.40914 - 0.0000000062149 * d_Time

            ' right ascension and declination
            d_RA = System.Math.Atan2(System.Math.Sin(d_El) * System.Math.Cos(d_Eps), System.Math.Cos(d_El))
            ' Atan2 returns -π..π, and this shifts the right ascension into 0..2π.
            If d_RA < 0.0 Then
                d_RA += TWO_PI
            End If
            d_Dec = System.Math.Asin(System.Math.Sin(d_El) * System.Math.Sin(d_Eps))

            ' sidereal time and local mean sidereal time
            d_ST = 1.759335 + TWO_PI * (d_Time / 365.25 - i_Delta) + 0.0000003694 * d_Time
            ' Only one turn is subtracted, so the value ends below 2π only if it was less than one
            ' turn over.
            If d_ST > TWO_PI Then
                d_ST -= TWO_PI
            End If
            ' Hours times 15 gives degrees. East longitudes are positive, so they add to the
            ' sidereal time.
            d_LMST = d_ST + Galnelio.Helper.Math.rad(d_Hour * 15.0 + p_lon)
            If d_LMST > TWO_PI Then
                d_LMST -= TWO_PI
            End If
            d_RaMinusLmst = d_RA - d_LMST

            ' elevation
            d_Lat = Galnelio.Helper.Math.rad(p_lat)
            d_SinEl = System.Math.Sin(d_Lat) * System.Math.Sin(d_Dec) + System.Math.Cos(d_Lat) * System.Math.Cos(d_Dec) * System.Math.Cos(d_RaMinusLmst)
            ' Rounding can push the sine slightly past ±1, and Asin would then return NaN.
            If d_SinEl > 1.0 Then
                d_SinEl = 1.0
            End If
            If d_SinEl < -1.0 Then
                d_SinEl = -1.0
            End If
            d_ElDeg = Galnelio.Helper.Math.grad(System.Math.Asin(d_SinEl))

            ' refraction correction
            d_Refraction = 3.51561 * (0.1594 + 0.0196 * d_ElDeg + 0.00002 * d_ElDeg * d_ElDeg) / (1.0 + 0.505 * d_ElDeg + 0.0845 * d_ElDeg * d_ElDeg)
            d_Height = d_ElDeg + d_Refraction

            ' azimuth
            d_SinAz = System.Math.Cos(d_Dec) * System.Math.Sin(d_RaMinusLmst) / System.Math.Cos(Galnelio.Helper.Math.rad(d_ElDeg))
            ' At a 90° elevation the cosine is zero, and this clamp bounds the quotient.
            If d_SinAz > 1.0 Then
                d_SinAz = 1.0
            End If
            If d_SinAz < -1.0 Then
                d_SinAz = -1.0
            End If
            d_Az = Galnelio.Helper.Math.grad(System.Math.Asin(d_SinAz))
            ' Asin only yields -90..90°, so this comparison picks the other half-circle. It uses
            ' the refracted height.
            If System.Math.Sin(Galnelio.Helper.Math.rad(d_Height)) <= System.Math.Sin(d_Dec) / System.Math.Sin(d_Lat) Then
                If d_Az < 0.0 Then
                    d_Az += 360.0
                End If
                d_Az = 180.0 - d_Az
            End If

            r_SunAzimuth = 180.0 - d_Az
            r_SunHeight = d_Height
        End Sub

    End Class
End Namespace
