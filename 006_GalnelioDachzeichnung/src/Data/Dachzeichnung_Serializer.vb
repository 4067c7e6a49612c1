' Helpers for the Dachzeichnung class that pick photovoltaic modules for string wiring and build
' colour palettes. The module searches compare each module's lower-left corner
' (getLinkeUntereEckeBezogenAufUntenLinks_m) by exact equality of X or Y, and they skip every
' module whose IstStrangverschaltet is set, so the set of candidates shrinks as modules get wired.
' They find a start module, the nearest unwired module to the right, left, below or above, or the
' nearest one by straight-line distance. The palette path runs from berechneFarben through
' erzeugeFarbTabelle, then erzeugeFarbenMitMoeglichHoehenKontrast, then entferneSchwarzUndWeiss.
' It repeats with a larger request until enough colours survive the filter.
Imports System.Xml.Serialization
Imports Galnelio.Interface.Zeichnung
Imports System.Drawing
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Data

Namespace Data
Partial Public Class Dachzeichnung
    Implements IXmlSerializable

#Region "Attribute"

#End Region 'Attribute

#Region "Methods"

    ''' <summary>
    ''' Picks the module where a new string starts. It returns Nothing for an empty list, or when
    ''' every module is already in a string.
    ''' </summary>
    Private Shared Function getErstesNichtBlindmodulDasInKeinemStrangIst _
             (ByVal p_HorizontaleVerschaltung As Boolean, ByVal p_Module As List(Of PVModul)) As PVModul

        ' With horizontal wiring the start is simply the first unwired module in list order,
        ' whatever its position.
        If p_HorizontaleVerschaltung Then
            For Each pvm As PVModul In p_Module
                If Not pvm.IstStrangverschaltet Then
                    Return pvm
                End If
            Next
        Else
            Dim pv_ErstesModul As PVModul = Nothing
            ' First pass: find the lowest row, meaning the smallest lower-left Y, that still holds
            ' an unwired module.
            Dim YMin As Single = Single.MaxValue

            For Each pvm As PVModul In p_Module
                If pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y < YMin AndAlso Not pvm.IstStrangverschaltet Then
                    YMin = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y
                End If
            Next

            Dim xMin As Single = Single.MaxValue

            ' Second pass: within that row, take the unwired module with the smallest X. For
            ' example, with unwired corners (2,0), (0,1) and (1,0), YMin becomes 0 and the result
            ' is the module at (1,0).
            For Each pvm As PVModul In p_Module
                If pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X < xMin Then
                    ' The row test uses exact Single equality, so a module whose Y differs from
                    ' YMin by any rounding amount counts as another row.
                    If pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y = YMin AndAlso Not pvm.IstStrangverschaltet Then
                        xMin = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X
                        pv_ErstesModul = pvm
                    End If
                End If
            Next
            Return pv_ErstesModul
        End If

        ' Reached only by the horizontal branch, when no module is unwired.
        Return Nothing

    End Function 'getErstesNichtBlindmodulDasInKeinemStrangIst

    ''' <summary>
    ''' Linear search of m_listePVModule. If IDs repeat, the first match wins; Nothing is returned
    ''' when no ID matches.
    ''' </summary>
    Private Function getPVModulByID(ByVal p_id As Integer) As PVModul
        For Each oModul As PVModul In m_listePVModule
            If oModul.ID = p_id Then
                Return oModul
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the nearest unwired module to the right in the same row: the smallest X that is not
    ''' less than the start X. The p_MaxYPos argument is not read.
    ''' </summary>
    Private Shared Function getModulRechtsDanebenMitMaxYPosDasNichtImStrangIst _
            (ByVal p_AusgangsModulPunkt As PointF,
             ByVal p_MaxYPos As Single,
             ByVal p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul

        Dim punkt As PointF = New PointF
        Dim letztesModul As PVModul = Nothing
        Dim bFirstRound As Boolean = True

        For Each pvm As PVModul In p_ModuleGleicherAusrichtung
            ' The same-row test is exact Single equality on Y.
            If p_AusgangsModulPunkt.Y = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                ' The comparison is >=, so a module lying exactly at the start point, such as the
                ' start module itself while still unwired, can be returned.
                If p_AusgangsModulPunkt.X <= pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
                    If Not pvm.IstStrangverschaltet Then
                        If bFirstRound AndAlso Not pvm.IstStrangverschaltet Then
                            punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                               pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                            letztesModul = pvm
                            bFirstRound = False
                        Else
                            ' The >= lets a later module with an equal X replace the earlier one.
                            ' For example, from (0,0) with candidates (3,0) then (1,0), the result
                            ' is the module at (1,0).
                            If punkt.X >= pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
                                If p_AusgangsModulPunkt.Y = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y AndAlso Not pvm.IstStrangverschaltet Then
                                    punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                                       pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                                    letztesModul = pvm
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Next

        Return letztesModul

    End Function


    ''' <summary>
    ''' Gibt das Modul zurück, das einen kleineren Wert in der X-Koordinate als das
    ''' Ausgangsmodul Punkt hat aber die gleiche Y-Koordiante.
    ''' </summary>
    ''' <returns> das gefundene Modul oder Nothing </returns>
    Private Shared Function getModulLinksDanebenMitMaxYPosDasNichtVerschlatenIst _
                (ByVal p_AusgangsModulPunkt As PointF,
                 ByVal p_MaxYPos As Single,
                 ByVal p_Module As List(Of PVModul)) As PVModul

        ' Mirror of the right-hand search: same row, X not greater than the start X, and the
        ' largest such X wins, which is the closest neighbour to the left.
        Dim punkt As PointF = New PointF
        Dim letztesModul As PVModul = Nothing
        Dim bFirstRound As Boolean = True

        For Each pvm As PVModul In p_Module
            If p_AusgangsModulPunkt.Y = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m().Y Then
                ' As with the right-hand search, <= also admits a module exactly at the start
                ' point.
                If p_AusgangsModulPunkt.X >= pvm.getLinkeUntereEckeBezogenAufUntenLinks_m().X Then
                    If Not pvm.IstStrangverschaltet Then
                        If bFirstRound AndAlso Not pvm.IstStrangverschaltet Then
                            punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                               pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                            letztesModul = pvm
                            bFirstRound = False
                        Else
                            ' Because punkt always holds a module from the start row, the Y check
                            ' below is equivalent to comparing with the start Y.
                            If punkt.X <= pvm.getLinkeUntereEckeBezogenAufUntenLinks_m().X Then
                                If punkt.Y = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m().Y AndAlso Not pvm.IstStrangverschaltet Then
                                    punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                                         pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                                    letztesModul = pvm

                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Next

        Return letztesModul

    End Function 'getModulLinksDanebenMitMaxYPosDasNichtVerschlatenIst

    ''' <summary>
    ''' Gibt das nächstgelegene Modul zurück, das einen kleineren Wert in der Y-Koordinate als das
    ''' Ausgangsmodul Punkt hat und die gleiche X-Koordinate hat.
    ''' </summary>
    ''' <returns> das gefundene Modul oder Nothing </returns>
    Private Shared Function getModulUnterhalbDasNochNichImStrangIst _
            (ByVal p_AusgangsModulPunkt As PointF, p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul

        ' Same column (exact X equality) and strictly lower Y; the largest of those Y values is
        ' the module directly below.
        Dim punkt As PointF = New PointF
        Dim letztesModul As PVModul = Nothing
        Dim bFirstRound As Boolean = True

        For Each pvm As PVModul In p_ModuleGleicherAusrichtung
            If p_AusgangsModulPunkt.X = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

                ' The strict > excludes the start module itself.
                If p_AusgangsModulPunkt.Y > pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                    If Not pvm.IstStrangverschaltet Then
                        If bFirstRound AndAlso Not pvm.IstStrangverschaltet Then
                            punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                               pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                            letztesModul = pvm
                            bFirstRound = False
                        Else
                            If p_AusgangsModulPunkt.X = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
                                If p_AusgangsModulPunkt.Y > pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                                    ' The strict < keeps the first of several modules with the
                                    ' same Y. For example, from (0,5) with candidates (0,1) then
                                    ' (0,3), the result is the module at (0,3).
                                    If punkt.Y < pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y AndAlso Not pvm.IstStrangverschaltet Then
                                        punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                                           pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                                        letztesModul = pvm
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Next

        Return letztesModul

    End Function 'getModulUnterhalbDasNochNichImStrangIst

    ''' <summary>
    ''' Gibt das nächstgelegene Modul zurück, das einen größeren Wert in der Y-Koordinate als das
    ''' Ausgangsmodul Punkt hat und die gleiche X-Koordinate hat.
    ''' </summary>
    ''' <returns> das gefundene Modul oder Nothing </returns>
    Private Shared Function getModulOberhalbsNochNichImStrangIst _
            (ByVal p_AusgangsModulPunkt As PointF, p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul

        ' Same column and strictly higher Y; the smallest of those Y values is the module directly
        ' above. For example, from (0,0) with candidates (0,4) and (0,2), the result is the module
        ' at (0,2).
        Dim punkt As PointF = New PointF
        Dim letztesModul As PVModul = Nothing
        Dim bFirstRound As Boolean = True
        For Each pvm As PVModul In p_ModuleGleicherAusrichtung
            If p_AusgangsModulPunkt.X = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then

                If p_AusgangsModulPunkt.Y < pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                    If Not pvm.IstStrangverschaltet Then
                        ' Reaching this point already implies the module is unwired, so the first
                        ' candidate is taken without a second check.
                        If bFirstRound Then
                            punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                               pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                            letztesModul = pvm
                            bFirstRound = False
                        Else
                            If p_AusgangsModulPunkt.X = pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X Then
                                If p_AusgangsModulPunkt.Y < pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                                    ' The strict > keeps the earlier module when two candidates
                                    ' share a Y.
                                    If punkt.Y > pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y AndAlso Not pvm.IstStrangverschaltet Then
                                        punkt = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X, pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                                        letztesModul = pvm
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        Next

        Return letztesModul

    End Function

    ''' <summary>
    ''' Gibt das nächste Modul das nichts im Strang verschaltet ist. 
    ''' Wird ein Modul übergeben, wird das nächste Modul zurückgegeben, das im Abstand am nähesten liegt.
    ''' Wird nichts übergeben, wird  das oberste linke zurückgegeben,
    ''' </summary>
    Private Shared Function getNaechstesNichtBlindmodulDasInKeinemStrangIst _
       (ByVal p_Modul As Object, p_ModuleGleicherAusrichtung As List(Of PVModul)) As PVModul

        ' Without a reference module this starts at the first unstrung module. It switches to one
        ' that is strictly higher, or in the same row and strictly further left.
        If p_Modul Is Nothing Then
            Dim PositionOberstesLinkesModul As PointF = New PointF
            Dim UntersuchtesModul As PVModul = Nothing
            Dim bFirst As Boolean = True
            For Each pvm As PVModul In p_ModuleGleicherAusrichtung
                If bFirst AndAlso Not pvm.IstStrangverschaltet Then
                    PositionOberstesLinkesModul = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                         pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                    UntersuchtesModul = pvm
                    bFirst = False
                Else
                    If PositionOberstesLinkesModul.Y <= pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y Then
                        If (PositionOberstesLinkesModul.Y < pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y OrElse
                            PositionOberstesLinkesModul.X > pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X) AndAlso
                         Not pvm.IstStrangverschaltet Then
                            PositionOberstesLinkesModul = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                                                                     pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                            UntersuchtesModul = pvm
                        End If
                    End If
                End If
            Next
            Return UntersuchtesModul
        End If

        ' The reference point is the lower-left corner of the list module whose ID matches
        ' p_Modul. If none matches, it stays at (0,0) and distances are measured from the origin.
        Dim p_mitte_des_Moduls As PointF = New PointF
        For Each pvm As PVModul In p_ModuleGleicherAusrichtung
            ' DirectCast requires p_Modul to be an Item (or derived) instance; any other type
            ' throws InvalidCastException.
            If pvm.ID = DirectCast(p_Modul, Item).ID Then
                p_mitte_des_Moduls = New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                        pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)
                Exit For
            End If
        Next

        Dim pv_NaechstesModul As PVModul = Nothing
        Dim abstand_zwischen_zwei_Rechtecken As Single = 0
        Dim minimalerAbstand As Single = Single.MaxValue

        ' The reference module is excluded by ID, and wired modules are skipped, so Nothing is
        ' returned when no other unwired module exists.
        For Each pvm As PVModul In p_ModuleGleicherAusrichtung
            If pvm.ID <> DirectCast(p_Modul, Item).ID Then
                If Not pvm.IstStrangverschaltet Then
                    Dim p_mitte_des_nachsten_moduls As New PointF(pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.X,
                           pvm.getLinkeUntereEckeBezogenAufUntenLinks_m.Y)

                    abstand_zwischen_zwei_Rechtecken = berechenAbstandZwischenZweiPunkten _
                                                          (p_mitte_des_Moduls, p_mitte_des_nachsten_moduls)
                    ' The <= lets the later of two equally distant modules win. For example, from
                    ' (0,0) with (1,0) listed before (0,1), both at distance 1, the result is the
                    ' module at (0,1).
                    If abstand_zwischen_zwei_Rechtecken <= minimalerAbstand Then
                        minimalerAbstand = abstand_zwischen_zwei_Rechtecken
                        pv_NaechstesModul = pvm
                    End If
                End If
            End If

        Next

        Return pv_NaechstesModul

    End Function 'getNaechstesNichtBlindmodulDasInKeinemStrangIst

    ''' <summary>
    ''' Euclidean distance between two points. For example, (0,0) and (3,4) give 5.
    ''' </summary>
    Private Shared Function berechenAbstandZwischenZweiPunkten _
         (ByVal p_punkt1 As PointF, ByVal p_punkt2 As PointF) As Single

        Dim deltaX As Single = p_punkt1.X - p_punkt2.X
        Dim deltaY As Single = p_punkt1.Y - p_punkt2.Y

        ' Math.Sqrt returns a Double, which is narrowed to Single on return.
        Return Math.Sqrt(deltaX * deltaX + deltaY * deltaY)

    End Function 'berechenAbstandZwischenZweiPunkten

    ''' <summary>
    ''' Builds at least p_anzahlFarben colours that survive the contrast stretch and the
    ''' near-black/white filter. When p_anzahlFarben is 0 or negative the loop never runs and
    ''' Nothing is returned.
    ''' </summary>
    Public Shared Function berechneFarben(ByVal p_anzahlFarben As Integer) _
        As List(Of Color)

        Dim p_anzahl_der_gesuchten_Farben As Integer = p_anzahlFarben
        Dim zaehler As Integer = 0
        Dim farbTabelle As List(Of Color) = Nothing
        Dim versuche As Integer = 0

        ' Each pass asks erzeugeFarbTabelle for one more colour than the previous pass, because
        ' filtering can drop colours; the loop ends once the surviving count reaches the request.
        Do While (p_anzahlFarben > zaehler)
            versuche += 1

            farbTabelle = erzeugeFarbTabelle(p_anzahl_der_gesuchten_Farben)
            If Not farbTabelle Is Nothing Then
                erzeugeFarbenMitMoeglichHoehenKontrast(farbTabelle)
                ' A distance of 5 keeps only colours whose three channels all lie between 6 and
                ' 249.
                farbTabelle = entferneSchwarzUndWeiss(farbTabelle, 5)

                zaehler = farbTabelle.Count
                p_anzahl_der_gesuchten_Farben += 1
            Else
                farbTabelle.Add(System.Drawing.Color.Pink)
            End If

            ' After 10000 passes the last table is returned even if it holds fewer colours than
            ' requested.
            If versuche > 10000 Then
                Return farbTabelle
            End If
        Loop

        Return farbTabelle

    End Function

    ''' <summary>
    ''' Stretches each channel in place so that its smallest value in the table maps to 0 and its
    ''' range spreads towards 255. An empty table is left unchanged.
    ''' </summary>
    Private Shared Sub erzeugeFarbenMitMoeglichHoehenKontrast(ByVal r_farbTabelle As List(Of Color))
        Dim MinR As Decimal = 500
        Dim MinG As Decimal = 500
        Dim MinB As Decimal = 500

        Dim MaxR As Decimal = -500
        Dim MaxG As Decimal = -500
        Dim MaxB As Decimal = -500

        For Each farbe As Color In r_farbTabelle

            MinR = Math.Min(MinR, farbe.R)
            MinG = Math.Min(MinG, farbe.G)
            MinB = Math.Min(MinB, farbe.B)

            MaxR = Math.Max(MaxR, farbe.R)
            MaxG = Math.Max(MaxG, farbe.G)
            MaxB = Math.Max(MaxB, farbe.B)
        Next

        ' Dividing by range + 1 avoids a zero divisor when every colour shares a channel value. In
        ' that case the channel maps to 0 for all colours.
        Dim FaktorR = 255 / (MaxR - MinR + 1)
        Dim FaktorG = 255 / (MaxG - MinG + 1)
        Dim FaktorB = 255 / (MaxB - MinB + 1)

        For i As Integer = 0 To r_farbTabelle.Count - 1
            Dim farbe As Color = r_farbTabelle(i)
            ' Since (v - min) * 255 / (range + 1) stays below 255, the Mod 255 leaves the value
            ' unchanged, and Int truncates it. For example, with a channel range of 0 to 255, a
            ' value of 127 gives 126.5, which becomes 126, and 255 gives 254.
            r_farbTabelle(i) = Color.FromArgb(255,
                                   Int(((farbe.R - MinR) * FaktorR Mod 255)),
                                   Int((farbe.G - MinG) * FaktorG Mod 255),
                                   Int((farbe.B - MinB) * FaktorB Mod 255))
        Next
    End Sub

    ''' <summary>
    ''' Returns a new list and leaves the input untouched. A colour is dropped if any single channel
    ''' lies within the given distance of 0 or 255. For example, pure red (255,0,0) is removed, not
    ''' only black and white.
    ''' </summary>
    Private Shared Function entferneSchwarzUndWeiss _
       (ByVal r_farbTabelle As List(Of Color), Optional ByVal farbDistancVonSchwarzUndWeiss As Integer = 30) As List(Of Color)

        Dim kleinereFarbTabelle As List(Of Color) = New List(Of Color)
        For Each farbe As Color In r_farbTabelle
            If 255 - farbe.R > farbDistancVonSchwarzUndWeiss AndAlso
               255 - farbe.G > farbDistancVonSchwarzUndWeiss AndAlso
               255 - farbe.B > farbDistancVonSchwarzUndWeiss AndAlso
               farbe.R > farbDistancVonSchwarzUndWeiss AndAlso
               farbe.G > farbDistancVonSchwarzUndWeiss AndAlso
               farbe.B > farbDistancVonSchwarzUndWeiss Then

                kleinereFarbTabelle.Add(farbe)
            End If
        Next

        Return kleinereFarbTabelle

    End Function 'entferneSchwarzUndWeiss

    ''' <summary>
    ''' Lays out an evenly spaced RGB grid sized from the cube root of the request and returns the
    ''' first p_anzahlFarben + 1 grid points, with blue varying fastest.
    ''' </summary>
    Private Shared Function erzeugeFarbTabelle(ByVal p_anzahlFarben As Integer) _
        As List(Of Color)

        ' x_Wert is the cube root of the request; its floor and ceiling set how many steps each
        ' channel gets.
        Dim x_Wert As Decimal = (p_anzahlFarben ^ (1 / 3))
        Dim rot As Decimal = 0
        Dim gruen As Decimal = 0
        Dim blau As Decimal = 0

        Dim FarbTabelle As List(Of Color) = New List(Of Color)

        ' The grid sizes are chosen case by case. For example, with 10 requested colours x_Wert is
        ' about 2.154, so the ceiling is 3 and the floor is 2; 3 * 2^3 = 24 >= 10 gives red 3,
        ' green 2 and blue 2.
        If (Math.Ceiling(x_Wert) * Math.Floor(x_Wert) ^ 3) >= p_anzahlFarben Then
            rot = Math.Ceiling(x_Wert)
            gruen = Math.Floor(x_Wert)
            blau = Math.Floor(x_Wert)
        ElseIf (Math.Ceiling(x_Wert) ^ 3 * Math.Floor(x_Wert)) >= p_anzahlFarben Then
            rot = Math.Ceiling(x_Wert)
            gruen = Math.Ceiling(x_Wert)
            blau = Math.Floor(x_Wert)
        Else
            rot = Math.Ceiling(x_Wert)
            gruen = Math.Ceiling(x_Wert)
            blau = Math.Ceiling(x_Wert)
        End If

        ' Any multiple of 3 overrides the choice above with the floor for all channels. For
        ' example, 3 gives 1, 1, 1, a grid of 8 points.
        If p_anzahlFarben Mod 3 = 0 Then
            rot = Math.Floor(x_Wert)
            gruen = Math.Floor(x_Wert)
            blau = Math.Floor(x_Wert)
        End If

        Dim anzahlSchleifendurchläufe As Integer = 0

        ' Loops run from 0 to the grid size inclusive, so the grid holds (rot+1)(gruen+1)(blau+1)
        ' points. With a grid size of 0, as for a request of 0, the later 255 / rot is a Decimal
        ' division by zero and throws.
        For rotWert As Integer = 0 To CInt(rot)
            For gruenWert As Integer = 0 To CInt(gruen)
                For blauWert As Integer = 0 To CInt(blau)

                    ' The channel step is Floor(255 / size). For example, size 3 gives 0, 85, 170,
                    ' 255, and size 2 gives 0, 127, 254.
                    FarbTabelle.Add(Color.FromArgb(255,
                                                   rotWert * Math.Floor(255 / rot),
                                                   gruenWert * Math.Floor(255 / gruen),
                                                   blauWert * Math.Floor(255 / blau)))

                    ' The counter is checked before it is incremented, so the table returns once
                    ' it holds p_anzahlFarben + 1 colours. For example, 10 requested yields 11
                    ' colours.
                    If anzahlSchleifendurchläufe >= p_anzahlFarben Then
                        Return FarbTabelle
                    End If

                    anzahlSchleifendurchläufe += 1
                Next
            Next
        Next

        Return FarbTabelle

    End Function 'erzeugeFarbTabelle
#End Region 'Methods

End Class 'Dachzeichnung 
End Namespace
