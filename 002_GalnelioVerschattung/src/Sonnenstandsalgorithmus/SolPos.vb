' Computes the sun's azimuth and elevation from a local date and time, latitude, longitude and
' time-zone offset, as one selectable implementation of the Sonnenstandsalgorithmus base type.
' SunPosition turns the clock time into a day count from a fixed reference, and from that gets
' mean longitude and anomaly, ecliptic longitude, declination and right ascension. Sidereal time
' and longitude then give the hour angle, which leads to the zenith angle, the azimuth and a
' refraction-corrected height. Both results come back through the ByRef parameters. The class
' keeps no fields, so calls do not depend on each other and Copy can simply return a new instance.
Namespace Sonnenstandsalgorithmus
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Implementierung des Sonnenstandsalgorithmus von SolPos
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Class SolPos
        Inherits Sonnenstandsalgorithmus

        ''' <summary>
        ''' Gibt eine Kopie des Objektes zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Copy() As Sonnenstandsalgorithmus
            ' SolPos holds no state, so a fresh instance behaves exactly like the original.
            Return New SolPos
        End Function

        ''' <summary>
        ''' Berechnet anhand des Algorithmus den Sonnenstand
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub SunPosition(ByRef r_SunAzimuth As Double, ByRef r_SunHeight As Double, ByVal p_td As Date, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_timezone As Double)
            Dim yearNum As Integer
            Dim monthNum As Integer
            Dim dayNum As Integer
            Dim hourNum As Integer
            Dim minuteNum As Integer
            Dim secondNum As Integer

            Dim temp As Double                    ' Lufttemperatur
            Dim press As Double                   ' Luftdruck
            Dim dayOfYear As Double               ' Tag im Jahr
            Dim dayang As Double                  ' Tageswinkel
            Dim sd As Double                      ' Sinus (Tageswinkel bzw. Deklination)
            Dim cd As Double                      ' Kosinus (Tageswinkel bzw. Deklination)
            Dim d2 As Double
            Dim c2 As Double
            Dim s2 As Double
            Dim erv As Double                     ' Korrekturfaktor Erdbahnradius
            Dim utime As Double                   ' Weltzeit in Stunden
            Dim delta As Double
            Dim leap As Double
            Dim julday As Double                  ' Julianisches Datum
            Dim ectime As Double
            Dim mnlong As Double                  ' Mittlere Länge
            Dim mnanom As Double                  ' Mittlere Anomalie
            Dim eclong As Double                  ' Ekliptikale Länge
            Dim ecobli As Double                  ' Schiefe der Ekliptik
            Dim declin As Double                  ' Deklination
            Dim top As Double
            Dim bottom As Double
            Dim rascen As Double                  ' Rektaszension
            Dim gmst As Double                    ' Sternzeit Greenwich
            Dim lmst As Double                    ' Lokale Sternzeit
            Dim hrang As Double                   ' Stundenwinkel
            Dim ch As Double
            Dim cl As Double
            Dim sl As Double
            Dim cz As Double
            Dim zenetr As Double                  ' Zenitwinkel
            Dim ssha As Double                    ' Stundenwinkel bei Sonnenauf-/untergang
            Dim cdcl As Double
            Dim cssha As Double
            Dim p As Double
            Dim t1 As Double
            Dim t2 As Double
            Dim sbcf As Double
            Dim tst As Double                     ' Wahre Sonnenzeit
            Dim tstfix As Double
            Dim eqntim As Double                  ' Zeitgleichung
            Dim sretr As Double                   ' Sonnenaufgang
            Dim ssetr As Double                   ' Sonnenuntergang
            Dim se As Double
            Dim ce As Double
            Dim cecl As Double
            Dim ca As Double
            Dim elevetr As Double                 ' Sonnenhöhe ohne Refraktion
            Dim refcor As Double                  ' Refraktionskorrektur
            Dim tanelev As Double
            Dim prestemp As Double

            ' The date parts are read as local clock time; p_timezone shifts them to universal
            ' time further down.
            yearNum = p_td.Year
            monthNum = p_td.Month
            dayNum = p_td.Day
            hourNum = p_td.Hour
            minuteNum = p_td.Minute
            secondNum = p_td.Second

            ' p_timezone is ByVal, so this wrap does not reach the caller; for example, -13
            ' becomes 11 and 15 becomes -9.
            If p_timezone < -12.0 Then
                p_timezone += 24.0
            End If
            If p_timezone > 14.0 Then
                p_timezone -= 24.0
            End If

            ' These fixed air values feed only the refraction scaling at the end, so the result
            ' never depends on actual weather.
            temp = 25.0
            press = 1013.0
            dayOfYear = p_td.DayOfYear

            If yearNum < 0 Then
                yearNum = 2001
            End If
            ' Years 1 to 99 are moved into 1901 to 1999, but dayOfYear was already taken from the
            ' unshifted p_td.
            If yearNum < 100 Then
                yearNum += 1900
            End If

            ' Tageswinkel und Erdbahnradius
            dayang = 360.0 * (dayOfYear - 1.0) / 365.0
            sd = Math.Sin(Galnelio.Helper.Math.rad(dayang))
            cd = Math.Cos(Galnelio.Helper.Math.rad(dayang))
            d2 = 2.0 * dayang
            c2 = Math.Cos(Galnelio.Helper.Math.rad(d2))
            s2 = Math.Sin(Galnelio.Helper.Math.rad(d2))
            erv = 1.00011 + 0.034221 * cd + 0.00128 * sd + 0.000719 * c2 + 0.000077 * s2

            ' Weltzeit und julianisches Datum
            utime = hourNum * 3600 + minuteNum * 60 + secondNum
            ' utime can fall below 0 or above 24, for example 00:30 at timezone 2 gives -1.5; the
            ' utime/24 term in julday then moves the count into the neighbouring day.
            utime = utime / 3600.0 - p_timezone
            delta = yearNum - 1949
            ' One day is added for every four years after 1949. For 2001 this gives delta 52 and
            ' leap 13.
            leap = Math.Floor(delta / 4.0)
            julday = 32916.5 + delta * 365.0 + leap + dayOfYear + utime / 24.0
            ' Century years that are not divisible by 400, such as 2100, are not leap years, so
            ' they lose the day that leap counted.
            If yearNum Mod 100 = 0 And Not (yearNum Mod 400 = 0) Then
                julday -= 1.0
            End If
            ' Worked example: 1 January 2001 at 12:00 with timezone 0 gives julday 32916.5 + 18980
            ' + 13 + 1 + 0.5 = 51911, so ectime is 366.
            ectime = julday - 51545.0

            ' Ekliptikale Koordinaten
            mnlong = 280.46 + 0.9856474 * ectime
            ' The Floor-based wrap maps any value into [0, 360); for example, -10 becomes -10 +
            ' 360 = 350.
            mnlong -= 360.0 * Math.Floor(mnlong / 360.0)
            If mnlong < 0.0 Then
                mnlong += 360.0
            End If

            mnanom = 357.528 + 0.9856003 * ectime
            mnanom -= 360.0 * Math.Floor(mnanom / 360.0)
            If mnanom < 0.0 Then
                mnanom += 360.0
            End If

            ' The ecliptic longitude adds two sine corrections of the mean anomaly to the mean
            ' longitude and is wrapped again, because the corrections can push it past 360.
            eclong = mnlong + 1.915 * Math.Sin(Galnelio.Helper.Math.rad(mnanom)) + 0.02 * Math.Sin(2.0 * Galnelio.Helper.Math.rad(mnanom))
            eclong -= 360.0 * Math.Floor(eclong / 360.0)
            If eclong < 0.0 Then
                eclong += 360.0
            End If

            ecobli = 23.439 - 0.0000004 * ectime

            ' Deklination und Rektaszension
            declin = Galnelio.Helper.Math.grad(Math.Asin(Math.Sin(Galnelio.Helper.Math.rad(ecobli)) * Math.Sin(Galnelio.Helper.Math.rad(eclong))))
            top = Math.Cos(Galnelio.Helper.Math.rad(ecobli)) * Math.Sin(Galnelio.Helper.Math.rad(eclong))
            bottom = Math.Cos(Galnelio.Helper.Math.rad(eclong))
            ' Atan2 keeps the quadrant of right ascension, returning a value in -180..180;
            ' negative values are shifted into 0..360 so that they match lmst.
            rascen = Galnelio.Helper.Math.grad(Math.Atan2(top, bottom))
            If rascen < 0.0 Then
                rascen += 360.0
            End If

            ' Sternzeit und Stundenwinkel
            gmst = 6.697375 + 0.0657098242 * ectime + utime
            gmst -= 24.0 * Math.Floor(gmst / 24.0)
            If gmst < 0.0 Then
                gmst += 24.0
            End If

            lmst = gmst * 15.0 + p_lon
            lmst -= 360.0 * Math.Floor(lmst / 360.0)
            If lmst < 0.0 Then
                lmst += 360.0
            End If

            ' The hour angle is folded into [-180, 180]; for example, lmst 10 and rascen 350 give
            ' -340, which becomes 20. Its sign later decides the azimuth side.
            hrang = lmst - rascen
            If hrang < -180.0 Then
                hrang += 360.0
            ElseIf hrang > 180.0 Then
                hrang -= 360.0
            End If

            ' Zenitwinkel
            cd = Math.Cos(Galnelio.Helper.Math.rad(declin))
            ch = Math.Cos(Galnelio.Helper.Math.rad(hrang))
            cl = Math.Cos(Galnelio.Helper.Math.rad(p_lat))
            sd = Math.Sin(Galnelio.Helper.Math.rad(declin))
            sl = Math.Sin(Galnelio.Helper.Math.rad(p_lat))
            cz = sd * sl + cd * cl * ch
            ' Rounding can push cz slightly beyond ±1, and Acos would then return NaN.
            If cz > 1.0 Then
                cz = 1.0
            ElseIf cz < -1.0 Then
                cz = -1.0
            End If

            zenetr = Galnelio.Helper.Math.grad(Math.Acos(cz))
            ' Capping the zenith at 99 limits the elevation to -9 or higher.
            If zenetr > 99.0 Then
                zenetr = 99.0
            End If

            ' Stundenwinkel bei Sonnenauf-/untergang
            ssha = 90.0
            cdcl = cd * cl
            If Math.Abs(cdcl) >= 0.001 Then
                cssha = sl * sd / cdcl
                If cssha < -1.0 Then
                    ssha = 180.0
                ElseIf cssha > 1.0 Then
                    ssha = 0.0
                Else
                    ssha = Galnelio.Helper.Math.grad(Math.Acos(cssha))
                End If
            End If

            p = 0.1526 * cd * cd * cd
            t1 = Galnelio.Helper.Math.rad(sl * sd * ssha)
            t2 = cl * cd * Math.Sin(Galnelio.Helper.Math.rad(ssha))
            sbcf = 0.04 + 1.0 / (1.0 - p * (t1 + t2))

            ' Wahre Sonnenzeit und Zeitgleichung
            tst = (180.0 + hrang) * 4.0
            tstfix = tst - hourNum * 60 - minuteNum - secondNum / 60.0
            eqntim = tstfix + 60.0 * p_timezone - 4.0 * p_lon

            ' Sonnenauf- und -untergang
            If ssha < 0.0 Then
                sretr = 2999.0
                ssetr = -2999.0
            ElseIf ssha >= 179.0 Then
                sretr = -2999.0
                ssetr = 2999.0
            Else
                sretr = 720.0 - 4.0 * ssha - tstfix
                ssetr = 720.0 + 4.0 * ssha - tstfix
            End If

            ' Azimut
            se = Math.Sin(Galnelio.Helper.Math.rad(zenetr))
            ce = Math.Cos(Galnelio.Helper.Math.rad(zenetr))
            ' When se*cl is near zero, with the sun near the zenith or the site near a pole, the
            ' azimuth stays at 180.
            r_SunAzimuth = 180.0
            cecl = se * cl
            If Math.Abs(cecl) >= 0.001 Then
                ca = (ce * sl - sd) / cecl
                If ca > 1.0 Then
                    ca = 1.0
                End If
                If ca < -1.0 Then
                    ca = -1.0
                End If
                ' With ca = 0 the azimuth is 90; a positive hour angle mirrors it to 270, and ca =
                ' 1 gives 180 on both sides.
                r_SunAzimuth = 180.0 - Galnelio.Helper.Math.grad(Math.Acos(ca))
                If hrang > 0.0 Then
                    r_SunAzimuth = 360.0 - r_SunAzimuth
                End If
            End If

            ' Sonnenhöhe mit Refraktion
            elevetr = 90.0 - zenetr
            ' Above 85 degrees no correction is applied, where tan grows very large.
            If elevetr > 85.0 Then
                refcor = 0.0
            Else
                tanelev = Math.Tan(Galnelio.Helper.Math.rad(elevetr))
                If elevetr >= 5.0 Then
                    ' At elevetr 45 degrees, tan is 1, so refcor = 58.1 - 0.07 + 0.000086 =
                    ' 58.030086 before scaling.
                    refcor = 58.1 / tanelev - 0.07 / (tanelev * tanelev * tanelev) + 0.000086 / (tanelev * tanelev * tanelev * tanelev * tanelev)
                ElseIf elevetr >= -0.575 Then
                    refcor = 1735.0 + elevetr * (-518.2 + elevetr * (103.4 + elevetr * (-12.79 + elevetr * 0.711)))
                Else
                    refcor = -20.774 / tanelev
                End If
                ' With the fixed values, prestemp = 1013*283/(1013*298), about 0.9497; the 45
                ' degree example then adds about 0.0153 to the height.
                prestemp = press * 283.0 / (1013.0 * (273.0 + temp))
                refcor = refcor * prestemp / 3600.0
            End If

            r_SunHeight = elevetr + refcor
            ' This floor matches the zenith cap, so the returned height never goes below -9.
            If r_SunHeight < -9.0 Then
                r_SunHeight = -9.0
            End If
        End Sub

    End Class
End Namespace
