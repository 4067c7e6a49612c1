' Provides shared calculation helpers that turn an inclination angle or a set of values into
' coefficients or extremes, with no instance state. Most coefficient functions take the absolute
' angle and interpolate linearly in a fixed table. The Cp getters delegate to
' GetInterpolationsWert, while GetCfmax and GetCfmin do their own 5-degree stepping. Several
' functions read global project data (GeoDaten, Beiwerte, SolarmodulDaten), and two also write to
' it: GetSicherheitsBeiwerte_neu may reset the reliability class, and SetModuleValues sets the
' rubber pad thickness and vertical module gap.
Imports System.Drawing
Imports Calnovia.Montagesysteme

''' <summary>
''' Klasse für statische Berechnungen
''' </summary>
''' <remarks></remarks>
Public Class Statik

    ''' <summary>
    ''' A negative angle is folded to positive first, and a carport in DE at up to 10 degrees
    ''' returns a fixed 0.65. Otherwise, below 30 degrees the table is read in 5-degree steps: beta
    ''' 12 gives index 2 and 0.5 + (0.7 - 0.5) * 2 / 5 = 0.58. From 30 to 90 degrees the value rises
    ''' by 1/120 per degree from 1.2 and reaches 1.7 at 90; above 90 no case matches and the
    ''' function returns 0.
    ''' </summary>
    Public Shared Function GetCfmax(ByVal beta As Integer,
                                    ByVal ProduktEbene As ProduktEbene) As Double

        beta = Math.Abs(beta)

        If AuflastDaten.ProduktEbene.Carport = ProduktEbene AndAlso
                globals.GeoDaten.IsoCode = "DE" AndAlso beta <= 10 Then
            Return 0.65
        End If

        Dim cp10() As Double = {0.2, 0.4, 0.5, 0.7, 0.8, 1.0, 1.2}

        ' Integer division picks the 5-degree segment. In the interpolating branch beta is below
        ' 30, so index is at most 5 and index + 1 stays within the seven entries.
        Dim index As Integer = beta \ 5

        Select Case beta
            Case Is < 30
                Return cp10(index) +
                  ((cp10(index + 1) - cp10(index)) * (beta - index * 5)) / 5

            Case 30 To 90
                Return cp10(6) + (1 / 120) * (beta - 30)

        End Select

    End Function

    ''' <summary>
    ''' Uses the same scheme as GetCfmax with negative values. A carport in DE at up to 10 degrees
    ''' gives -0.5, and below 30 degrees the table is interpolated in 5-degree steps, so beta 3
    ''' gives -1.3 + (-0.1 * 3) / 5 = -1.36. From 30 to 90 degrees the last entry, -1.8, is returned
    ''' unchanged, and above 90 the result is 0.
    ''' </summary>
    Public Shared Function GetCfmin(ByVal beta As Integer,
                                    ByVal ProduktEbene As ProduktEbene) As Double

        beta = Math.Abs(beta)

        If AuflastDaten.ProduktEbene.Carport = ProduktEbene AndAlso
                globals.GeoDaten.IsoCode = "DE" AndAlso beta <= 10 Then
            Return -0.5
        End If

        Dim cp10() As Double = {-1.3, -1.4, -1.4, -1.4, -1.4, -1.6, -1.8}

        Dim index As Integer = beta \ 5

        Select Case beta
            Case Is < 30
                Return cp10(index) +
                  ((cp10(index + 1) - cp10(index)) * (beta - index * 5)) / 5

            Case 30 To 90
                Return cp10(6)

        End Select

    End Function

    ''' <summary>
    ''' Each Cp getter drops the sign of beta and passes its own seven values to
    ''' GetInterpolationsWert. That function pairs them with the angles 0, 5, 15, 30, 45, 60 and 75,
    ''' so each table must stay in that order.
    ''' </summary>
    Public Shared Function GetCp1SattelH(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1sattelh() As Double = {-1.2, -1.2, -1.2, -1.2, -1.2, -1.0, -1.0}

        Return GetInterpolationsWert(beta, cp1sattelh)

    End Function

    ''' <summary>
    ''' For example, beta 20 lies between 15 and 30, giving 0.2 + (0.4 - 0.2) / 15 * 5 ≈ 0.267.
    ''' </summary>
    Public Shared Function GetCp1SattelDruck(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1sattelDruck() As Double = {0.2, 0.2, 0.2, 0.4, 0.6, 0.7, 0.7}

        Return GetInterpolationsWert(beta, cp1sattelDruck)

    End Function

    Public Shared Function GetCp1PultF(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1pultf() As Double = {-2.5, -2.6, -2.9, -2.9, -2.4, -2.0, -2.0}

        Return GetInterpolationsWert(beta, cp1pultf)

    End Function

    Public Shared Function GetCp1PultG(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1pultg() As Double = {-2.0, -2.0, -2.5, -2.0, -2.0, -2.0, -2.0}

        Return GetInterpolationsWert(beta, cp1pultg)

    End Function

    Public Shared Function GetCp1PultH(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1pulth() As Double = {-1.2, -1.2, -1.2, -1.3, -1.3, -1.3, -1.3}

        Return GetInterpolationsWert(beta, cp1pulth)

    End Function

    ''' <summary>
    ''' Above 75 degrees the last segment is extended, so beta 90 gives 0.7 + (0.8 - 0.7) / 15 * 30
    ''' = 0.9.
    ''' </summary>
    Public Shared Function GetCp1PultDruck(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp1pultDruck() As Double = {0.2, 0.2, 0.2, 0.4, 0.6, 0.7, 0.8}

        Return GetInterpolationsWert(beta, cp1pultDruck)

    End Function

    Public Shared Function GetCp10SattelH(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp10sattelh() As Double = {-0.7, -0.7, -0.6, -0.8, -0.9, -0.8, -0.8}

        Return GetInterpolationsWert(beta, cp10sattelh)

    End Function

    Public Shared Function GetCp10SattelDruck(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp10sattelDruck() As Double = {0.2, 0.2, 0.2, 0.4, 0.6, 0.7, 0.8}

        Return GetInterpolationsWert(beta, cp10sattelDruck)

    End Function

    Public Shared Function GetCp10PultH(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp10pulth() As Double = {-0.8, -0.8, -0.8, -1.0, -1.0, -1.0, -1.0}

        Return GetInterpolationsWert(beta, cp10pulth)

    End Function

    Public Shared Function GetCp10PultDruck(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim cp10pultDruck() As Double = {0.2, 0.2, 0.2, 0.4, 0.6, 0.7, 0.8}

        Return GetInterpolationsWert(beta, cp10pultDruck)

    End Function

    ''' <summary>
    ''' Interpolates over the angles 5, 15, 25 and 35, using as segment start the grid angle just
    ''' before the first one that is not below beta. For example, beta 20 finds 25 and uses 15..25,
    ''' giving 0.027 + 0.005 / 10 * 5 = 0.0295. Below 5 the first segment is extended and above 35
    ''' the last one, so beta 0 gives 0.0165.
    ''' </summary>
    Public Shared Function GetReibbeiwertXAuflast(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim reibbeiwertLast() As Double = {0.02, 0.027, 0.032, 0.037}

        Dim winkel() As Integer = {5, 15, 25, 35}

        ' This default applies when beta is above every grid angle, and selects the last segment,
        ' 25..35.
        Dim index As Integer = winkel.GetUpperBound(0) - 1

        For i As Integer = 0 To winkel.GetUpperBound(0)
            If (winkel(i) >= beta) Then
                index = i - 1
                If index < 0 Then index = 0
                Exit For
            End If
        Next

        Return reibbeiwertLast(index) +
            ((reibbeiwertLast(index + 1) - reibbeiwertLast(index)) /
             (winkel(index + 1) - winkel(index))) * (beta - winkel(index))

    End Function

    ''' <summary>
    ''' Uses the same lookup as GetReibbeiwertXAuflast with a second table, so beta 20 gives 0.015 +
    ''' 0.006 / 10 * 5 = 0.018.
    ''' </summary>
    Public Shared Function GetReibbeiwertYAuflast(ByVal beta As Integer) As Double

        beta = Math.Abs(beta)

        Dim reibbeiwertLast() As Double = {0.01, 0.015, 0.021, 0.024}

        Dim winkel() As Integer = {5, 15, 25, 35}

        Dim index As Integer = winkel.GetUpperBound(0) - 1

        For i As Integer = 0 To winkel.GetUpperBound(0)
            If (winkel(i) >= beta) Then
                index = i - 1
                If index < 0 Then index = 0
                Exit For
            End If
        Next

        Return reibbeiwertLast(index) +
            ((reibbeiwertLast(index + 1) - reibbeiwertLast(index)) /
             (winkel(index + 1) - winkel(index))) * (beta - winkel(index))

    End Function

    ''' <summary>
    ''' Linearly interpolates a table over the angles 0, 5, 15, 30, 45, 60 and 75, so cp10 needs at
    ''' least seven entries. An exact grid angle selects the segment that ends there and returns
    ''' that entry: beta 15 uses 5..15 and returns cp10(2). Beta 0 is clamped to index 0 and returns
    ''' cp10(0).
    ''' </summary>
    Public Shared Function GetInterpolationsWert(ByVal beta As Integer, ByVal cp10() As Double) As Double

        beta = Math.Abs(beta)

        Dim winkel() As Integer = {0, 5, 15, 30, 45, 60, 75}

        ' When beta is above 75 the loop finds no match, and the 60..75 segment is extended.
        Dim index As Integer = winkel.GetUpperBound(0) - 1

        For i As Integer = 0 To winkel.GetUpperBound(0)
            If (winkel(i) >= beta) Then
                index = i - 1
                If index < 0 Then index = 0
                Exit For
            End If
        Next

        Return cp10(index) +
            ((cp10(index + 1) - cp10(index)) / (winkel(index + 1) - winkel(index))) * (beta - winkel(index))

    End Function

    ''' <summary>
    ''' Gibt die Sicherheitsbeiwerte laut Norm zurück.
    ''' </summary>
    ''' <returns>
    ''' Array mit 11 Elementen (Index 0-10):
    ''' Index 0 = GammaG_guenstig;
    ''' Index 1 = GammaG;
    ''' Index 2 = GammaQ;
    ''' Index 3 = GammaQ - Verkehrslast;
    ''' Index 4 = PsiW;
    ''' Index 5 = PsiS;
    ''' Index 6 = Grenzwert;
    ''' Index 7 = PsiS2;
    ''' Index 8 = Faktor für Zuverlässigkeitsklasse;
    ''' Index 9 = GammaG bei RC2;
    ''' Index 10 = GammaQ bei RC2.
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetSicherheitsBeiwerte_neu(ByVal countryId As String,
                                                      ByVal ProduktEbene As ProduktEbene) As Double()

        ' Slot 3 starts as a second copy of GammaQ so that it is scaled together with slot 2.
        ' Slots 9 and 10 hold the unscaled GammaG and GammaQ.
        Dim beiwerte(10) As Double
        beiwerte(0) = globals.Beiwerte.GammaG_guenstig
        beiwerte(1) = globals.Beiwerte.GammaG
        beiwerte(2) = globals.Beiwerte.GammaQ
        beiwerte(3) = globals.Beiwerte.GammaQ
        beiwerte(4) = globals.Beiwerte.PsiW
        beiwerte(5) = globals.Beiwerte.PsiS
        beiwerte(6) = globals.Beiwerte.Grenzwert
        beiwerte(7) = globals.Beiwerte.PsiS2
        beiwerte(8) = 1.0 ' Faktor für Zuverlässigkeitsklasse RC1 - 3.
        beiwerte(9) = beiwerte(1) ' Gamma_s_RC2;
        beiwerte(10) = beiwerte(2) ' Gamma_q_RC2;

        ' Vergößerungsfaktor für Zuverlässigkeitsklasse RC1 - RC3.
        Dim beiwert As Single ' Faktor für Zuverlässigkeitsklasse RC1 - RC3.

        ' Vergrößerung der Faktoren gemäß Tabelle 18 Dokumentation Montagesysteme.
        If globals.GeoDaten.Zuverlaessigkeitsverfahren = 1 AndAlso ProduktEbene <> AuflastDaten.ProduktEbene.Carport Then
            Select Case globals.GeoDaten.Zuverlaessigkeitsklasse ' Vergrößerung der Lasten nach Tabelle 16 pr_EN_1991 - 1 - 4_2_NA_DE.
                Case Zuverlaessigkeitsklasse.RC1
                    beiwert = 0.9
                Case Zuverlaessigkeitsklasse.RC2
                    beiwert = 1.0
                Case Zuverlaessigkeitsklasse.RC3
                    beiwert = 1.1
            End Select

            beiwerte(8) = beiwert
            beiwerte(9) = beiwerte(1) ' Gamma_s_RC2;
            beiwerte(10) = beiwerte(2) ' Gamma_q_RC2;
            ' Scaling happens after slots 9 and 10 are copied, so they keep the RC2 values. For
            ' example, RC3 puts GammaG * 1.1 in slot 1 while slot 9 keeps GammaG.
            beiwerte(1) *= beiwert
            beiwerte(2) *= beiwert
            beiwerte(3) *= beiwert

        Else

            ' Every call that takes this branch writes RC2 into the global reliability class, also
            ' when the procedure is not 1 and the product is not a carport.
            globals.GeoDaten.Zuverlaessigkeitsklasse = Zuverlaessigkeitsklasse.RC2 ' Bei Carport ist fest RC2 eingestellt.
            beiwerte(8) = 1.0 ' Faktor für Zuverlässigkeitsklasse RC1 - 3.
            beiwerte(9) = beiwerte(1) ' Gamma_s_RC2;
            beiwerte(10) = beiwerte(2) ' Gamma_q_RC2;

        End If

        Dim hoeheNN As Integer = globals.GeoDaten.HoeheNN
        ' A Grenzwert of 0 turns off the altitude check. Otherwise, at or above that height PsiS
        ' is replaced by PsiS2, after any scaling above.
        If beiwerte(6) <> 0 AndAlso hoeheNN >= beiwerte(6) Then
            beiwerte(5) = beiwerte(7)
        End If

        Return beiwerte

    End Function

    ''' <summary>
    ''' Sorts a copy so that the caller's array keeps its order, and takes the largest value from
    ''' the last element. At least one value is needed, because an empty array makes the index -1
    ''' and throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetMaxValue(ByVal ParamArray values() As Double) As Double
        Dim sortet As Double() = CType(values.Clone(), Double())
        Array.Sort(sortet)
        Return sortet(sortet.GetUpperBound(0))
    End Function

    Public Shared Function GetMinValue(ByVal ParamArray values() As Double) As Double
        Dim sortet As Double() = CType(values.Clone(), Double())
        Array.Sort(sortet)
        Return sortet(0)
    End Function

    ''' <summary>
    ''' Compares only elements from startIndex onward, so startIndex must be a valid index.
    ''' </summary>
    Public Shared Function GetMinValue(ByVal startIndex As Integer, ByVal ParamArray myArray As Single()) As Single
        Dim min As Single = myArray(startIndex)
        For i As Integer = startIndex + 1 To myArray.GetUpperBound(0)
            If myArray(i) < min Then
                min = myArray(i)
            End If
        Next
        Return min
    End Function

    ''' <summary>
    ''' Liefert das kleinste Element aus dem übergebenen Integer-Array. Dim val() As Integer = {first, .... n}
    ''' </summary>
    ''' <param name="par_IntegerWerte">Array vom Typ Integer</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMinInteger(ByVal par_IntegerWerte() As Integer) As Integer
        ' The minimum starts as the first element, so the array must not be empty.
        Dim minVal As Integer = par_IntegerWerte(0)
        For j As Integer = 0 To par_IntegerWerte.GetUpperBound(0)
            If par_IntegerWerte(j) < minVal Then
                minVal = par_IntegerWerte(j)
            End If
        Next
        Return minVal
    End Function

    ''' <summary>
    ''' Returns the largest absolute value rather than its signed original, and writes its position
    ''' to index. Any absolute value beats the -9999 start, and the strict comparison keeps the
    ''' first of several equal magnitudes. For an empty array, index is left unchanged.
    ''' </summary>
    Public Shared Function GetMaxABS(ByRef index As Integer, ByVal ParamArray myArray As Double()) As Double
        Dim max As Double = -9999
        For i As Integer = 0 To myArray.GetUpperBound(0)
            If Math.Abs(myArray(i)) > max Then
                max = Math.Abs(myArray(i))
                index = i
            End If

        Next
        Return max

    End Function

    'Berechnung des Verschattungs-Abstands von 2 Modulreihen
    Public Shared Function GetVerschattungsAbstand(
                                  ByVal totalModulhoehe As Integer,
                                  ByVal neigungsWinkel As Integer,
                                  ByVal neigungswinkelGelaende As Integer) As Integer

        Dim winkel As Double
        Dim winkelGelaende As Double
        Dim winkelAbstand As Double

        ' A negative tilt gives the same distance as the same positive tilt.
        neigungsWinkel = Math.Abs(neigungsWinkel)

        'Winkel K (=90° + Phi) in rad umrechnen
        winkel = neigungsWinkel * Math.PI / 180
        ' When Breitengrad holds -9999 the calculation is skipped, and the function returns the
        ' Integer default 0.
        winkelGelaende = neigungswinkelGelaende * Math.PI / 180

        'Winkel A ( = (66.5° - |Breitengrad|)) in rad umrechnen
        If globals.GeoDaten.Breitengrad <> -9999 Then
            ' Distance = height · sin(tilt) / tan(66.5° − |latitude|), in the unit of
            ' totalModulhoehe. Example: 1000 at 30° and latitude 50 gives 500 / tan(16.5°) ≈ 1688.
            winkelAbstand = (66.5 - Math.Abs(globals.GeoDaten.Breitengrad)) * Math.PI / 180

            'Verschattungsabstand berechnen
            Return CInt((totalModulhoehe * Math.Sin(winkel)) / Math.Tan(winkelAbstand))
        End If

    End Function

    ''' <summary>
    ''' Moves the point by phi degrees along a circle of radius r whose centre lies at X - r, so X =
    ''' x - r(1 - cos phi) and Y = y + r sin phi. For example, r = 10 and phi = 90 give (x - 10, y +
    ''' 10), while phi = 0 returns the point unchanged.
    ''' </summary>
    Public Shared Function RotatePoint(ByVal point As PointF, ByVal r As Single, ByVal phi As Single) As PointF
        phi = CSng(phi * Math.PI / 180) 'Umrechnen in Bogenmass
        Dim rotatedPoint As New PointF

        rotatedPoint.X = point.X - (r - (r * CSng(Math.Cos(phi))))
        rotatedPoint.Y = point.Y + (r * CSng(Math.Sin(phi)))
        Return rotatedPoint
    End Function

    ''' <summary>
    ''' Writes the rubber pad thickness and vertical module gap into the global module data, based
    ''' on the frame type. The clamp is consulted only for laminates, and frame types other than
    ''' laminate and aluminium leave both values unchanged. For example, a LaminatEco laminate 7.5
    ''' thick gets 3.0 and 23, and one 8.0 thick gets 3.5 and 23.
    ''' </summary>
    Friend Shared Sub SetModuleValues(klemme As ModulKlemme)

        Select Case globals.SolarmodulDaten.Rahmenart
            Case Rahmung.Laminat
                Select Case klemme
                    Case ModulKlemme.LaminatEco
                        Dim dickeModul As Single = globals.SolarmodulDaten.ModulDicke

                        If dickeModul < 8.0 Then
                            globals.SolarmodulDaten.DickeGummiauflage = 3.0
                            globals.SolarmodulDaten.ModulabstandVer = 23
                        ElseIf dickeModul >= 8.0 Then
                            globals.SolarmodulDaten.DickeGummiauflage = 3.5
                            globals.SolarmodulDaten.ModulabstandVer = 23
                        End If

                    ' A laminate with any other clamp gets a 5.0 pad and the larger gap of 43.
                    Case Else
                        globals.SolarmodulDaten.DickeGummiauflage = 5.0
                        globals.SolarmodulDaten.ModulabstandVer = 43
                End Select

            Case Rahmung.Aluminium
                globals.SolarmodulDaten.DickeGummiauflage = 0.0
                globals.SolarmodulDaten.ModulabstandVer = 23

        End Select

    End Sub
End Class
