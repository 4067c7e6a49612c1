' Works out the loads on a roof-mounted module and, from them, how many holders each module side
' needs. The suction coefficient is chosen in two steps: first by roof type, then by the refined
' roof zone and the slope in whole degrees. Flat roofs and mono-pitch roofs have their own
' choices, and every other roof type falls through to the gable choice. get_F_Sog_Modul multiplies
' that coefficient by the wind load and sets it against the module's dead load from
' getEigenGewichtModul. The numeric overload of getAnzahlHalterProModulseite then compares the
' resulting force with the anchor value. Every member is Shared and none keeps state, so calls
' need no particular order.
Namespace Obrotor.Modulfeld
''' <summary>
''' The class has no instance data. Its results depend only on the arguments passed in and on the
''' fixed coefficient tables written into the code.
''' </summary>
Public Class CalvetraBerechnung
#Region "Berechnung"
    ''' <summary>
    ''' Each roof-type function reads only some of these zones. The flat-roof function uses Normal,
    ''' Rand and Eck. The gable function uses Normal, Rand, Eck and RandOrtgang. The mono-pitch
    ''' function uses Normal, Rand0, RandOrtgang, Rand180, EckTief and EckHoch. Any zone a function
    ''' does not list goes to its Case Else, which gives a suction value of 2.5 in all three
    ''' functions.
    ''' </summary>
    Enum DachbereichVerfeinert
        Normal
        Rand
        Eck
        RandOrtgang
        Rand0
        Rand180
        EckHoch
        EckTief
    End Enum
    ''' <summary>
    ''' Funktion ermittelt Anzahl Halter pro Modulseite
    ''' </summary>
    ''' <param name="p_Modul"></param>
    ''' <param name="p_Blech"></param>
    ''' <param name="p_Dachlast"></param>
    ''' <param name="p_LastberAlg"></param>
    ''' <param name="p_Roof"></param>
    ''' <param name="p_DZ"></param>
    ''' <param name="p_befestiger"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function getAnzahlHalterProModulseite(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Blech As Zaltanex.Typ.Blech, ByVal p_Dachlast As Galnelio.Lastberechnung.Dachlast, ByVal p_LastberAlg As Galnelio.Lastberechnung.LastberechnungAllgemein, ByVal p_Roof As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_DZ As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_befestiger As Obrotor.Typ.BefestigungselementBfmTrapez, ByVal p_bereich As DachbereichVerfeinert) As Integer

        'Standard/Vorgabewert
        Dim mZulaessigeAnkerbelastung_kN As Double = 0

        ' The anchor value arrives in newtons and is divided by 1000 to give kN. This keeps it in
        ' the same unit as the module force it is later divided into. For example, 1800 N from the
        ' sheet for this fastener becomes 1.8 kN. The value depends on both the sheet (p_Blech)
        ' and the fastener (p_befestiger) passed in.
        mZulaessigeAnkerbelastung_kN = p_Blech.getZulaessigeAnkerbelastung_N(p_befestiger) / 1000

        'zulässiger Ausreißer Wert
        Dim mAusreisWert_kN As Double = mZulaessigeAnkerbelastung_kN

        'Sogwert
        Dim mF_Sog_Modul As Double = get_F_Sog_Modul(CDbl(p_LastberAlg.WindlastWert_kN_pro_m2), p_bereich, p_DZ.Dachart, p_DZ.DachNeigung_grad, TryCast(p_DZ.PVModul, Galnelio.Artikel.PVModul))

        ' p_DZ.PVModul must be a Galnelio.Artikel.PVModul. TryCast yields Nothing for any other
        ' type, and get_F_Sog_Modul then reads Flaeche_qm and Gewicht_Kg from it without a check.
        ' The result can be −1 when more than five holders per side would be needed.
        Return getAnzahlHalterProModulseite(mF_Sog_Modul, mAusreisWert_kN)
    End Function
    ''' <summary>
    ''' Funktion ermittelt Soglast Modul
    ''' !Annahme keine Überdeckung!
    ''' </summary>
    ''' <param name="p_Windlast"></param>
    ''' <param name="p_Dachart"></param>
    ''' <param name="p_Dachneigung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function get_F_Sog_Modul(ByVal p_Windlast As Double, ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dachneigung As Integer, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Double
        'Sogwind 
        Dim mSogwind As Double = p_Windlast * getSogWert(p_Dachart, p_bereich, p_Dachneigung)

        ''Eigengewicht Modul
        Dim m_Eigengewicht_Modul As Double = getEigenGewichtModul(p_PVModul)

        ' The result is 0.9 times the dead load on the module area, minus 1.5 times the suction
        ' force on the module area. It falls below zero once the suction term is larger, as the
        ' anchor load from Blech does. Example: 0.5 kN/m² wind in a
        ' flat-roof Rand zone gives a suction value of 2.0, so 1.0 kN/m². A 20 kg module of 1.6 m²
        ' gives a dead load of 0.1226 kN/m². At 0° the cosine is 1, so the result is 0.9 × 0.1226 × 1.6
        ' − 1.5 × 1.0 × 1.6 = 0.177 − 2.4 ≈ −2.22.
        Return (0.9 * m_Eigengewicht_Modul * CDbl(p_PVModul.Flaeche_qm) * Math.Cos(p_Dachneigung / 180 * 3.14159) - 1.5 * mSogwind * CDbl(p_PVModul.Flaeche_qm))
    End Function
    ''' <summary>
    ''' Downward design load on one module, first combination. It has three parts. Dead load × 1.35
    ''' × area × cos(slope). Snow on the roof × 1.5 × area × cos² (one cosine projects the area onto
    ''' the horizontal, the other resolves the load onto the module plane). Pressure wind × 0.6 ×
    ''' 1.5 × area. VB's "/" always divides as floating point, so an integer slope of 30 gives
    ''' 30/180 ≈ 0.1667, and 3.14159 turns that into radians. The pressure coefficient comes from
    ''' the slope alone.
    ''' </summary>
    Shared Function get_F_Druck_Modul1(ByVal p_Windlast As Double, ByVal p_SchneelastAufDach As Double, ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dachneigung As Integer, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Double
        'Druckwind 
        Dim mDruckwind As Double = p_Windlast * getDruckWert(p_Dachneigung)

        ''Eigengewicht Modul
        Dim m_Eigengewicht_Modul As Double = getEigenGewichtModul(p_PVModul)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '1. Kombination
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Return (1.35 * m_Eigengewicht_Modul * CDbl(p_PVModul.Flaeche_qm) * Math.Cos(p_Dachneigung / 180 * 3.14159) + 1.5 * p_SchneelastAufDach * (CDbl(p_PVModul.Flaeche_qm) * Math.Cos(p_Dachneigung / 180 * 3.14159)) * Math.Cos(p_Dachneigung / 180 * 3.14159) + 0.6 * 1.5 * mDruckwind * CDbl(p_PVModul.Flaeche_qm))
    End Function
    ''' <summary>
    ''' Second combination. Dead load and geometry are as in the first. Snow now has the factor 0.75
    ''' and pressure wind the full 1.5. Example at 30°: a 20 kg module of 1.6 m², 0.8 kN/m² snow and
    ''' 0.5 kN/m² wind. cos ≈ 0.866, so cos² ≈ 0.75, and the pressure coefficient is 0.7, giving
    ''' 0.35 kN/m². The first combination gives 0.229 + 1.44 + 0.504 ≈ 2.17. This one gives 0.229 +
    ''' 0.72 + 0.84 ≈ 1.79. The caller decides which result governs.
    ''' </summary>
    Shared Function get_F_Druck_Modul2(ByVal p_Windlast As Double, ByVal p_SchneelastAufDach As Double, ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Dachneigung As Integer, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Double
        'Druckwind 
        Dim mDruckwind As Double = p_Windlast * getDruckWert(p_Dachneigung)

        ''Eigengewicht Modul
        Dim m_Eigengewicht_Modul As Double = getEigenGewichtModul(p_PVModul)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '2. Kombination
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Return (1.35 * m_Eigengewicht_Modul * CDbl(p_PVModul.Flaeche_qm) * Math.Cos(p_Dachneigung / 180 * 3.14159) + 0.75 * p_SchneelastAufDach * (CDbl(p_PVModul.Flaeche_qm) * Math.Cos(p_Dachneigung / 180 * 3.14159)) * Math.Cos(p_Dachneigung / 180 * 3.14159) + 1.5 * mDruckwind * CDbl(p_PVModul.Flaeche_qm))
    End Function
    ''' <summary>
    ''' Funktion ermittelt Anzahl Halter
    ''' </summary>
    ''' <param name="p_F_Sog_Modul">Sog</param>
    ''' <param name="p_AusreisWert">maximale Auszugskraft des Ankers in kN</param>
    ''' <returns> Anzahl der Halter pro Seite </returns>
    ''' <remarks></remarks>
    Shared Function getAnzahlHalterProModulseite(ByVal p_F_Sog_Modul As Double, ByVal p_AusreisWert As Double) As Integer
        ' Holder counts are tried from 2 upward to 5, and the first count n for which force / n /
        ' anchor value ≤ 1 is returned. Example: force 5.0 and anchor value 1.2. For 2 the ratio
        ' is 2.08, for 3 it is 1.39, for 4 it is 1.04, and for 5 it is 0.83, so 5 is returned.
        ' With force 3.0 the test for 3 gives 0.83, so 3 is returned. A count of one holder is
        ' never produced.
        Dim mAnzahlHalterProModulseite As Integer = 1

        'Anhand des Sogwertes wird die Anzahl der Halter pro Modulseite ermittelt
        If p_F_Sog_Modul / 2 / p_AusreisWert <= 1 Then 'Annahme es sind nur 2 Halter nötig
            ' A force of zero or less gives a ratio of zero or less when the anchor value is
            ' positive, so it ends here with 2. For example, the −2.22 from the flat-roof edge
            ' example gives −0.93 when the anchor value is 1.2.
            Return 2
        End If
        ' Each test is reached only after every smaller count has failed. So a result of 3 means
        ' that two holders would carry more than the anchor value each.
        If p_F_Sog_Modul / 3 / p_AusreisWert <= 1 Then 'Annahme es sind 3 Halter nötig
            Return 3
        End If
        ' At this point the force is more than three times the anchor value. Four holders are
        ' enough when it is at most four times.
        If p_F_Sog_Modul / 4 / p_AusreisWert <= 1 Then 'Annahme es sind 4 Halter nötig
            Return 4
        End If
        ' This is the last count tried. It covers forces up to five times the anchor value.
        ' Example: force 5.8 and anchor value 1.2 gives a ratio of 0.97.
        If p_F_Sog_Modul / 5 / p_AusreisWert <= 1 Then 'Annahme es sind 5 Halter nötig
            Return 5
        End If

        ' An anchor value of 0 gives Double division results instead of an exception. A positive
        ' force becomes +Infinity, fails every test, and ends here. A force of 0 becomes NaN, and
        ' NaN fails every comparison, so it also ends here. A negative force becomes −Infinity and
        ' passes the first test, returning 2.
        Return -1
    End Function
    ''' <summary>
    ''' Funktion ermittelt Eigengewicht Modul 
    ''' </summary>
    ''' <param name="p_PVModul"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function getEigenGewichtModul(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Double
        ' The result is the module's weight per square metre of module area in kN/m². Both
        ' get_F_Sog_Modul and the two pressure combinations multiply it back by the area.
        Dim mEigengewicht As Double = 0
        Dim mRahmendickeDruck__m As Double = 0.1
        ' The starting value of 0.1 is overwritten here by the module area. So the divisor in the
        ' next step is always Flaeche_qm and never 0.1.
        mRahmendickeDruck__m = CDbl(p_PVModul.Flaeche_qm)
        ' kg per m² times 9.81 gives N/m², and dividing by 1000 gives kN/m². Example: 18.5 kg over
        ' 1.65 m² is 11.21 kg/m², then about 110 N/m², then about 0.110 kN/m². An area of 0 gives
        ' +Infinity for a positive weight, because this is Double division and raises no error.
        mEigengewicht = CDbl(p_PVModul.Gewicht_Kg) / mRahmendickeDruck__m * 9.81 / 1000
        Return mEigengewicht
    End Function
    ''' <summary>
    ''' Returns True as soon as one of the module's four corners lies in the corner zone or the edge
    ''' zone of the roof. The zones are laid out by ZoneEinteilung from the roof dimensions, the
    ''' height and the slope. Only the corners are tested; points between them are not. The result
    ''' says only "edge or corner" and does not tell the two apart.
    ''' </summary>
    Shared Function istModulImRandbereich(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Roof As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_DZ As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
        '' ''Daten Dachzeichnung übergeben
        Dim mDachLaenge As Double = CDbl(p_DZ.DachAbmessung_a_mm)
        ' Roof length a, roof width b, the height and the slope are all converted to Double. This
        ' matches the parameter order of the ZoneEinteilung constructor: a, then b, then height,
        ' then slope.
        Dim mDachBreite As Double = CDbl(p_DZ.DachAbmessung_b_mm)
        ' Hoehe_mm from the roof drawing is passed as the zone layout's height argument.
        Dim mAttikahoehe As Double = CDbl(p_DZ.Hoehe_mm)
        ' The slope is passed to the zone layout as a Double here. The suction tables elsewhere in
        ' this class take it as a whole number of degrees.
        Dim mDachneigung As Double = CDbl(p_DZ.DachNeigung_grad)
        ' Punkte der Ecken erzeugen
        Dim lRec As Galnelio.Statik.ZoneEinteilung
        ' The corners are collected in a list so that one loop can run the same two zone tests on
        ' each of them.
        Dim l_Eckpunkte As List(Of PointF)


        ''ZoneEinteilung festlegen
        lRec = New Galnelio.Statik.ZoneEinteilung(mDachLaenge, mDachBreite, mAttikahoehe, mDachneigung)
        ' The corner points are in the same millimetre coordinates as the module position. This
        ' lets them be compared with the roof bounds (RoofLeft_mm and the rest) that the zone
        ' tests receive.
        l_Eckpunkte = New List(Of PointF)
        ' The corner at the module's own position (X, Y).
        l_Eckpunkte.Add(New PointF(p_Modul.PositionInMM.X, p_Modul.PositionInMM.Y))
        ' The corner at X + width on the same Y.
        l_Eckpunkte.Add(New PointF(p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width, p_Modul.PositionInMM.Y))
        ' The corner at Y + height on the same X.
        l_Eckpunkte.Add(New PointF(p_Modul.PositionInMM.X, p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height))
        ' The corner diagonally opposite the position, at X + width and Y + height. PointF stores
        ' single-precision values, so very large millimetre coordinates lose their fractional
        ' digits.
        l_Eckpunkte.Add(New PointF(p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width, p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height))

        ' The loop stops at the first corner that is in either zone. The remaining corners are not
        ' checked after that.
        For Each lEckpunkt As PointF In l_Eckpunkte
            ' The corner-zone test is run first. Both tests return True, so this order only saves
            ' the edge-zone call when a corner already matches. Every call receives the same four
            ' roof bounds from RoofElemente1.
            If lRec.IstInEckbereich(p_Roof.RoofElemente1.RoofLeft_mm, p_Roof.RoofElemente1.Roofright_mm, p_Roof.RoofElemente1.RoofTop_mm, p_Roof.RoofElemente1.RoofBottom_mm, lEckpunkt) = True Then
                Return True
            Else
                ' The edge-zone test is reached only for a corner that is not in a corner zone.
                If lRec.IstInRandbereich(p_Roof.RoofElemente1.RoofLeft_mm, p_Roof.RoofElemente1.Roofright_mm, p_Roof.RoofElemente1.RoofTop_mm, p_Roof.RoofElemente1.RoofBottom_mm, lEckpunkt) = True Then
                    Return True
                End If
            End If
        Next
        ' Reached only when none of the four corners is in a corner zone or an edge zone.
        Return False
    End Function
    ''' <summary>
    ''' ermittelt den Sogbereich des Moduls
    ''' anhand der Lage des Moduls im Dach und zur Dacheinteilung nach DIN 1055
    ''' </summary>
    ''' <param name="p_Dachart"></param>
    ''' <param name="p_bereich"></param>
    ''' <param name="p_Dachneigung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shared Function getSogWert(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachneigung As Integer) As Double
        ' The choice is made by roof type alone. The zone and the slope are handed on unchanged,
        ' and the flat-roof function does not use the slope.
        If p_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            Return getSogWertFlachdach(p_bereich)
        ElseIf p_Dachart = Galnelio.Typ.Dachart.PULTDACH Then
            ' For mono-pitch roofs, each zone has its own slope table. There are six such tables
            ' in the Pultdach region.
            Return getSogWertPultdach(p_bereich, p_Dachneigung)
        Else
            ' Every roof type other than FLACHDACH and PULTDACH reaches the gable function. This
            ' includes any roof type added to Galnelio.Typ.Dachart in future.
            Return getSogWertSatteldach(p_bereich, p_Dachneigung)
        End If
    End Function
    ''' <summary>
    ''' Ermittelt den SogWert je nach Dacharteinteilung
    ''' </summary>
    ''' <param name="p_bereich"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWertFlachdach(ByVal p_bereich As DachbereichVerfeinert) As Double
        ' The slope plays no part here. A flat-roof module gets the same value at 0° as at 10°.
        Select Case p_bereich
            Case DachbereichVerfeinert.Normal
                Return 1.2
            Case DachbereichVerfeinert.Rand
                Return 2.0
            Case DachbereichVerfeinert.Eck
                Return 2.5
            ' RandOrtgang, Rand0, Rand180, EckHoch and EckTief get the corner value 2.5 on a flat
            ' roof.
            Case Else
                Return 2.5
        End Select
    End Function
    ''' <summary>
    ''' Ermittelt den SogWert je nach Dacharteinteilung
    ''' </summary>
    ''' <param name="p_bereich"></param>
    ''' <param name="p_Dachneigung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWertSatteldach(ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachneigung As Integer) As Double
        ' The slope tables in this function start at 5°. So slopes from 0° to 4° fall to each
        ' table's Case Else.
        Select Case p_bereich
            ' The Ortgang edge zone gets 2.0 at every slope.
            Case DachbereichVerfeinert.RandOrtgang
                Return 2.0
            Case DachbereichVerfeinert.Eck
                ' The value falls by 0.06 per degree from 2.5 at 5° to 2.2 at 10°. From there it
                ' falls by 0.04 per degree to 2.0 at 15°. Beyond that it falls by about 1/30 per
                ' degree to 1.53 at 29°.
                Select Case p_Dachneigung
                    Case 5
                        Return 2.5
                    Case 6
                        Return 2.44
                    Case 7
                        Return 2.38
                    Case 8
                        Return 2.32
                    Case 9
                        Return 2.26
                    Case 10
                        Return 2.2
                    Case 11
                        Return 2.16
                    Case 12
                        Return 2.12
                    Case 13
                        Return 2.08
                    Case 14
                        Return 2.04
                    Case 15
                        Return 2.0
                    Case 16
                        Return 1.97
                    Case 17
                        Return 1.93
                    Case 18
                        Return 1.9
                    Case 19
                        Return 1.86
                    Case 20
                        Return 1.83
                    Case 21
                        Return 1.8
                    Case 22
                        Return 1.77
                    Case 23
                        Return 1.73
                    Case 24
                        Return 1.7
                    Case 25
                        Return 1.67
                    Case 26
                        Return 1.64
                    Case 27
                        Return 1.6
                    Case 28
                        Return 1.57
                    Case 29
                        Return 1.53
                    ' This branch covers 30° and above, and also the slopes below 5° that are not
                    ' listed. All of them get 1.5, so a 3° corner module gets less than a 5° one,
                    ' which gets 2.5.
                    Case Else
                        Return 1.5
                End Select
            ' The normal zone gets 1.2 at every slope. This is the same value as the normal zone
            ' on a flat roof.
            Case DachbereichVerfeinert.Normal
                Return 1.2
            Case DachbereichVerfeinert.Rand
                ' The value falls from 2.0 at 5° by 0.06 per degree to 1.7 at 10°. It then falls
                ' by 0.04 per degree to 1.54 at 14°.
                Select Case p_Dachneigung
                    Case 5
                        Return 2.0
                    Case 6
                        Return 1.94
                    Case 7
                        Return 1.88
                    Case 8
                        Return 1.82
                    Case 9
                        Return 1.76
                    Case 10
                        Return 1.7
                    Case 11
                        Return 1.66
                    Case 12
                        Return 1.62
                    Case 13
                        Return 1.58
                    Case 14
                        Return 1.54
                    ' The value stays flat at 1.5 from 15° through 30°.
                    Case 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
                        Return 1.5
                    ' Above 30° the value falls by 0.1 per degree, reaching 1.0 at 35° and 0.2 at
                    ' 43°.
                    Case 31
                        Return 1.4
                    Case 32
                        Return 1.3
                    Case 33
                        Return 1.2
                    Case 34
                        Return 1.1
                    Case 35
                        Return 1.0
                    Case 36
                        Return 0.9
                    Case 37
                        Return 0.8
                    Case 38
                        Return 0.7
                    Case 39
                        Return 0.6
                    Case 40
                        Return 0.5
                    Case 41
                        Return 0.4
                    Case 42
                        Return 0.3
                    Case 43
                        Return 0.2
                    ' This branch covers 44° and above, and also 0° to 4°, all getting 0.1. So an
                    ' edge module at 4° gets 0.1, while at 5° it gets 2.0.
                    Case Else
                        Return 0.1
                End Select
            ' Rand0, Rand180, EckHoch and EckTief are not gable zones here, so they get 2.5.
            Case Else
                Return 2.5
        End Select
    End Function
    ''' <summary>
    ''' Ermittelt den SogWert je nach Dacharteinteilung
    ''' </summary>
    ''' <param name="p_bereich"></param>
    ''' <param name="p_Dachneigung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWertPultdach(ByVal p_bereich As DachbereichVerfeinert, ByVal p_Dachneigung As Integer) As Double
        ' Each mono-pitch zone has its own table, indexed by the slope in whole degrees. Every
        ' table lists 5° upward, and everything else falls to that table's Case Else.
        Select Case p_bereich
            Case DachbereichVerfeinert.Normal
                Return getSogWert_H_Pultdach(p_Dachneigung)
            Case DachbereichVerfeinert.Rand0
                Return getSogWert_G0_Pultdach(p_Dachneigung)
            Case DachbereichVerfeinert.RandOrtgang
                Return getSogWert_GOrt_Pultdach(p_Dachneigung)
            Case DachbereichVerfeinert.Rand180
                Return getSogWert_G180_Pultdach(p_Dachneigung)
            Case DachbereichVerfeinert.EckTief
                Return getSogWert_Ft_Pultdach(p_Dachneigung)
            Case DachbereichVerfeinert.EckHoch
                Return getSogWert_Fh_Pultdach(p_Dachneigung)
            ' The plain Rand and Eck zones are not mono-pitch zones here, so they get 2.5.
            Case Else
                Return 2.5
        End Select
    End Function

#Region "Pultdach"
    ''' <summary>
    ''' Funktion ermittelt SogWert für Pultdach
    ''' </summary>
    ''' <returns>Sogwert</returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_H_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' The value rises slowly from 1.2 (5° to 15°) by 0.01 every one or two degrees, reaching
        ' 1.29 at 28° and 29°.
        Select Case p_Dachneigung
            Case 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15
                Return 1.2
            Case 16, 17
                Return 1.21
            Case 18
                Return 1.22
            Case 19, 20
                Return 1.23
            Case 21
                Return 1.24
            Case 22, 23
                Return 1.25
            Case 24
                Return 1.26
            Case 25, 26
                Return 1.27
            Case 27
                Return 1.28
            Case 28, 29
                Return 1.29
            ' This branch covers 30° and above, and also 0° to 4°. All get 1.3, the highest value
            ' in the table.
            Case Else
                Return 1.3
        End Select
    End Function
    ''' <summary>
    ''' Funktion ermittelt SogWert für Pultdach 
    ''' </summary>
    ''' <returns>Sogwert</returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_G0_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' The value falls from 2 at 5° by 0.05 per degree to 1.55 at 14°.
        Select Case p_Dachneigung
            Case 5
                Return 2
            Case 6
                Return 1.95
            Case 7
                Return 1.9
            Case 8
                Return 1.85
            Case 9
                Return 1.8
            Case 10
                Return 1.75
            Case 11
                Return 1.7
            Case 12
                Return 1.65
            Case 13
                Return 1.6
            Case 14
                Return 1.55
            ' The value stays flat at 1.5 from 15° through 30°.
            Case 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
                Return 1.5
            ' Above 30° the value falls by about 0.09 to 0.1 per degree, reaching 1.03 at 35° and
            ' 0.19 at 44°.
            Case 31
                Return 1.41
            Case 32
                Return 1.31
            Case 33
                Return 1.22
            Case 34
                Return 1.13
            Case 35
                Return 1.03
            Case 36
                Return 0.94
            Case 37
                Return 0.85
            Case 38
                Return 0.75
            Case 39
                Return 0.66
            Case 40
                Return 0.57
            Case 41
                Return 0.47
            Case 42
                Return 0.38
            Case 43
                Return 0.29
            Case 44
                Return 0.19
            ' This branch covers 45° and above, and also 0° to 4°, all getting 0.1. At 4° this is
            ' far below the 2 given at 5°.
            Case Else
                Return 0.1
        End Select
    End Function
    ''' <summary>
    ''' Funktion ermittelt SogWert für Pultdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_GOrt_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' Unlike the other mono-pitch tables, this one first rises. It goes from 2.0 at 5° by 0.05
        ' per degree to a peak of 2.5 at 15°.
        Select Case p_Dachneigung
            Case 5
                Return 2.0
            Case 6
                Return 2.05
            Case 7
                Return 2.1
            Case 8
                Return 2.15
            Case 9
                Return 2.2
            Case 10
                Return 2.25
            Case 11
                Return 2.3
            Case 12
                Return 2.35
            Case 13
                Return 2.4
            Case 14
                Return 2.45
            ' The peak of the table: 2.5 at exactly 15°.
            Case 15
                Return 2.5
            ' After the peak the value falls by about 1/30 per degree, reaching 2.33 at 20° and
            ' 2.03 at 29°.
            Case 16
                Return 2.47
            Case 17
                Return 2.43
            Case 18
                Return 2.4
            Case 19
                Return 2.37
            Case 20
                Return 2.33
            Case 21
                Return 2.3
            Case 22
                Return 2.27
            Case 23
                Return 2.23
            Case 24
                Return 2.2
            Case 25
                Return 2.17
            Case 26
                Return 2.13
            Case 27
                Return 2.1
            Case 28
                Return 2.07
            Case 29
                Return 2.03
            ' This branch covers 30° and above, and also 0° to 4°. All get 2.0, the same as at 5°.
            Case Else
                Return 2.0
        End Select
    End Function
    ''' <summary>
    ''' Ermittelt SogWert für Pultdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_G180_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' The value stays at 2.0 from 5° through 15°.
        Select Case p_Dachneigung
            Case 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15
                Return 2.0
            ' From 16° the value falls by about 1/30 per degree to 1.5 at 30°.
            Case 16
                Return 1.97
            Case 17
                Return 1.93
            Case 18
                Return 1.9
            Case 19
                Return 1.87
            Case 20
                Return 1.83
            Case 21
                Return 1.8
            Case 22
                Return 1.77
            Case 23
                Return 1.73
            Case 24
                Return 1.7
            Case 25
                Return 1.67
            Case 26
                Return 1.63
            Case 27
                Return 1.6
            Case 28
                Return 1.57
            Case 29
                Return 1.53
            Case 30
                Return 1.5
            ' Above 30° the value falls faster, by about 1/15 per degree: 1.17 at 35° and 0.57 at
            ' 44°.
            Case 31
                Return 1.43
            Case 32
                Return 1.37
            Case 33
                Return 1.3
            Case 34
                Return 1.23
            Case 35
                Return 1.17
            Case 36
                Return 1.1
            Case 37
                Return 1.03
            Case 38
                Return 0.97
            Case 39
                Return 0.9
            Case 40
                Return 0.83
            Case 41
                Return 0.77
            Case 42
                Return 0.7
            Case 43
                Return 0.63
            Case 44
                Return 0.57
            ' This branch covers 45° and above, and also 0° to 4°, all getting 0.5. So a 4° module
            ' gets a quarter of the 5° value.
            Case Else
                Return 0.5
        End Select
    End Function
    ''' <summary>
    ''' Funktion ermittelt SogWert für Pultdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_Ft_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' The value stays at 2.4 from 5° through 15°. It then falls by about 0.025 per degree to
        ' 2.03 at 29°.
        Select Case p_Dachneigung
            Case 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15
                Return 2.4
            Case 16
                Return 2.37
            Case 17
                Return 2.35
            Case 18
                Return 2.32
            Case 19
                Return 2.29
            Case 20
                Return 2.27
            Case 21
                Return 2.24
            Case 22
                Return 2.21
            Case 23
                Return 2.19
            Case 24
                Return 2.17
            Case 25
                Return 2.13
            Case 26
                Return 2.11
            Case 27
                Return 2.08
            Case 28
                Return 2.05
            Case 29
                Return 2.03
            ' This branch covers 30° and above, and also 0° to 4°, all getting 2.0.
            Case Else
                Return 2.0
        End Select
    End Function
    ''' <summary>
    ''' Funktion ermittelt SogWert für Pultdach
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getSogWert_Fh_Pultdach(ByVal p_Dachneigung As Integer) As Double
        ' This is the highest mono-pitch table. It rises from 2.6 at 5° by 0.03 per degree to 2.87
        ' at 14°.
        Select Case p_Dachneigung
            Case 5
                Return 2.6
            Case 6
                Return 2.63
            Case 7
                Return 2.66
            Case 8
                Return 2.69
            Case 9
                Return 2.72
            Case 10
                Return 2.75
            Case 11
                Return 2.78
            Case 12
                Return 2.81
            Case 13
                Return 2.84
            Case 14
                Return 2.87
            ' The value stays flat at 2.9 from 15° through 30°. This is the largest suction value
            ' in the class.
            Case 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30
                Return 2.9
            ' Above 30° the value falls by about 1/30 per degree: 2.73 at 35° and 2.43 at 44°.
            Case 31
                Return 2.87
            Case 32
                Return 2.83
            Case 33
                Return 2.8
            Case 34
                Return 2.77
            Case 35
                Return 2.73
            Case 36
                Return 2.7
            Case 37
                Return 2.67
            Case 38
                Return 2.63
            Case 39
                Return 2.6
            Case 40
                Return 2.57
            Case 41
                Return 2.53
            Case 42
                Return 2.5
            Case 43
                Return 2.47
            Case 44
                Return 2.43
            ' This branch covers 45° and above, and also 0° to 4°, all getting 2.4.
            Case Else
                Return 2.4
        End Select
    End Function
#End Region

#Region "Druckwind W(+)"
    ''' <summary>
    ''' Gibt die vergebenen Punkte für den Druckwind zurück
    ''' </summary>
    ''' <param name="p_Dachneigung"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function getDruckWert(ByVal p_Dachneigung As Integer) As Double
        ' Only the slope matters here; the roof type and zone do not. Unlike the suction tables,
        ' this one lists 0° to 4° explicitly.
        Select Case p_Dachneigung
            ' Every slope from 0° to 15° gets 0.2. Example: 0.5 kN/m² wind gives 0.1 kN/m² of
            ' pressure wind.
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15
                Return 0.2
            ' From 16° the value rises by about 1/30 per degree, reaching 0.36 at 20° and 0.66 at
            ' 29°.
            Case 16
                Return 0.23
            Case 17
                Return 0.26
            Case 18
                Return 0.3
            Case 19
                Return 0.33
            Case 20
                Return 0.36
            Case 21
                Return 0.4
            Case 22
                Return 0.43
            Case 23
                Return 0.46
            Case 24
                Return 0.5
            Case 25
                Return 0.53
            Case 26
                Return 0.56
            Case 27
                Return 0.6
            Case 28
                Return 0.63
            Case 29
                Return 0.66
            ' The value stays flat at 0.7 from 30° through 44°.
            Case 30, 31, 32, 33, 34, 35, 36, 37, 38, 39, 40, 41, 42, 43, 44
                Return 0.7
            ' This branch covers 45° and above, and also any negative slope, all getting 0.8.
            Case Else
                Return 0.8

        End Select
    End Function

#End Region
#End Region
#Region "alt"

    ''' <summary>
    ''' Funktion bestimmt anhand der Sickenabstands den stat. Druckwert in der Tabelle für Traegerprofile
    ''' </summary>
    ''' <returns>Stat. Druckwert </returns>
    ''' <remarks></remarks>
    Shared Function getStatischeDruckwerteTraegerprofile(ByVal Sickenabstand_mm As Integer) As Double
        ' Returns the tabulated value for a whole-millimetre Sickenabstand. The value shrinks as
        ' the spacing grows. No other function in this class calls it.
        Select Case Sickenabstand_mm
            ' Every spacing from 60 to 124 mm shares the top value of 8760.
            Case 60 To 124
                Return 8760
            ' From 125 mm to 500 mm each whole millimetre has its own entry, each one smaller than
            ' the one before: 8658 at 125, 4886 at 200, 2371 at 500.
            Case 125
                Return 8658
            Case 126
                Return 8559
            Case 127
                Return 8462
            Case 128
                Return 8368
            Case 129
                Return 8276
            Case 130
                Return 8186
            Case 131
                Return 8099
            Case 132
                Return 8014
            Case 133
                Return 7931
            Case 134
                Return 7850
            Case 135
                Return 7770
            Case 136
                Return 7693
            Case 137
                Return 7617
            Case 138
                Return 7543
            Case 139
                Return 7471
            Case 140
                Return 7401
            Case 141
                Return 7332
            Case 142
                Return 7264
            Case 143
                Return 7198
            Case 144
                Return 7133
            Case 145
                Return 7070
            Case 146
                Return 7008
            Case 147
                Return 6947
            Case 148
                Return 6887
            Case 149
                Return 6829
            Case 150
                Return 6772
            Case 151
                Return 6716
            Case 152
                Return 6661
            Case 153
                Return 6607
            Case 154
                Return 6554
            Case 155
                Return 6503
            Case 156
                Return 6452
            Case 157
                Return 6402
            Case 158
                Return 6353
            Case 159
                Return 6305
            Case 160
                Return 6258
            Case 161
                Return 6211
            Case 162
                Return 6166
            Case 163
                Return 6121
            Case 164
                Return 6077
            Case 165
                Return 6034
            Case 166
                Return 5992
            Case 167
                Return 5950
            Case 168
                Return 5909
            Case 169
                Return 5869
            Case 170
                Return 5829
            Case 171
                Return 5790
            Case 172
                Return 5752
            Case 173
                Return 5714
            Case 174
                Return 5677
            Case 175
                Return 5640
            Case 176
                Return 5604
            Case 177
                Return 5569
            Case 178
                Return 5534
            Case 179
                Return 5500
            Case 180
                Return 5466
            Case 181
                Return 5433
            Case 182
                Return 5400
            Case 183
                Return 5368
            Case 184
                Return 5336
            Case 185
                Return 5305
            Case 186
                Return 5274
            Case 187
                Return 5244
            Case 188
                Return 5214
            Case 189
                Return 5184
            Case 190
                Return 5155
            Case 191
                Return 5127
            Case 192
                Return 5098
            Case 193
                Return 5071
            Case 194
                Return 5043
            Case 195
                Return 5016
            Case 196
                Return 4989
            Case 197
                Return 4963
            Case 198
                Return 4937
            Case 199
                Return 4911
            Case 200
                Return 4886
            Case 201
                Return 4861
            Case 202
                Return 4836
            Case 203
                Return 4812
            Case 204
                Return 4788
            Case 205
                Return 4764
            Case 206
                Return 4741
            Case 207
                Return 4718
            Case 208
                Return 4695
            Case 209
                Return 4672
            Case 210
                Return 4650
            Case 211
                Return 4628
            Case 212
                Return 4607
            Case 213
                Return 4585
            Case 214
                Return 4564
            Case 215
                Return 4543
            Case 216
                Return 4522
            Case 217
                Return 4502
            Case 218
                Return 4482
            Case 219
                Return 4462
            Case 220
                Return 4442
            Case 221
                Return 4423
            Case 222
                Return 4404
            Case 223
                Return 4385
            Case 224
                Return 4366
            Case 225
                Return 4347
            Case 226
                Return 4329
            Case 227
                Return 4311
            Case 228
                Return 4293
            Case 229
                Return 4275
            Case 230
                Return 4257
            Case 231
                Return 4240
            Case 232
                Return 4223
            Case 233
                Return 4206
            Case 234
                Return 4189
            Case 235
                Return 4172
            Case 236
                Return 4156
            Case 237
                Return 4140
            Case 238
                Return 4124
            Case 239
                Return 4108
            Case 240
                Return 4092
            Case 241
                Return 4076
            Case 242
                Return 4061
            Case 243
                Return 4046
            Case 244
                Return 4030
            Case 245
                Return 4016
            Case 246
                Return 4001
            Case 247
                Return 3986
            Case 248
                Return 3972
            Case 249
                Return 3957
            Case 250
                Return 3943
            Case 251
                Return 3929
            Case 252
                Return 3915
            Case 253
                Return 3901
            Case 254
                Return 3888
            Case 255
                Return 3874
            Case 256
                Return 3861
            Case 257
                Return 3847
            Case 258
                Return 3834
            Case 259
                Return 3821
            Case 260
                Return 3808
            Case 261
                Return 3796
            Case 262
                Return 3783
            Case 263
                Return 3770
            Case 264
                Return 3758
            Case 265
                Return 3746
            Case 266
                Return 3733
            Case 267
                Return 3721
            Case 268
                Return 3709
            Case 269
                Return 3698
            Case 270
                Return 3686
            Case 271
                Return 3674
            Case 272
                Return 3663
            Case 273
                Return 3651
            Case 274
                Return 3640
            Case 275
                Return 3629
            Case 276
                Return 3618
            Case 277
                Return 3607
            Case 278
                Return 3596
            Case 279
                Return 3585
            Case 280
                Return 3574
            Case 281
                Return 3563
            Case 282
                Return 3553
            Case 283
                Return 3542
            Case 284
                Return 3532
            Case 285
                Return 3522
            Case 286
                Return 3511
            Case 287
                Return 3501
            Case 288
                Return 3491
            Case 289
                Return 3481
            Case 290
                Return 3471
            Case 291
                Return 3462
            Case 292
                Return 3452
            Case 293
                Return 3442
            Case 294
                Return 3433
            Case 295
                Return 3423
            Case 296
                Return 3414
            Case 297
                Return 3405
            Case 298
                Return 3395
            Case 299
                Return 3386
            Case 300
                Return 3377
            Case 301
                Return 3368
            Case 302
                Return 3359
            Case 303
                Return 3350
            Case 304
                Return 3342
            Case 305
                Return 3333
            Case 306
                Return 3324
            Case 307
                Return 3316
            Case 308
                Return 3307
            Case 309
                Return 3299
            Case 310
                Return 3290
            Case 311
                Return 3282
            Case 312
                Return 3274
            Case 313
                Return 3265
            Case 314
                Return 3257
            Case 315
                Return 3249
            Case 316
                Return 3241
            Case 317
                Return 3233
            Case 318
                Return 3225
            Case 319
                Return 3217
            Case 320
                Return 3210
            Case 321
                Return 3202
            Case 322
                Return 3194
            Case 323
                Return 3187
            Case 324
                Return 3179
            Case 325
                Return 3171
            Case 326
                Return 3164
            Case 327
                Return 3157
            Case 328
                Return 3149
            Case 329
                Return 3142
            Case 330
                Return 3135
            Case 331
                Return 3128
            Case 332
                Return 3120
            Case 333
                Return 3113
            Case 334
                Return 3106
            Case 335
                Return 3099
            Case 336
                Return 3092
            Case 337
                Return 3085
            Case 338
                Return 3079
            Case 339
                Return 3072
            Case 340
                Return 3065
            Case 341
                Return 3058
            Case 342
                Return 3052
            Case 343
                Return 3045
            Case 344
                Return 3038
            Case 345
                Return 3032
            Case 346
                Return 3025
            Case 347
                Return 3019
            Case 348
                Return 3013
            Case 349
                Return 3006
            Case 350
                Return 3000
            Case 351
                Return 2994
            Case 352
                Return 2988
            Case 353
                Return 2981
            Case 354
                Return 2975
            Case 355
                Return 2969
            Case 356
                Return 2963
            Case 357
                Return 2957
            Case 358
                Return 2951
            Case 359
                Return 2945
            Case 360
                Return 2939
            Case 361
                Return 2933
            Case 362
                Return 2927
            Case 363
                Return 2922
            Case 364
                Return 2916
            Case 365
                Return 2910
            Case 366
                Return 2905
            Case 367
                Return 2899
            Case 368
                Return 2893
            Case 369
                Return 2888
            Case 370
                Return 2882
            Case 371
                Return 2877
            Case 372
                Return 2871
            Case 373
                Return 2866
            Case 374
                Return 2860
            Case 375
                Return 2855
            Case 376
                Return 2850
            Case 377
                Return 2844
            Case 378
                Return 2839
            Case 379
                Return 2834
            Case 380
                Return 2829
            Case 381
                Return 2823
            Case 382
                Return 2818
            Case 383
                Return 2813
            Case 384
                Return 2808
            Case 385
                Return 2803
            Case 386
                Return 2798
            Case 387
                Return 2793
            Case 388
                Return 2788
            Case 389
                Return 2783
            Case 390
                Return 2778
            Case 391
                Return 2773
            Case 392
                Return 2768
            Case 393
                Return 2764
            Case 394
                Return 2759
            Case 395
                Return 2754
            Case 396
                Return 2749
            Case 397
                Return 2745
            Case 398
                Return 2740
            Case 399
                Return 2735
            Case 400
                Return 2731
            Case 401
                Return 2726
            Case 402
                Return 2721
            Case 403
                Return 2717
            Case 404
                Return 2712
            Case 405
                Return 2708
            Case 406
                Return 2703
            Case 407
                Return 2699
            Case 408
                Return 2694
            Case 409
                Return 2690
            Case 410
                Return 2686
            Case 411
                Return 2681
            Case 412
                Return 2677
            Case 413
                Return 2673
            Case 414
                Return 2668
            Case 415
                Return 2664
            Case 416
                Return 2660
            Case 417
                Return 2656
            Case 418
                Return 2652
            Case 419
                Return 2647
            Case 420
                Return 2643
            Case 421
                Return 2639
            Case 422
                Return 2635
            Case 423
                Return 2631
            Case 424
                Return 2627
            Case 425
                Return 2623
            Case 426
                Return 2619
            Case 427
                Return 2615
            Case 428
                Return 2611
            Case 429
                Return 2607
            Case 430
                Return 2603
            Case 431
                Return 2599
            Case 432
                Return 2595
            Case 433
                Return 2591
            Case 434
                Return 2587
            Case 435
                Return 2584
            Case 436
                Return 2580
            Case 437
                Return 2576
            Case 438
                Return 2572
            Case 439
                Return 2569
            Case 440
                Return 2565
            Case 441
                Return 2561
            Case 442
                Return 2557
            Case 443
                Return 2554
            Case 444
                Return 2550
            Case 445
                Return 2546
            Case 446
                Return 2543
            Case 447
                Return 2539
            Case 448
                Return 2536
            Case 449
                Return 2532
            Case 450
                Return 2529
            Case 451
                Return 2525
            Case 452
                Return 2521
            Case 453
                Return 2518
            Case 454
                Return 2515
            Case 455
                Return 2511
            Case 456
                Return 2508
            Case 457
                Return 2504
            Case 458
                Return 2501
            Case 459
                Return 2497
            Case 460
                Return 2494
            Case 461
                Return 2491
            Case 462
                Return 2487
            Case 463
                Return 2484
            Case 464
                Return 2481
            Case 465
                Return 2477
            Case 466
                Return 2474
            Case 467
                Return 2471
            Case 468
                Return 2468
            Case 469
                Return 2464
            Case 470
                Return 2461
            Case 471
                Return 2458
            Case 472
                Return 2455
            Case 473
                Return 2452
            Case 474
                Return 2448
            Case 475
                Return 2445
            Case 476
                Return 2442
            Case 477
                Return 2439
            Case 478
                Return 2436
            Case 479
                Return 2433
            Case 480
                Return 2430
            Case 481
                Return 2427
            Case 482
                Return 2424
            Case 483
                Return 2421
            Case 484
                Return 2418
            Case 485
                Return 2415
            Case 486
                Return 2412
            Case 487
                Return 2409
            Case 488
                Return 2406
            Case 489
                Return 2403
            Case 490
                Return 2400
            Case 491
                Return 2397
            Case 492
                Return 2394
            Case 493
                Return 2391
            Case 494
                Return 2388
            Case 495
                Return 2385
            Case 496
                Return 2383
            Case 497
                Return 2380
            Case 498
                Return 2377
            Case 499
                Return 2374
            ' The last entry in the 1-mm steps. After it the table lists only even spacings.
            Case 500
                Return 2371
            ' At this step the value drops sharply, from 2371 at 500 mm to 1942 at 502 mm. Odd
            ' spacings above 500, such as 501 or 503, have no entry and fall to Case Else.
            Case 502
                Return 1942
            Case 504
                Return 1935
            Case 506
                Return 1927
            Case 508
                Return 1919
            Case 510
                Return 1912
            Case 512
                Return 1904
            Case 514
                Return 1897
            Case 516
                Return 1890
            Case 518
                Return 1882
            Case 520
                Return 1875
            Case 522
                Return 1868
            Case 524
                Return 1861
            Case 526
                Return 1854
            Case 528
                Return 1847
            Case 530
                Return 1840
            Case 532
                Return 1833
            Case 534
                Return 1826
            Case 536
                Return 1819
            Case 538
                Return 1812
            Case 540
                Return 1806
            Case 542
                Return 1799
            Case 544
                Return 1792
            Case 546
                Return 1786
            Case 548
                Return 1779
            Case 550
                Return 1773
            Case 552
                Return 1766
            Case 554
                Return 1760
            Case 556
                Return 1754
            Case 558
                Return 1747
            Case 560
                Return 1741
            Case 562
                Return 1735
            Case 564
                Return 1729
            Case 566
                Return 1723
            Case 568
                Return 1717
            Case 570
                Return 1711
            Case 572
                Return 1705
            Case 574
                Return 1699
            Case 576
                Return 1693
            Case 578
                Return 1687
            Case 580
                Return 1681
            Case 582
                Return 1675
            Case 584
                Return 1670
            Case 586
                Return 1664
            Case 588
                Return 1658
            Case 590
                Return 1653
            Case 592
                Return 1647
            Case 594
                Return 1641
            Case 596
                Return 1636
            Case 598
                Return 1630
            Case 600
                Return 1625
            Case 602
                Return 1620
            Case 604
                Return 1614
            Case 606
                Return 1609
            Case 608
                Return 1604
            Case 610
                Return 1598
            Case 612
                Return 1593
            Case 614
                Return 1588
            Case 616
                Return 1583
            Case 618
                Return 1578
            Case 620
                Return 1573
            Case 622
                Return 1568
            Case 624
                Return 1563
            Case 626
                Return 1558
            Case 628
                Return 1553
            Case 630
                Return 1548
            Case 632
                Return 1543
            Case 634
                Return 1538
            Case 636
                Return 1533
            Case 638
                Return 1528
            Case 640
                Return 1523
            Case 642
                Return 1519
            Case 644
                Return 1514
            Case 646
                Return 1509
            Case 648
                Return 1505
            Case 650
                Return 1500
            Case 652
                Return 1495
            Case 654
                Return 1491
            Case 656
                Return 1486
            Case 658
                Return 1482
            Case 660
                Return 1477
            Case 662
                Return 1473
            Case 664
                Return 1468
            Case 666
                Return 1464
            Case 668
                Return 1460
            Case 670
                Return 1455
            Case 672
                Return 1451
            Case 674
                Return 1447
            Case 676
                Return 1442
            Case 678
                Return 1438
            Case 680
                Return 1434
            Case 682
                Return 1430
            Case 684
                Return 1425
            Case 686
                Return 1421
            Case 688
                Return 1417
            Case 690
                Return 1413
            Case 692
                Return 1409
            Case 694
                Return 1405
            Case 696
                Return 1401
            Case 698
                Return 1397
            Case 700
                Return 1393
            Case 702
                Return 1389
            Case 704
                Return 1385
            Case 706
                Return 1381
            Case 708
                Return 1377
            Case 710
                Return 1373
            Case 712
                Return 1369
            Case 714
                Return 1366
            Case 716
                Return 1362
            Case 718
                Return 1358
            Case 720
                Return 1354
            Case 722
                Return 1350
            Case 724
                Return 1347
            Case 726
                Return 1343
            Case 728
                Return 1339
            Case 730
                Return 1336
            Case 732
                Return 1332
            Case 734
                Return 1328
            Case 736
                Return 1325
            Case 738
                Return 1321
            Case 740
                Return 1318
            Case 742
                Return 1314
            Case 744
                Return 1310
            Case 746
                Return 1307
            Case 748
                Return 1303
            Case 750
                Return 1300
            Case 752
                Return 1297
            Case 754
                Return 1293
            Case 756
                Return 1290
            Case 758
                Return 1286
            Case 760
                Return 1283
            Case 762
                Return 1280
            Case 764
                Return 1276
            Case 766
                Return 1273
            Case 768
                Return 1270
            Case 770
                Return 1266
            Case 772
                Return 1263
            Case 774
                Return 1260
            Case 776
                Return 1256
            Case 778
                Return 1253
            Case 780
                Return 1250
            Case 782
                Return 1247
            Case 784
                Return 1244
            Case 786
                Return 1240
            Case 788
                Return 1237
            Case 790
                Return 1234
            Case 792
                Return 1231
            Case 794
                Return 1228
            Case 796
                Return 1225
            Case 798
                Return 1222
            Case 800
                Return 1219
            Case 802
                Return 1216
            Case 804
                Return 1213
            Case 806
                Return 1210
            Case 808
                Return 1207
            Case 810
                Return 1204
            Case 812
                Return 1201
            Case 814
                Return 1198
            Case 816
                Return 1195
            Case 818
                Return 1192
            Case 820
                Return 1189
            Case 822
                Return 1186
            Case 824
                Return 1183
            Case 826
                Return 1180
            Case 828
                Return 1178
            Case 830
                Return 1175
            Case 832
                Return 1172
            Case 834
                Return 1169
            Case 836
                Return 1166
            Case 838
                Return 1163
            Case 840
                Return 1161
            Case 842
                Return 1158
            Case 844
                Return 1155
            Case 846
                Return 1152
            Case 848
                Return 1150
            Case 850
                Return 1147
            Case 852
                Return 1144
            Case 854
                Return 1142
            Case 856
                Return 1139
            Case 858
                Return 1136
            Case 860
                Return 1134
            Case 862
                Return 1131
            Case 864
                Return 1128
            Case 866
                Return 1126
            Case 868
                Return 1123
            Case 870
                Return 1121
            Case 872
                Return 1118
            Case 874
                Return 1116
            Case 876
                Return 1113
            Case 878
                Return 1110
            Case 880
                Return 1108
            Case 882
                Return 1105
            Case 884
                Return 1103
            Case 886
                Return 1100
            Case 888
                Return 1098
            Case 890
                Return 1096
            Case 892
                Return 1093
            Case 894
                Return 1091
            Case 896
                Return 1088
            Case 898
                Return 1086
            Case 900
                Return 1083
            Case 902
                Return 1081
            Case 904
                Return 1079
            Case 906
                Return 1076
            Case 908
                Return 1074
            Case 910
                Return 1071
            Case 912
                Return 1069
            Case 914
                Return 1067
            Case 916
                Return 1064
            Case 918
                Return 1062
            Case 920
                Return 1060
            Case 922
                Return 1057
            Case 924
                Return 1055
            Case 926
                Return 1053
            Case 928
                Return 1051
            Case 930
                Return 1048
            Case 932
                Return 1046
            Case 934
                Return 1044
            Case 936
                Return 1042
            Case 938
                Return 1039
            Case 940
                Return 1037
            Case 942
                Return 1035
            Case 944
                Return 1033
            Case 946
                Return 1031
            Case 948
                Return 1028
            Case 950
                Return 1026
            Case 952
                Return 1024
            Case 954
                Return 1022
            Case 956
                Return 1020
            Case 958
                Return 1018
            Case 960
                Return 1016
            Case 962
                Return 1014
            Case 964
                Return 1011
            Case 966
                Return 1009
            Case 968
                Return 1007
            Case 970
                Return 1005
            Case 972
                Return 1003
            Case 974
                Return 1001
            Case 976
                Return 999
            Case 978
                Return 997
            Case 980
                Return 995
            Case 982
                Return 993
            Case 984
                Return 991
            Case 986
                Return 989
            Case 988
                Return 987
            Case 990
                Return 985
            Case 992
                Return 983
            Case 994
                Return 981
            Case 996
                Return 979
            Case 998
                Return 977
            Case 1000
                Return 975
            Case 1002
                Return 973
            Case 1004
                Return 971
            Case 1006
                Return 969
            Case 1008
                Return 967
            Case 1010
                Return 965
            Case 1012
                Return 963
            Case 1014
                Return 962
            Case 1016
                Return 960
            Case 1018
                Return 958
            Case 1020
                Return 956
            Case 1022
                Return 954
            Case 1024
                Return 952
            Case 1026
                Return 950
            Case 1028
                Return 948
            Case 1030
                Return 947
            Case 1032
                Return 945
            Case 1034
                Return 943
            Case 1036
                Return 941
            Case 1038
                Return 939
            Case 1040
                Return 938
            Case 1042
                Return 936
            Case 1044
                Return 934
            Case 1046
                Return 932
            Case 1048
                Return 930
            Case 1050
                Return 929
            Case 1052
                Return 927
            Case 1054
                Return 925
            Case 1056
                Return 923
            Case 1058
                Return 922
            Case 1060
                Return 920
            Case 1062
                Return 918
            Case 1064
                Return 916
            Case 1066
                Return 915
            Case 1068
                Return 913
            Case 1070
                Return 911
            Case 1072
                Return 910
            Case 1074
                Return 908
            Case 1076
                Return 906
            Case 1078
                Return 904
            Case 1080
                Return 903
            Case 1082
                Return 901
            Case 1084
                Return 899
            Case 1086
                Return 898
            Case 1088
                Return 896
            Case 1090
                Return 894
            Case 1092
                Return 893
            Case 1094
                Return 891
            Case 1096
                Return 890
            Case 1098
                Return 888
            Case 1100
                Return 886
            Case 1102
                Return 885
            Case 1104
                Return 883
            Case 1106
                Return 882
            Case 1108
                Return 880
            Case 1110
                Return 878
            Case 1112
                Return 877
            Case 1114
                Return 875
            Case 1116
                Return 874
            Case 1118
                Return 872
            Case 1120
                Return 871
            Case 1122
                Return 869
            Case 1124
                Return 867
            Case 1126
                Return 866
            Case 1128
                Return 864
            Case 1130
                Return 863
            Case 1132
                Return 861
            Case 1134
                Return 860
            Case 1136
                Return 858
            Case 1138
                Return 857
            Case 1140
                Return 855
            Case 1142
                Return 854
            Case 1144
                Return 852
            Case 1146
                Return 851
            Case 1148
                Return 849
            Case 1150
                Return 848
            Case 1152
                Return 846
            Case 1154
                Return 845
            Case 1156
                Return 843
            Case 1158
                Return 842
            Case 1160
                Return 841
            Case 1162
                Return 839
            Case 1164
                Return 838
            Case 1166
                Return 836
            Case 1168
                Return 835
            Case 1170
                Return 833
            Case 1172
                Return 832
            Case 1174
                Return 830
            Case 1176
                Return 829
            Case 1178
                Return 828
            Case 1180
                Return 826
            Case 1182
                Return 825
            Case 1184
                Return 823
            Case 1186
                Return 822
            Case 1188
                Return 821
            Case 1190
                Return 819
            Case 1192
                Return 818
            Case 1194
                Return 817
            Case 1196
                Return 815
            Case 1198
                Return 814
            ' This branch catches anything below 60, anything above 1198, and every odd spacing
            ' above 500, all getting 813. For example, 501 gives 813 while 502 gives 1942, and
            ' 1199 gives 813, one step below the 814 at 1198.
            Case Else
                Return 813
        End Select
    End Function
#End Region
End Class
End Namespace
