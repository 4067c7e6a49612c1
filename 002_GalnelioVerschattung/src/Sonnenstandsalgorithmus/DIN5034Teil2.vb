Imports System.Math
Imports Galnelio.Helper.Math

Namespace Sonnenstandsalgorithmus
    ''' <summary>
    ''' Algorithmus basiert auf DIN5034 Teil 2
    ''' </summary>
    Public Class DIN5034Teil2
        Inherits Sonnenstandsalgorithmus

        Public Overloads Overrides Function Copy() As Sonnenstandsalgorithmus
            Return New DIN5034Teil2
        End Function

        ''' <summary>
        ''' Angles are in degrees, p_lon is positive east and p_timezone is in hours. Clock time is
        ''' shifted to UTC+1, then by 4 minutes per degree from 15°, so p_lon 7 gives 32 minutes
        ''' earlier.
        ''' </summary>
        Public Overloads Overrides Sub SunPosition(ByRef r_SunAzimuth As Double, ByRef r_SunHeight As Double, ByVal p_td As Date, ByVal p_lat As Double, ByVal p_lon As Double, ByVal p_timezone As Double)
            Dim e_deklination As Double
            Dim e_jahrestag As Double
            Dim e_Stundenwinkel As Double
            Dim e_sin_h As Double 'Sinus der Sonnenhöhe
            Dim e_h As Double 'Sonnenhöhe
            Dim e_tageszeit As Double   'Beinhaltet Stunden, Minuten und Sekunden (dezimal)
            Dim e_tage As Double ' Tage des Jahres
            Dim e_wahreOrtszeit As Double
            Dim e_cos_B As Double 'Kosinus des Azimuts

            'kalendercharakteristiken
            e_jahrestag = 365.0
            ' A leap year uses 366 days so that the year angle spans 360° over the actual year.
            If (DateTime.IsLeapYear(p_td.Year) = True) Then
                e_jahrestag += 1.0
            End If
            e_tage = p_td.DayOfYear

            'Initialisierung der Variablen
            e_tageszeit = Hour(p_td) + (1 / 60) * Minute(p_td) + (1 / 3600) * Second(p_td) - p_timezone + 1 'd.h. zeit ist zeitzone -1 h
            'Umrechnung auf mittlere Ortszeit (4 Minuten je Grad Abstand zum Meridian 15°)
            e_tageszeit -= 4.0 * (15.0 - p_lon) / 60.0

            'Jahreswinkel
            e_tage = e_tage * 360.0 / e_jahrestag + e_tageszeit / 24.0

            'BERECHNUNG DER SONNENSTANDSPARAMETER

            ' Es wird als Voraussetzung für viele weiteren Berechnungen die Deklination im Sonnensystem benötigt.
            e_deklination = 0.3948 - 23.2559 * Cos(rad(e_tage + 9.1)) - 0.3915 * Cos(rad(2.0 * e_tage + 5.4)) - 0.1764 * Cos(rad(3.0 * e_tage + 26.0))

            'Die Gleichung von Zeremelis, die bei die bei der Berechnung des Azimuts mit einfliesst wird zuerst berechnet.
            Dim zer As Double
            ' The result is in minutes and is divided by 60 before it is added to the hours.
            zer = 0.0066 + 7.3525 * Cos(rad(e_tage + 85.9)) + 9.9359 * Cos(rad(2.0 * e_tage + 108.9)) + 0.3387 * Cos(rad(3.0 * e_tage + 105.2))

            'wahre Ortszeit
            e_wahreOrtszeit = e_tageszeit + zer / 60.0

            'Stundenwinkel 
            e_Stundenwinkel = (12.0 - e_wahreOrtszeit) * 15.0

            ' Berechnung der Sonnenhöhe
            e_sin_h = Cos(rad(e_Stundenwinkel)) * Cos(rad(p_lat)) * Cos(rad(e_deklination)) + Sin(rad(p_lat)) * Sin(rad(e_deklination))

            'Die Sonnenhöhe liegt im Bereich von [-pi/2;pi/2], aufgrund der
            'von cos, sin best. Werte mit Toleranzen.
            If (e_sin_h > 1.0) Then e_sin_h = 1.0
            ' Asin returns NaN outside [-1, 1], which rounding could otherwise produce.
            If (e_sin_h < -1.0) Then e_sin_h = -1.0
            e_h = grad(Asin(e_sin_h))

            ' Berechnung des Sonnenazimuts
            e_cos_B = (Sin(rad(e_h)) * Sin(rad(p_lat)) - Sin(rad(e_deklination))) / (Cos(rad(e_h)) * Cos(rad(p_lat)))
            'Toleranzgrenzen einbauen.
            If (e_cos_B > 1.0) Then e_cos_B = 1.0
            If (e_cos_B < -1.0) Then e_cos_B = -1.0
            'Berechnung Azimut
            Dim e_B As Double = grad(Acos(e_cos_B))
            'e_B ist Azimut
            If e_wahreOrtszeit > 12.0 Or e_wahreOrtszeit < 0.0 Then
                ' Acos gives 0 to 180, measured from south. Afternoon adds it and morning
                ' subtracts it, so south is 180 and east is 90. A negative true solar time lies in
                ' the previous evening.
                e_B = 180.0 + e_B
            Else
                e_B = 180.0 - e_B
            End If

            r_SunAzimuth = e_B
            r_SunHeight = e_h
        End Sub

    End Class
End Namespace
