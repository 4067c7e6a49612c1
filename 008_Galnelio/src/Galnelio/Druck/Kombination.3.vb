' Draws a field's module strings as chains of labelled module boxes. Everything is drawn from the
' class's shared cursor, m_CursorX/m_CursorY, onto m_g. Two string routines differ only in where
' each string's module count comes from: one common maximum, or one array entry per string. Each
' calls druckModul for every visible module, and druckModul calls druckPfeil for the arrow in
' front of the box. AnzModuleNochZuZeichnen must be set before the first string, because every
' string call counts it down and nothing more is drawn once it reaches zero.
Namespace Galnelio.Druck
Partial Public Class Kombination
    ''' <summary>
    ''' Modules still to draw across all strings. It is decremented once per loop pass, including
    ''' passes that draw a gap or nothing. At zero or below, a string routine returns at once with
    ''' the default point (0,0).
    ''' </summary>
    Dim AnzModuleNochZuZeichnen As Int32


    ''' <summary>
    ''' Draws one string whose length is p_MaxAnzahlModuleProString. It returns the earth-stub point
    ''' of the last module drawn, or (0,0) if the string is not trafolos.
    ''' </summary>
    Private Function druckModulstring(ByVal NrMV2 As Integer, ByVal strNo As Int32, ByVal startPos As PointF, ByVal letztesObjektPos As PointF, ByVal letztesObjektHoehe As Single, _
                                       ByVal p_AnzahlModulverteiler1Stufe As Int32, ByVal p_AnzahlModulverteiler2Stufe As Int32, ByVal p_MaxAnzahlModuleProString As Int32, _
                                       ByVal p_GesamtAnzahlModule As Int32, ByVal trafolos As Boolean, ByVal p_arrAnzModuleProString() As Int32) As System.Drawing.PointF
        'Diese Funktion zeichnet die Modulstrings des Feldes.
        Dim relevanteStrangPos As PointF
        Dim x_mv2 As Single
        Dim y_mv2 As Single
        Dim anzModule As Int32
        Dim xWeg As Single
        Dim breite As Single
        Dim e_mv As Single

        ' Each string starts at startPos, whatever the cursor was left at by the previous string.
        m_CursorX = startPos.X
        m_CursorY = startPos.Y

        If AnzModuleNochZuZeichnen <= 0 Then
            Return relevanteStrangPos
        End If

        ' With no distributor of either stage, the string gets its own start marking and segments.
        ' The closing block below adds the matching end marking.
        If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("$$7 Rasterblech", x_mv2, y_mv2, m_fontSuperKlein)
            DrawLine(180, 3, True)
            bewegeCursor(90, 2)
            bewegeCursor(270, 2)
            DrawLine(m_CursorX - 15, m_CursorY, 0, 8, True)
            bewegeCursor(30, 7)
            DrawLine(180, 8, True)
        ElseIf p_AnzahlModulverteiler1Stufe = 0 Or p_AnzahlModulverteiler2Stufe = 0 Then
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("$$7 Rasterblech", x_mv2, y_mv2, m_fontSuperKlein)
            DrawLine(180, 13, True)
            y_mv2 = m_CursorY + 2
            druckText("Erdung", x_mv2, y_mv2, m_fontSuperKlein)
        End If

        ' Strings of fewer than 5 modules get an extra 13-unit lead segment.
        If p_MaxAnzahlModuleProString < 5 Then
            DrawLine(180, 13, True)
        End If

        'Schleife, die die Module durchläuft und zeichnet
        For anzModule = 1 To p_MaxAnzahlModuleProString
            If AnzModuleNochZuZeichnen = 0 Then Exit For

            ' With more than 4 modules, position 3 becomes a white gap symbol (2 wide, 6 high, two
            ' vertical edges) in place of a box. For example, with 7 modules the passes draw 1, 2,
            ' gap, nothing, nothing, 6, 7. With 4 modules all four boxes are drawn.
            If anzModule = 3 And p_MaxAnzahlModuleProString > 4 Then
                DrawLine(180, 3, True)
                e_mv = 6
                breite = 2
                y_mv2 = m_CursorY - e_mv / 2
                m_g.FillRectangle(m_whiteBrush, m_CursorX, y_mv2, breite, e_mv)
                DrawLine(m_CursorX, y_mv2, 270, e_mv, False)
                DrawLine(m_CursorX + breite, y_mv2, 270, e_mv, False)
                DrawLine(180, 2, True)
            ElseIf Not (anzModule > 3 And anzModule + 1 < p_MaxAnzahlModuleProString) Then
                relevanteStrangPos = druckModul(strNo, anzModule, trafolos)
            End If

            ' Position 1 is always a drawn box when reached. So relevanteStrangPos already holds
            ' its stub top, and a dotted earth line runs along 0° from 1.5 * m_einheitX (rounded)
            ' to that point.
            If anzModule = 1 And trafolos Then
                x_mv2 = aufPixelRunden(1.5 * m_einheitX)
                DrawLine(x_mv2, relevanteStrangPos.Y, 0, relevanteStrangPos.X - x_mv2, False, m_blackPenDottedErdung)
            End If

            ' Counts the module even if only a gap or nothing was drawn for it, so the global
            ' total stays in module units.
            AnzModuleNochZuZeichnen = AnzModuleNochZuZeichnen - 1
        Next  'next modul

        ' Closes the string with a 5-unit segment at 270° and a 0° run back toward
        ' letztesObjektPos.X. The run length is target X minus cursor X.
        If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
            DrawLine(270, 5, True)
            ' Stops 10 units short, to leave room for the end marking. With target 100 and cursor
            ' 40, this run is 50, against 60 in the Else branch.
            xWeg = letztesObjektPos.X - m_CursorX - 10
            DrawLine(0, xWeg, True)
            bewegeCursor(30, 7)
            m_CursorX += 7
            bewegeCursor(90, 2)
            bewegeCursor(270, 2)
            DrawLine(0, 3, True)
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("Erdung", x_mv2, y_mv2, m_fontSuperKlein)
        Else
            DrawLine(270, 5, True)
            xWeg = letztesObjektPos.X - m_CursorX
            DrawLine(0, xWeg, True)
        End If

        Return relevanteStrangPos
    End Function
    ''' <summary>
    ''' The cursor is saved on entry and restored on exit, so drawing the arrow leaves
    ''' m_CursorX/m_CursorY unchanged for the caller.
    ''' </summary>
    Private Sub druckPfeil(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal steigung As Integer, ByVal spitzenbreite As Single, ByVal spitzenlaenge As Single)
        'zeichnet einen schön dicken schwarzen Pfeil.
        'x, y: startkoordinaten
        'width: Länge der Linie
        'spitzenbreite: kleine Breite der Spitze vom Mittelpunkt des Vectors aus gemessen
        'SPitzenlänge: länge der Spitze

        Dim xPosLinie As Single
        Dim YPosLinie As Single

        Dim spitze As PointF
        Dim eckeLinks As PointF
        Dim eckeRechts As PointF
        Dim xPosBasis As Single
        Dim yPosBasis As Single

        xPosLinie = m_CursorX
        YPosLinie = m_CursorY

        ' Draws the shaft from (x, y). The cursor ends at its end, which becomes the tip.
        DrawLine(x, y, steigung, width, True)
        spitze = New PointF(m_CursorX, m_CursorY)

        ' Steps back spitzenlaenge along the reverse direction to reach the head's base centre.
        DrawLine(m_CursorX, m_CursorY, steigung + 180, spitzenlaenge, True)

        xPosBasis = m_CursorX
        yPosBasis = m_CursorY

        ' Goes spitzenbreite/2 to each side of the base, so the full base is spitzenbreite wide.
        ' The base point is saved in between so both sides start from it.
        DrawLine(m_CursorX, m_CursorY, steigung - 90, spitzenbreite / 2, True) 'linke seite des Pfeils zeichnen
        eckeLinks = New PointF(m_CursorX, m_CursorY)

        m_CursorX = xPosBasis
        m_CursorY = yPosBasis

        DrawLine(m_CursorX, m_CursorY, steigung + 90, spitzenbreite / 2, True) 'rechte seite des Pfeils zeichnen
        eckeRechts = New PointF(m_CursorX, m_CursorY)

        'Dreieck in Koordinaten
        Dim eckpunkteSpitze() As PointF = {spitze, eckeLinks, eckeRechts}

        'Dreieck füllen
        m_g.FillPolygon(m_blackBrush, eckpunkteSpitze)

        m_CursorX = xPosLinie
        m_CursorY = YPosLinie

    End Sub

    ''' <summary>
    ''' Draws one module: a lead segment, its label, an arrow, a 12 x 5 box titled "string /
    ''' module", an optional earth stub and an earth label. Returns the upper end of the stub when
    ''' trafolos, otherwise (0,0).
    ''' </summary>
    Private Function druckModul(ByVal strNo As Int32, ByVal modNo As Integer, ByVal trafolos As Boolean) As System.Drawing.PointF

        Dim x_mv2 As Single
        Dim y_mv2 As Single
        Dim e_mv As Single
        Dim modulBreite As Single
        Dim BoxID As String
        Dim relevantePos As PointF

        e_mv = 5
        modulBreite = 12

        DrawLine(180, 3, True)

        x_mv2 = aufPixelRunden(m_CursorX + 0.5)
        y_mv2 = m_CursorY - 3
        druckText("$$7 Rasterblech", x_mv2, y_mv2, m_fontSuperKlein)

        ' Shaft and head are both 3 long here, so the filled head covers the whole arrow. Its base
        ' is e_mv (5) wide, the same as the box height.
        druckPfeil(m_CursorX, m_CursorY, 3, 180, e_mv, 3)

        x_mv2 = m_CursorX
        ' Centres the box vertically on the cursor line, giving a top edge of Y - 2.5.
        y_mv2 = m_CursorY - e_mv / 2

        BoxID = "" & strNo.ToString & " / " & modNo.ToString("")

        'zeichnen des Moduls
        DrawRectangle(x_mv2, y_mv2, modulBreite, e_mv, True, BoxID, True)

        If trafolos Then
            ' Shifts back by half the box width (6) and draws a dotted stub 2 units along 90°. The
            ' returned point is its upper end (Y - 2), which druckModulstring uses as the target
            ' of the earth line.
            x_mv2 -= modulBreite / 2
            DrawLine(x_mv2, m_CursorY, 90, 2, False, m_blackPenDottedErdung)
            relevantePos = New PointF(x_mv2, m_CursorY - 2)
        Else
            relevantePos = New PointF(0, 0)
        End If

        ' Moves the cursor to the box's lower edge before the earth label and the trailing
        ' segment.
        m_CursorY += e_mv / 2

        x_mv2 = m_CursorX - 2
        y_mv2 = aufPixelRunden(m_CursorY - 3.25)
        druckText("Erdung", x_mv2, y_mv2, m_fontSuperKlein)

        DrawLine(180, 3, True)

        Return relevantePos
    End Function

    ''' <summary>
    ''' Same drawing as druckModulstring, but the length of this string is
    ''' p_arrAnzModuleProString(strNo - 1). strNo is therefore 1-based and must be within the array.
    ''' </summary>
    Private Function druckModulMultistring(ByVal NrMV2 As Integer, ByVal strNo As Int32, ByVal startPos As PointF, ByVal letztesObjektPos As PointF, ByVal letztesObjektHoehe As Single, _
                                      ByVal p_AnzahlModulverteiler1Stufe As Int32, ByVal p_AnzahlModulverteiler2Stufe As Int32, ByVal p_MaxAnzahlModuleProString As Int32, _
                                      ByVal p_GesamtAnzahlModule As Int32, ByVal trafolos As Boolean, ByVal p_arrAnzModuleProString() As Int32) As System.Drawing.PointF
        'Diese Funktion zeichnet die Modulstrings des Feldes.
        Dim relevanteStrangPos As PointF
        Dim x_mv2 As Single
        Dim y_mv2 As Single
        Dim anzModule As Int32
        Dim xWeg As Single
        Dim breite As Single
        Dim e_mv As Single

        m_CursorX = startPos.X
        m_CursorY = startPos.Y

        If AnzModuleNochZuZeichnen <= 0 Then
            Return relevanteStrangPos
        End If

        If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("$$7 Rasterblech", x_mv2, y_mv2, m_fontSuperKlein)
            DrawLine(180, 3, True)
            bewegeCursor(90, 2)
            bewegeCursor(270, 2)
            DrawLine(m_CursorX - 15, m_CursorY, 0, 8, True)
            bewegeCursor(30, 7)
            DrawLine(180, 8, True)
        ElseIf p_AnzahlModulverteiler1Stufe = 0 Or p_AnzahlModulverteiler2Stufe = 0 Then
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("$$7 Rasterblech", x_mv2, y_mv2, m_fontSuperKlein)
            DrawLine(180, 13, True)
            y_mv2 = m_CursorY + 2
            druckText("Erdung", x_mv2, y_mv2, m_fontSuperKlein)
        End If

        ' Same threshold as the common-length version: under 5 modules gets the 13-unit lead.
        If p_arrAnzModuleProString(strNo - 1) < 5 Then
            DrawLine(180, 13, True)
        End If

        'Schleife, die die Module durchläuft und zeichnet
        For anzModule = 1 To p_arrAnzModuleProString(strNo - 1)
            If AnzModuleNochZuZeichnen = 0 Then Exit For

            ' Gap and hidden-module rules are the same as in druckModulstring, applied to this
            ' string's own count.
            If anzModule = 3 And p_arrAnzModuleProString(strNo - 1) > 4 Then
                DrawLine(180, 3, True)
                e_mv = 6
                breite = 2
                y_mv2 = m_CursorY - e_mv / 2
                m_g.FillRectangle(m_whiteBrush, m_CursorX, y_mv2, breite, e_mv)
                DrawLine(m_CursorX, y_mv2, 270, e_mv, False)
                DrawLine(m_CursorX + breite, y_mv2, 270, e_mv, False)
                DrawLine(180, 2, True)
            ElseIf Not (anzModule > 3 And anzModule + 1 < p_arrAnzModuleProString(strNo - 1)) Then
                relevanteStrangPos = druckModul(strNo, anzModule, trafolos)
            End If

            If anzModule = 1 And trafolos Then
                x_mv2 = aufPixelRunden(1.5 * m_einheitX)
                DrawLine(x_mv2, relevanteStrangPos.Y, 0, relevanteStrangPos.X - x_mv2, False, m_blackPenDottedErdung)
            End If

            ' The shared counter can run out in mid-string, so the loop exit above may cut this
            ' string short.
            AnzModuleNochZuZeichnen = AnzModuleNochZuZeichnen - 1
        Next  'next modul

        ' Closing segments match druckModulstring: with no distributors the run stops 10 short of
        ' letztesObjektPos.X and adds the end marking, otherwise it runs exactly to that X.
        If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
            DrawLine(270, 5, True)
            xWeg = letztesObjektPos.X - m_CursorX - 10
            DrawLine(0, xWeg, True)
            bewegeCursor(30, 7)
            m_CursorX += 7
            bewegeCursor(90, 2)
            bewegeCursor(270, 2)
            DrawLine(0, 3, True)
            x_mv2 = m_CursorX - 3
            y_mv2 = m_CursorY - 3
            druckText("Erdung", x_mv2, y_mv2, m_fontSuperKlein)
        Else
            DrawLine(270, 5, True)
            xWeg = letztesObjektPos.X - m_CursorX
            DrawLine(0, xWeg, True)
        End If

        Return relevanteStrangPos

    End Function
End Class
End Namespace
