' Drawing helpers of PrintRangeDCPlan for the DC wiring plan; every shape and label goes through
' PrintEngine using the class's pens and fonts. ZeichneWechselrichter lays out an inverter area
' from left to right: a terminal column, an optional fuse and DC-disconnector section, and the
' switch block. It then hands the terminal column to
' ZeichneBeschalteneUndUnbeschalteneKlemmenOderStecker. Both sort the caller's point list in place
' and derive the row pitch from its first two entries, so they need at least two points. The two
' FuereLeitungenZusammen functions route lines from start points to evenly spaced slots and return
' the slot endpoints on the target's left edge. The class flags m_ZeichneWRSicherung and
' m_ZeicheneDebugausgabe switch fuses and dotted layout outlines on.
#Region "Imports"

Imports System.Drawing
Imports Galnelio.Auslegung
Imports Galnelio.Statik
Imports Galnelio.CAD

#End Region

Namespace Galnelio.PVscout

    Partial Public Class PrintRangeDCPlan
        Inherits PVscout.PrintRange


#Region "Attributes"

#End Region

        ''' <summary>
        ''' Zeichnet einen Wechselrichter innerhalb des Rechtsckes. rechts wird Platz für den Schaltbaustein frei gelassen. 
        ''' Anschlusspunkte werden mit uebergeben
        ''' </summary>
        Private Sub ZeichneWechselrichter(ByVal p_Anschlusspunkte As List(Of System.Drawing.PointF), ByVal p_ZeichenInDasRechteck As System.Drawing.RectangleF, ByVal p_AnzahlAnschlussklemmenOderPunket As Integer, ByVal p_Stecker As Boolean, ByVal p_MitDCFreischalter As Boolean)
            ' Despite the p_ prefix these are locals: p_Breite_de ends up as a Y coordinate and
            ' p_Laenge_de as a vertical length, both used only for the actuator symbol below the
            ' dashed linkage.
            Dim p_Laenge_de As Single
            Dim p_Breite_de As Single
            Dim p_RechteckDesStringformat As StringFormat
            Dim l_Laenge_de As Single
            Dim l_Breite_de As Single
            Dim l_schaltbausteinBreite As Single

            'die Breite für den Wechselrichter aus und berechnen den DC Schaltbaustein
            l_schaltbausteinBreite = p_ZeichenInDasRechteck.Width * 4 / 5
            ' The switch block takes the right part of the area: 4/5 of the width without fuses,
            ' 4/6 with fuses, so the fuses get room to its left. The assignment just above is
            ' overwritten either way. Example: width 100 gives 80, or about 66.7 with fuses.
            If m_ZeichneWRSicherung Then
                l_schaltbausteinBreite = p_ZeichenInDasRechteck.Width * 4 / 6
            Else
                l_schaltbausteinBreite = p_ZeichenInDasRechteck.Width * 4 / 5
            End If
            ' Sorts the caller's list in place with ComparePunkteNachYPosition. Points 0 and 1 are
            ' read below as the first two terminal rows, so the list needs at least two entries.
            p_Anschlusspunkte.Sort(AddressOf ComparePunkteNachYPosition)
            ' With a DC disconnector the block shrinks further, to 3/5 of the width (3/6 with
            ' fuses), freeing space for the switch contacts. Example: width 100 with fuses gives a
            ' block 50 wide starting at X+50.
            If p_MitDCFreischalter = True Then
                If m_ZeichneWRSicherung Then
                    l_schaltbausteinBreite = p_ZeichenInDasRechteck.Width * 3 / 6
                Else
                    l_schaltbausteinBreite = p_ZeichenInDasRechteck.Width * 3 / 5
                End If
            End If
            'Wechselrichter
            Dim l_schaltbausteinPosition_RE As RectangleF = New RectangleF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - l_schaltbausteinBreite, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width - (p_ZeichenInDasRechteck.Width - l_schaltbausteinBreite), p_ZeichenInDasRechteck.Height)


            ' Connected terminals occupy the leftmost fifth of the area, and the
            ' unconnected-terminal column sits directly to its right with the same width.
            Dim l_Pos_BeschalteneKlemmen As RectangleF = New RectangleF(p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width - p_ZeichenInDasRechteck.Width * 4 / 5, p_ZeichenInDasRechteck.Height)
            Dim l_PosUnBeschalteneKlemmen As RectangleF = New RectangleF(p_ZeichenInDasRechteck.X + l_Pos_BeschalteneKlemmen.Width, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width - p_ZeichenInDasRechteck.Width * 4 / 5, p_ZeichenInDasRechteck.Height)

            If p_MitDCFreischalter Then
                ' With a disconnector the terminal column is narrowed by 2/5 of its own width, to
                ' 3/25 of the total. The right-hand side still reads the old width because it is
                ' evaluated before the assignment. Example: width 100 gives 20 - 8 = 12.
                l_Pos_BeschalteneKlemmen = New RectangleF(p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width - p_ZeichenInDasRechteck.Width * 4 / 5 - l_Pos_BeschalteneKlemmen.Width * 2 / 5, p_ZeichenInDasRechteck.Height)

                'Anfangspunkte für den Anschluss
                Dim l_AnfangsPunkteNehmen As Single
                Dim l_EndPunkteGeben As Single
                Dim l_AnfangsPunkteNehmenUp As Single
                Dim l_EndPunkteGebenUp As Single
                Dim l_EndPunkteGebenUp_aufdasRechteck As Single
                Dim l_delta As Single
                Dim l_AnfangsPunktNehmen_de As Single
                Dim l_AnfangsPunktNehmen_de2 As Single
                Dim l_EndpunktRaute As Single
                Dim l_AnfangsPunktNehmen_de2_Oben As Single
                Dim l_AnfangsPunktNehmen_de2_MitDelta As Single
                Dim p_PfeilBreite As Single

                ' The two branches differ only in where the switch contacts start horizontally.
                ' With fuses, the fuse spans from the terminal column edge halfway toward the
                ' block, and the contact starts one column width further right. Without fuses, the
                ' contact starts at the terminal column edge and l_AnfangsPunkteNehmen stays
                ' unused.
                If m_ZeichneWRSicherung Then
                    '-----------------------------------------------------------------------
                    l_AnfangsPunkteNehmen = l_Pos_BeschalteneKlemmen.X + l_Pos_BeschalteneKlemmen.Width
                    ' The fuse line runs from the terminal edge to halfway toward the block.
                    ' Example: width 100 with fuses and disconnector: terminal edge X+12, block at
                    ' X+50, so the fuse spans 12 to 31.
                    l_EndPunkteGeben = (l_schaltbausteinPosition_RE.X - l_AnfangsPunkteNehmen) / 2 + l_AnfangsPunkteNehmen
                    ' The contact start skips past the unconnected-terminal column: 12 + 20 = 32
                    ' in the example. The contact ends halfway to the block at 41, and a straight
                    ' line then continues to the block edge at 50.
                    l_AnfangsPunkteNehmenUp = l_Pos_BeschalteneKlemmen.X + l_Pos_BeschalteneKlemmen.Width + l_PosUnBeschalteneKlemmen.Width
                    l_EndPunkteGebenUp = (l_schaltbausteinPosition_RE.X - l_AnfangsPunkteNehmenUp) / 2 + l_AnfangsPunkteNehmenUp
                    l_EndPunkteGebenUp_aufdasRechteck = l_schaltbausteinPosition_RE.X

                    'das Delta
                    l_delta = p_Anschlusspunkte(1).Y - p_Anschlusspunkte(0).Y

                    'AnfangsPunkt Nehmen
                    l_AnfangsPunktNehmen_de = p_Anschlusspunkte(0).Y + l_delta * 1 / 3
                    ' Each blade starts a third of a pitch below its terminal row
                    ' (l_AnfangsPunktNehmen_de) and ends on the row itself
                    ' (l_AnfangsPunktNehmen_de2), which gives the slanted switch blade. The pitch
                    ' l_delta comes from the first two sorted points.
                    l_AnfangsPunktNehmen_de2 = p_Anschlusspunkte(0).Y

                    ' The actuator line sits halfway along the blade span; in the example, between
                    ' 32 and 41 at 36.5.
                    l_EndpunktRaute = (l_EndPunkteGebenUp - l_AnfangsPunkteNehmenUp) / 2 + l_AnfangsPunkteNehmenUp

                    'y-Punkte die Verteilung l_delta
                    l_AnfangsPunktNehmen_de2_Oben = l_AnfangsPunktNehmen_de2 + l_delta * 1 / 6
                    ' The dashed linkage runs from a sixth of a pitch below the first row to a
                    ' sixth below the last row. Example: first row 10, pitch 20, four terminals
                    ' give 13.33 to 73.33.
                    l_AnfangsPunktNehmen_de2_MitDelta = l_AnfangsPunktNehmen_de2 + (p_AnzahlAnschlussklemmenOderPunket - 1) * l_delta + l_delta * 1 / 6

                    'Pfeil wegen der Schriftbreite 
                    p_PfeilBreite = (l_EndPunkteGebenUp - l_AnfangsPunkteNehmenUp) / 2
                Else
                    ' Without fuses the blade starts directly at the terminal column edge.
                    ' Example: width 100 and a block 60 wide: the blade runs from X+12 to the
                    ' midpoint X+26, then straight on to the block at X+40, with the actuator at
                    ' X+19.
                    l_AnfangsPunkteNehmenUp = l_Pos_BeschalteneKlemmen.X + l_Pos_BeschalteneKlemmen.Width
                    l_EndPunkteGebenUp = (l_schaltbausteinPosition_RE.X - l_AnfangsPunkteNehmenUp) / 2 + l_AnfangsPunkteNehmenUp
                    l_EndPunkteGebenUp_aufdasRechteck = l_schaltbausteinPosition_RE.X

                    'das Delta
                    l_delta = p_Anschlusspunkte(1).Y - p_Anschlusspunkte(0).Y

                    l_AnfangsPunktNehmen_de = p_Anschlusspunkte(0).Y + l_delta * 1 / 3
                    l_AnfangsPunktNehmen_de2 = p_Anschlusspunkte(0).Y

                    l_EndpunktRaute = (l_EndPunkteGebenUp - l_AnfangsPunkteNehmenUp) / 2 + l_AnfangsPunkteNehmenUp

                    'y-Punkte die Verteilung l_delta
                    l_AnfangsPunktNehmen_de2_Oben = l_AnfangsPunktNehmen_de2 + l_delta * 1 / 6
                    l_AnfangsPunktNehmen_de2_MitDelta = l_AnfangsPunktNehmen_de2 + (p_AnzahlAnschlussklemmenOderPunket - 1) * l_delta + l_delta * 1 / 6

                    'Pfeil wegen der Schriftbreite 
                    p_PfeilBreite = (l_EndPunkteGebenUp - l_AnfangsPunkteNehmenUp) / 2
                End If

                ' Caps the actuator width at a quarter of the free height between the end of the
                ' linkage and the bottom of the block, so the symbol below it fits.
                If p_PfeilBreite > (l_schaltbausteinPosition_RE.Y + l_schaltbausteinPosition_RE.Height - l_AnfangsPunktNehmen_de2_MitDelta) / 4 Then
                    p_PfeilBreite = (l_schaltbausteinPosition_RE.Y + l_schaltbausteinPosition_RE.Height - l_AnfangsPunktNehmen_de2_MitDelta) / 4
                End If

                ' The two vertical stems together get 4/5 of that free height minus the actuator
                ' width. The shape stacks half a length, the full width and the other half, so it
                ' always ends at 4/5 of the free height. Example: linkage end 73.33, bottom 100,
                ' free height 26.67, width 4.5: length 16.83, bar at 94.67.
                p_Laenge_de = (l_schaltbausteinPosition_RE.Y + l_schaltbausteinPosition_RE.Height - l_AnfangsPunktNehmen_de2_MitDelta) * 4 / 5 - p_PfeilBreite
                ' p_Breite_de is a Y coordinate: the top of the actuator, at the end of the dashed
                ' linkage.
                p_Breite_de = l_AnfangsPunktNehmen_de2_MitDelta

                'Pfeil
                l_Laenge_de = p_Breite_de + p_Laenge_de / 2
                ' The names mix up axes. l_Laenge_de is the Y where the first stem ends, and
                ' l_Breite_de is the X of the side tip, one actuator width right of the centre
                ' line. l_Breite_de_de is the Y of that tip, and l_Breite_de_Top is the Y where
                ' the outline returns to the centre line.
                l_Breite_de = l_EndpunktRaute + p_PfeilBreite
                Dim l_Breite_de_de As Single
                l_Breite_de_de = l_Laenge_de + p_PfeilBreite / 2

                Dim l_Breite_de_Top As Single
                l_Breite_de_Top = l_Laenge_de + p_PfeilBreite


                Dim l_Laenge_deUnten As Single
                ' The second stem ends another half length down, where the horizontal bar is
                ' drawn. The bar spans from l_Breite_deVorne to l_Breite_deHinten, half the
                ' actuator width to each side.
                l_Laenge_deUnten = l_Breite_de_Top + p_Laenge_de / 2
                Dim l_Breite_deVorne As Single
                l_Breite_deVorne = l_EndpunktRaute - p_PfeilBreite / 2
                Dim l_Breite_deHinten As Single
                l_Breite_deHinten = l_EndpunktRaute + p_PfeilBreite / 2

                Dim l_indexPunkte As Integer = 0
                ' Runs once per slot from the caller's count, not per list entry, so slots beyond
                ' the supplied points still get contacts. Both Y values move down by one pitch per
                ' pass.
                Do Until l_indexPunkte > p_AnzahlAnschlussklemmenOderPunket - 1
                    'zu B1
                    If m_ZeichneWRSicherung Then
                        'Sicherungen
                        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_AnfangsPunkteNehmen, l_AnfangsPunktNehmen_de2, l_EndPunkteGeben, l_AnfangsPunktNehmen_de2)
                        ' The fuse body starts a sixth into the unconnected column and is 4/6 of
                        ' it wide. Its height is 0.6 of the third-pitch offset, i.e. a fifth of
                        ' the pitch, centred on the row. Example: pitch 20 gives a box from row-2
                        ' to row+2.
                        PrintEngine.doPrintRectangle(m_Druck_DCAnschlussplan_Pen, l_AnfangsPunkteNehmen + l_PosUnBeschalteneKlemmen.Width / 6 * 1, l_AnfangsPunktNehmen_de2 - (l_AnfangsPunktNehmen_de - l_AnfangsPunktNehmen_de2) * 0.3F, l_PosUnBeschalteneKlemmen.Width / 6 * 4, (l_AnfangsPunktNehmen_de - l_AnfangsPunktNehmen_de2) * 0.6F)
                        ' The rating label is measured first so it can be placed in a box of
                        ' exactly its height directly above the fuse body, right- and
                        ' bottom-aligned.
                        Dim l_heightbezeichnung As Single = PrintEngine.MeasureString(m_Sicherungsgroesse_A.ToString & Sprache.Sprache.getText("A"), CType(m_fontArial2Regular, Font)).Height
                        PrintEngine.doPrintText(m_Sicherungsgroesse_A.ToString & Sprache.Sprache.getText("A"), CType(m_fontArial2Regular, Font), New RectangleF(l_AnfangsPunkteNehmen + l_PosUnBeschalteneKlemmen.Width / 6 * 1, l_AnfangsPunktNehmen_de2 - (l_AnfangsPunktNehmen_de - l_AnfangsPunktNehmen_de2) * 0.3F - l_heightbezeichnung, l_PosUnBeschalteneKlemmen.Width / 6 * 4, l_heightbezeichnung), PrintEngine.Alignment.RightBottom)
                    End If

                    ' The switch blade slants from a third of a pitch below the row at the contact
                    ' start up to the row at the contact end. The next call continues horizontally
                    ' from there to the block edge.
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_AnfangsPunkteNehmenUp, l_AnfangsPunktNehmen_de, l_EndPunkteGebenUp, l_AnfangsPunktNehmen_de2)
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_EndPunkteGebenUp, l_AnfangsPunktNehmen_de2, l_EndPunkteGebenUp_aufdasRechteck, l_AnfangsPunktNehmen_de2)

                    ' Blade start and row advance by the same pitch, which keeps the third-pitch
                    ' slant identical for every terminal.
                    l_AnfangsPunktNehmen_de = l_AnfangsPunktNehmen_de + l_delta
                    l_AnfangsPunktNehmen_de2 = l_AnfangsPunktNehmen_de2 + l_delta

                    'näschste B2 usw
                    l_indexPunkte += 1
                Loop
                'Rauten
                'von unten nach oben
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_PenThinDash, l_EndpunktRaute, l_AnfangsPunktNehmen_de2_Oben, l_EndpunktRaute, l_AnfangsPunktNehmen_de2_MitDelta)
                ' The actuator outline: a vertical stem, a diagonal out to the side tip and back
                ' to the centre line, a second stem, then the horizontal bar.
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_EndpunktRaute, p_Breite_de, l_EndpunktRaute, l_Laenge_de)
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_EndpunktRaute, l_Laenge_de, l_Breite_de, l_Breite_de_de)

                'ist die Raute oder das Kreuz
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_Breite_de, l_Breite_de_de, l_EndpunktRaute, l_Breite_de_Top)


                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_EndpunktRaute, l_Breite_de_Top, l_EndpunktRaute, l_Laenge_deUnten)
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_Breite_deVorne, l_Laenge_deUnten, l_Breite_deHinten, l_Laenge_deUnten)

                'Die Pf Darstellung des DC Schaltbausteines rechts
                'zu "A--"
                Dim p_hilfssamg1 As Single
                ' The dotted outline of the DC switching unit starts 4/5 across the narrowed
                ' terminal column and runs to the block edge at top and bottom. Its right side is
                ' left open; the block rectangle drawn at the end closes it. Example: a column 12
                ' wide gives X+9.6.
                p_hilfssamg1 = l_Pos_BeschalteneKlemmen.X + l_Pos_BeschalteneKlemmen.Width * 4 / 5
                'zu A-
                Dim l_hilfs As Single
                l_hilfs = l_EndPunkteGebenUp_aufdasRechteck
                'oben
                Dim l_hilfsOben As Single
                l_hilfsOben = p_ZeichenInDasRechteck.Y
                'unten
                Dim l_hilfsUnten As Single
                l_hilfsUnten = p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height

                ' Top, left and bottom sides span the full height of the given area.
                PrintEngine.doPrintLine(m_penBlackDotted, p_hilfssamg1, l_hilfsOben, l_hilfs, l_hilfsOben)
                PrintEngine.doPrintLine(m_penBlackDotted, p_hilfssamg1, l_hilfsOben, p_hilfssamg1, l_hilfsUnten)
                PrintEngine.doPrintLine(m_penBlackDotted, p_hilfssamg1, l_hilfsUnten, l_hilfs, l_hilfsUnten)
            End If
            'Prints the borders
            Dim l_AnfangPunkteRechteck_x As Single
            ' Corner coordinates for the inverter diagonal, from the block's bottom-left to its
            ' top-right.
            l_AnfangPunkteRechteck_x = l_schaltbausteinPosition_RE.X
            Dim l_AnfangPunkteRechteck_y As Single
            l_AnfangPunkteRechteck_y = l_schaltbausteinPosition_RE.Y + l_schaltbausteinPosition_RE.Height
            Dim l_EndPunkteRechteck_x As Single
            l_EndPunkteRechteck_x = l_schaltbausteinPosition_RE.X + l_schaltbausteinPosition_RE.Width
            Dim l_EndPunkteRechteck_y As Single
            l_EndPunkteRechteck_y = l_schaltbausteinPosition_RE.Y

            ' Terminals are drawn into the terminal column, which was narrowed above when a
            ' disconnector is shown.
            ZeichneBeschalteneUndUnbeschalteneKlemmenOderStecker(p_Anschlusspunkte, l_Pos_BeschalteneKlemmen, p_AnzahlAnschlussklemmenOderPunket, p_Stecker)

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, l_AnfangPunkteRechteck_x, l_AnfangPunkteRechteck_y, l_EndPunkteRechteck_x, l_EndPunkteRechteck_y)

            p_RechteckDesStringformat = New StringFormat()

            p_RechteckDesStringformat.LineAlignment = StringAlignment.Near
            p_RechteckDesStringformat.Alignment = StringAlignment.Near
            ' One StringFormat is reused. Near/near puts DCPlus in the block's top-left corner,
            ' then far/far puts DCminus in its bottom-right, on either side of the diagonal.
            PrintEngine.doPrintText("DCPlus", CType(m_fontArial10Regular, Font), l_schaltbausteinPosition_RE, p_RechteckDesStringformat)

            p_RechteckDesStringformat.LineAlignment = StringAlignment.Far
            p_RechteckDesStringformat.Alignment = StringAlignment.Far
            PrintEngine.doPrintText("DCminus", CType(m_fontArial10Regular, Font), l_schaltbausteinPosition_RE, p_RechteckDesStringformat)

            ' With debug output on, the whole given area is outlined dotted. The block outline is
            ' drawn last with the plain black pen, over the lines that end at its left edge.
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenInDasRechteck.X), CSng(p_ZeichenInDasRechteck.Y), CSng(p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Height))
            PrintEngine.doPrintRectangle(CType(m_penBlack, Pen), CSng(l_schaltbausteinPosition_RE.X), CSng(l_schaltbausteinPosition_RE.Y), CSng(l_schaltbausteinPosition_RE.Width), CSng(l_schaltbausteinPosition_RE.Height))

        End Sub

        ''' <summary>
        ''' Zeichnet die beschalteten und unbeschalteten Klemmen bzw. die Stecker innerhalb des Rechteckes
        ''' </summary>
        Private Sub ZeichneBeschalteneUndUnbeschalteneKlemmenOderStecker(ByVal p_Anschlusspunkte As List(Of System.Drawing.PointF), ByVal p_ZeichenInDasRechteck As System.Drawing.RectangleF, ByVal p_AnzahlAnschlussklemmenOderPunket As Integer, ByVal p_Stecker As Boolean)
            ' Sorts in place again so the method also works when called on its own. Point 0 gives
            ' the first row and points 0 and 1 the pitch, so at least two points are needed.
            p_Anschlusspunkte.Sort(AddressOf ComparePunkteNachYPosition)

            'Eigentlich müßte auch die Verzemmung des WR noch mit einfließen. Evtl. gibt es aber auch WR mit 4 QMPP bei denen die Klemmen aufgeteilt auf 2 Strings verkablet sind. Deshalb in Klemmen durchzählen.
            '########################################################################################################################
            '### hier werden die Klemmen innerhalb des Rechteckes gezeichnet und evtl. Steckeranschlüsse der beschalteten Klemmen ###
            '########################################################################################################################
            Dim l_Klemme_y As Object = p_Anschlusspunkte(0).Y
            ' Both values are declared Object, so the arithmetic below and the RectangleF
            ' arguments built from them are resolved at run time.
            Dim l_delta As Object = p_Anschlusspunkte(1).Y - p_Anschlusspunkte(0).Y

            ' Terminal circles have a diameter of a fifth of the column width and are left-aligned
            ' in the column.
            Dim l_Klemme_durchmesser As Single = p_ZeichenInDasRechteck.Width / 5

            Dim i_Punkte As Integer = 0

            ' One slot per terminal count; i_Punkte separately tracks which sorted point is still
            ' to be matched.
            For i_Klemmen As Integer = 0 To p_AnzahlAnschlussklemmenOderPunket - 1
                If p_Stecker = True Then
                    'die Rechtecke für die Stecker
                    Dim l_stecker_rec_groesser As New RectangleF(p_ZeichenInDasRechteck.X, l_Klemme_y - l_delta * 1 / 3, p_ZeichenInDasRechteck.Width, l_delta * 2 / 3)
                    Dim l_stecker_rec As New RectangleF(p_ZeichenInDasRechteck.X, l_Klemme_y - l_delta / 2, p_ZeichenInDasRechteck.Width, l_delta / 2)
                    ' A plug slot matches when the next unmatched point lies within a third of a
                    ' pitch of the slot row. A match consumes that point and passes True as the
                    ' last argument; otherwise False, and the point is tried on the next slot.
                    ' Example: points at 10 and 30, four slots: slots 10 and 30 get True, 50 and
                    ' 70 False.
                    If i_Punkte < p_Anschlusspunkte.Count Then
                        If p_Anschlusspunkte(i_Punkte).Y >= l_stecker_rec_groesser.Y AndAlso p_Anschlusspunkte(i_Punkte).Y <= l_stecker_rec_groesser.Y + l_stecker_rec_groesser.Height Then
                            ZeicheneBuchseSteckerOderKlemmpunkte(l_stecker_rec_groesser, True, True)
                            i_Punkte = i_Punkte + 1
                        Else
                            ZeicheneBuchseSteckerOderKlemmpunkte(l_stecker_rec_groesser, True, False)
                        End If
                    Else
                        ZeicheneBuchseSteckerOderKlemmpunkte(l_stecker_rec_groesser, True, False)
                    End If

                Else 'wenn man klemmpunkte hat

                    ' The circle is centred vertically on the row. It is filled when its top edge
                    ' is not below the last (largest-Y) point, so slots down to the last
                    ' connection point are filled and later ones stay hollow. Example: last point
                    ' 30, diameter 4: the slot at 30 (top 28) is filled, the slot at 50 (top 48)
                    ' is not.
                    Dim l_Klemme_rec As New RectangleF(p_ZeichenInDasRechteck.X, CSng(l_Klemme_y - l_Klemme_durchmesser / 2), l_Klemme_durchmesser, l_Klemme_durchmesser)
                    Call PrintEngine.doPrintEllipse(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_Klemme_rec)
                    'innerhalb des elipse anpassen
                    If l_Klemme_rec.Y <= p_Anschlusspunkte(p_Anschlusspunkte.Count - 1).Y Then
                        Call PrintEngine.doPrintEllipse(CType(Brushes.Black, Brush), l_Klemme_rec)
                    End If
                    'Linie für die Klemme
                    Call PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), CSng(p_ZeichenInDasRechteck.X + l_Klemme_durchmesser), CSng(l_Klemme_y), CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width), CSng(l_Klemme_y))
                End If

                ' Slot rows keep the pitch of the first two points; later point positions do not
                ' move them.
                l_Klemme_y = l_Klemme_y + l_delta 'Abstand Delta
            Next
        End Sub

        ''' <summary>
        ''' Zeichne die Leitung und geht vom Wechselrichter an DC Plus und zum Klemmanschluss
        ''' </summary>
        Private Function FuereLeitungenZusammen(ByVal p_startPunkte As System.Collections.Generic.List(Of System.Drawing.PointF), ByVal p_ZeichenInDasRechteck As System.Drawing.RectangleF, ByVal p_ZeichenAnDasRechteck As System.Drawing.RectangleF, ByVal p_AnzahlAnschlussklemmenOderPunket As Integer, ByVal p_AbPunktAuslassen As Integer, ByVal p_AnzAuszulassenderPunkte As Integer) As System.Collections.Generic.List(Of System.Drawing.PointF)
            ' Sorts the start points in place; the returned endpoints follow that sorted order.
            p_startPunkte.Sort(AddressOf ComparePunkteNachYPosition)

            ' Splits the routing rectangle's width into count+1 lanes so each start point gets its
            ' own X for its vertical segment. Example: width 60, three points: lanes 15 apart.
            Dim l_deltaAnschlussPunkteBockBeiLeitung As Single = p_ZeichenInDasRechteck.Width / (p_startPunkte.Count + 1)

            ' Slots are spread evenly down the target rectangle with one spacing of margin at top
            ' and bottom. For more than one slot, l_delta equals this spacing, since (H -
            ' 2H/(n+1))/(n-1) = H/(n+1). Example: height 100, four slots: rows at 20, 40, 60 and
            ' 80.
            Dim l_deltaAnschlussPunkte As Single = p_ZeichenAnDasRechteck.Height / (p_AnzahlAnschlussklemmenOderPunket + 1)
            Dim l_rueckgabePunkte As New List(Of System.Drawing.PointF)
            Dim l_delta As Single = (p_ZeichenAnDasRechteck.Height - 2 * l_deltaAnschlussPunkte) / (p_AnzahlAnschlussklemmenOderPunket - 1)
            Dim l_index As Integer = 0

            ' Start point i goes to slot i, so the points fill the slots from the top in sorted
            ' order.
            For i_index As Integer = 0 To p_startPunkte.Count - 1 Step 1
                Dim l_endPunkteY As Single = p_ZeichenAnDasRechteck.Y + l_deltaAnschlussPunkte + i_index * l_delta
                ' With a skip start other than -1 and a positive skip count, every point whose
                ' index is at least the skip start moves down by that many spacings, leaving empty
                ' slots. Example: skip start 2, count 1, spacing 20: points 0 to 3 go to 20, 40,
                ' 80 and 100.
                If p_AbPunktAuslassen <> -1 AndAlso p_AnzAuszulassenderPunkte > 0 AndAlso p_AbPunktAuslassen < i_index + 1 Then
                    l_endPunkteY = p_ZeichenAnDasRechteck.Y + l_deltaAnschlussPunkte + p_AnzAuszulassenderPunkte * l_deltaAnschlussPunkte + i_index * l_delta
                End If
                Dim l_endPunkteX As Single = 0
                ' Rising lines take lanes counted from the left edge and falling lines take lanes
                ' counted from the right edge. A line already on its target row keeps its own X,
                ' so its first two segments have zero length.
                Select Case Math.Sign(l_endPunkteY - p_startPunkte(i_index).Y)
                    Case -1
                        l_endPunkteX = p_ZeichenInDasRechteck.X + (1 + i_index) * l_deltaAnschlussPunkteBockBeiLeitung
                    Case 0
                        l_endPunkteX = p_startPunkte(i_index).X
                    Case 1
                        l_endPunkteX = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - (1 + i_index) * l_deltaAnschlussPunkteBockBeiLeitung
                End Select

                'Leitung Klemme und Box.
                PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), p_startPunkte(i_index).X, p_startPunkte(i_index).Y, l_endPunkteX, p_startPunkte(i_index).Y)
                'Senkrechte Leitung
                PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_endPunkteX, p_startPunkte(i_index).Y, l_endPunkteX, l_endPunkteY)
                'Waagerechte Leitung
                PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_endPunkteX, l_endPunkteY, p_ZeichenAnDasRechteck.X, l_endPunkteY)
                ' Each drawn line contributes one endpoint on the target rectangle's left edge.
                l_rueckgabePunkte.Add(New PointF(p_ZeichenAnDasRechteck.X, l_endPunkteY))
                l_index = l_index + 1
            Next
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenInDasRechteck.X), CSng(p_ZeichenInDasRechteck.Y), CSng(p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Height))
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenAnDasRechteck.X), CSng(p_ZeichenAnDasRechteck.Y), CSng(p_ZeichenAnDasRechteck.Width), CSng(p_ZeichenAnDasRechteck.Height))

            Return l_rueckgabePunkte
        End Function

        ''' <summary>
        ''' Variant of the routing that follows the terminal list of p_Verschaltung. Each
        ''' non-Nothing terminal owns two consecutive slots. Terminals with strings receive the next
        ''' start points; the others only reserve their slots in the returned list.
        ''' </summary>
        Private Function FuereLeitungenZusammenNew(ByVal p_startPunkte As System.Collections.Generic.List(Of System.Drawing.PointF), ByVal p_ZeichenInDasRechteck As System.Drawing.RectangleF, ByVal p_ZeichenAnDasRechteck As System.Drawing.RectangleF, ByVal p_Verschaltung As Verschaltung, ByVal p_AnzahlAnschlussklemmenOderPunket As Integer) As System.Collections.Generic.List(Of System.Drawing.PointF)
            p_startPunkte.Sort(AddressOf ComparePunkteNachYPosition)

            Dim l_deltaAnschlussPunkteBockBeiLeitung As Single = p_ZeichenInDasRechteck.Width / (p_startPunkte.Count + 1)

            ' Same slot layout as FuereLeitungenZusammen: spacing H/(n+1), with one spacing of
            ' margin at top and bottom.
            Dim l_deltaAnschlussPunkte As Single = p_ZeichenAnDasRechteck.Height / (p_AnzahlAnschlussklemmenOderPunket + 1)
            Dim l_rueckgabePunkte As New List(Of System.Drawing.PointF)
            Dim l_delta As Single = (p_ZeichenAnDasRechteck.Height - 2 * l_deltaAnschlussPunkte) / (p_AnzahlAnschlussklemmenOderPunket - 1)
            Dim l_index As Integer = 0
            ' l_index counts consumed start points and picks the lane; l_indexAnschlussklemme
            ' counts consumed slots. The two drift apart whenever a terminal without strings is
            ' passed.
            Dim l_indexAnschlussklemme As Integer = 0

            ' Nothing entries are skipped and take no slots.
            For Each p_Anschlussklemme In p_Verschaltung.ArrAnschlussklemmen.ArrAnschlussklemmen
                If p_Anschlussklemme Is Nothing Then Continue For
                ' A terminal with at least one string runs the body twice (anzloop 0 and 1),
                ' wiring up to two start points into its two slots.
                If p_Anschlussklemme.AnzahlStrings > 0 Then
                    Dim anzloop As Int32 = 0
                    Do
                        ' Once the start points are used up, neither counter moves, so those slots
                        ' are neither drawn nor returned and a later terminal without strings
                        ' takes them. Example: terminals A (strings) and B (none), two points,
                        ' slots at 20, 40, 60 and 80: A wires to 20 and 40, and B returns 60 and
                        ' 80 unwired.
                        If l_index < p_startPunkte.Count Then
                            Dim l_endPunkteY As Single = p_ZeichenAnDasRechteck.Y + l_deltaAnschlussPunkte + l_indexAnschlussklemme * l_delta
                            Dim l_endPunkteX As Single = 0
                            ' Lane choice works as in FuereLeitungenZusammen, indexed by the start
                            ' point counter.
                            Select Case Math.Sign(l_endPunkteY - p_startPunkte(l_index).Y)
                                Case -1
                                    l_endPunkteX = p_ZeichenInDasRechteck.X + (1 + l_index) * l_deltaAnschlussPunkteBockBeiLeitung
                                Case 0
                                    l_endPunkteX = p_startPunkte(l_index).X
                                Case 1
                                    l_endPunkteX = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - (1 + l_index) * l_deltaAnschlussPunkteBockBeiLeitung
                            End Select

                            'Leitung Klemme und Box.
                            PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), p_startPunkte(l_index).X, p_startPunkte(l_index).Y, l_endPunkteX, p_startPunkte(l_index).Y)
                            'Senkrechte Leitung
                            PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_endPunkteX, p_startPunkte(l_index).Y, l_endPunkteX, l_endPunkteY)
                            'Waagerechte Leitung
                            PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_endPunkteX, l_endPunkteY, p_ZeichenAnDasRechteck.X, l_endPunkteY)
                            l_rueckgabePunkte.Add(New PointF(p_ZeichenAnDasRechteck.X, l_endPunkteY))
                            l_index = l_index + 1
                            l_indexAnschlussklemme = l_indexAnschlussklemme + 1
                        End If
                        anzloop += 1
                    Loop While anzloop <= 1
                Else
                    ' A terminal without strings returns its two slot positions with no line
                    ' drawn, so the caller still gets an endpoint for each of its slots.
                    Dim l_endPunkteY As Single = p_ZeichenAnDasRechteck.Y + l_deltaAnschlussPunkte + l_indexAnschlussklemme * l_delta
                    l_rueckgabePunkte.Add(New PointF(p_ZeichenAnDasRechteck.X, l_endPunkteY))
                    l_indexAnschlussklemme = l_indexAnschlussklemme + 1
                    l_endPunkteY = p_ZeichenAnDasRechteck.Y + l_deltaAnschlussPunkte + l_indexAnschlussklemme * l_delta
                    l_rueckgabePunkte.Add(New PointF(p_ZeichenAnDasRechteck.X, l_endPunkteY))
                    l_indexAnschlussklemme = l_indexAnschlussklemme + 1
                End If
            Next
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenInDasRechteck.X), CSng(p_ZeichenInDasRechteck.Y), CSng(p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Height))
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenAnDasRechteck.X), CSng(p_ZeichenAnDasRechteck.Y), CSng(p_ZeichenAnDasRechteck.Width), CSng(p_ZeichenAnDasRechteck.Height))

            ' The list holds wired and unwired slot endpoints in slot order.
            Return l_rueckgabePunkte
        End Function

        ''' <summary>
        ''' Zeichnet einen " + " oder ein " - " in das Rechteche, ohne die Ränder nachzuzeichnen. 
        ''' </summary>
        Private Sub ZeichnePlusOderMinus(ByVal p_ZeichneInDasQuadrat As System.Drawing.RectangleF, ByVal P_Plus As Boolean)
            Dim l_aussenRechteckUnten As Single
            Dim l_aussenRechteckOben As Single
            Dim l_aussenRechteckLinks As Single
            Dim l_aussenRechteckRechts As Single
            Dim l_innenRechteckLinks As Single
            Dim l_innenRechteckOben As Single

            l_aussenRechteckRechts = p_ZeichneInDasQuadrat.X + p_ZeichneInDasQuadrat.Width
            l_aussenRechteckLinks = p_ZeichneInDasQuadrat.X
            l_aussenRechteckOben = p_ZeichneInDasQuadrat.Y
            l_aussenRechteckUnten = p_ZeichneInDasQuadrat.Y + p_ZeichneInDasQuadrat.Height
            l_innenRechteckLinks = p_ZeichneInDasQuadrat.X + p_ZeichneInDasQuadrat.Width / 2
            l_innenRechteckOben = p_ZeichneInDasQuadrat.Y + p_ZeichneInDasQuadrat.Height / 2

            ' Only the strokes are drawn: a full-width horizontal line through the vertical
            ' centre, plus a full-height vertical line through the horizontal centre when P_Plus
            ' is set.
            PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_aussenRechteckLinks, l_innenRechteckOben, l_aussenRechteckRechts, l_innenRechteckOben)
            If P_Plus Then PrintEngine.doPrintLine(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_innenRechteckLinks, l_aussenRechteckOben, l_innenRechteckLinks, l_aussenRechteckUnten)

        End Sub

        ''' <summary>
        ''' Zeichnet das Modul in das Rechteck
        ''' </summary>
        Private Sub zeichnePVModul(ByVal p_ZeichenInDasRechteck As System.Drawing.RectangleF)
            'das ganze Modul
            PrintEngine.doPrintRectangle(CType(m_Druck_DCAnschlussplan_Pen, Pen), p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)

            'oberes Teil
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, CSng(p_ZeichenInDasRechteck.X + 1 / 4 * p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Y + 1 / 2 * p_ZeichenInDasRechteck.Height))
            'unteres Teil
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height, CSng(p_ZeichenInDasRechteck.X + 1 / 4 * p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Y + 1 / 2 * p_ZeichenInDasRechteck.Height))

            ' The module symbol is the outline plus two lines from the left corners meeting a
            ' quarter of the width in, at mid-height. With debug output the same outline is drawn
            ' again dotted.
            If m_ZeicheneDebugausgabe Then PrintEngine.doPrintRectangle(CType(m_penBlackDotted, Pen), CSng(p_ZeichenInDasRechteck.X), CSng(p_ZeichenInDasRechteck.Y), CSng(p_ZeichenInDasRechteck.Width), CSng(p_ZeichenInDasRechteck.Height))
        End Sub

        ''' <summary>
        ''' Draws a zigzag centred on p_pts: it rises p_height above and falls p_height below the
        ''' point, and swings p_width to the left on the upper half and to the right on the lower
        ''' half.
        ''' </summary>
        Private Sub zeichneLeitungabkuerzung(ByVal p_pts As PointF, ByVal p_height As Single, ByVal p_width As Single)
            Dim l_AbkuerzungPoints As PointF()
            If True = True Then
                ' An upper bound of 4 gives five elements.
                ReDim l_AbkuerzungPoints(4)
                ' The elements are filled out of order, but the array order 0 to 4 sets the stroke
                ' sequence: top, upper-left, centre, lower-right, bottom.
                l_AbkuerzungPoints(2) = New PointF(p_pts.X, p_pts.Y)
                l_AbkuerzungPoints(0) = New PointF(p_pts.X, p_pts.Y - p_height)
                l_AbkuerzungPoints(1) = New PointF(p_pts.X - p_width, p_pts.Y - p_height / 2)
                l_AbkuerzungPoints(3) = New PointF(p_pts.X + p_width, p_pts.Y + p_height / 2)
                l_AbkuerzungPoints(4) = New PointF(p_pts.X, p_pts.Y + p_height)
                PrintEngine.doPrintPolyGon(CType(m_Druck_DCAnschlussplan_Pen, Pen), l_AbkuerzungPoints)
            End If
        End Sub

    End Class
End Namespace
