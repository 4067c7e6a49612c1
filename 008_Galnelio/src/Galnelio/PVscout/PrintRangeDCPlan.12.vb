' Draws parts of a DC wiring plan through PrintEngine: a module distribution box with optional
' fuses, a DC isolator with switch blades and an operating lever, two strings that end in
' connectors, and Y-splitters that merge pairs of strand ends into one socket. Each drawing
' function takes a target rectangle and incoming connection points, draws into that rectangle and
' returns the new connection points, which a caller can pass as start points to the next element.
' The distribution box and the isolator sort the caller's point list in place, take the row pitch
' from its first two entries and always return two exit points on the right edge. The pens, fonts,
' fuse rating and the m_ZeicheneDebugausgabe switch come from fields of the partial class.
' CompareRechteckeNachYPosition and getfakultaet are small helpers: a Y comparer for sorting and
' an integer factorial.
Imports Galnelio.Druck

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region " --- Declarations for the new Sub Draw_PV_DC_V2 "

#End Region


#Region " --- Sub Draw of the DC Layout --- "


#Region " --- Sub ZeichneModulverteiler"

    ''' <summary>
    ''' Draws p_AnzahlAnschlussklemmenOderPunket horizontal rows that start at the left edge,
    ''' optionally pass through a fuse box, and then feed one of two vertical buses in turn. The
    ''' buses are joined into two exit lines that reach the right edge, and the two exit points are
    ''' returned.
    ''' </summary>
    Private Function ZeichneModulverteiler(ByVal p_Anschlusspunkte As List(Of PointF), _
                                              ByVal p_ZeichenInDasRechteck As RectangleF, _
                                              ByVal p_MitSicherungen As Boolean, _
                                              ByVal p_AnzahlAnschlussklemmenOderPunket As Integer) As List(Of PointF)

        ' Every return path puts exactly two points into this list, both with X at the rectangle's
        ' right edge. The Sort below reorders the caller's own list, because List(Of PointF) is
        ' passed as a reference.
        Dim List_Schnittpunkte As New List(Of PointF)

        'Eingabewerte sind die Anschlusspunkten(Enthällt fast alles schon)
        p_Anschlusspunkte.Sort(AddressOf ComparePunkteNachYPosition)

        'Ohne Anschlusspunkte nur die Zeichenfläche markieren
        If p_Anschlusspunkte.Count = 0 Then
            ' With no input points there is no pitch to work from, so only a dotted outline is
            ' drawn. The exits are placed at a quarter and three quarters of the height, for
            ' example 20 and 60 for Y = 0 and Height = 80, so a chained drawing still gets two end
            ' points.
            PrintEngine.doPrintRectangle(m_penBlackDotted, _
                                         p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, _
                                         p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                              p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height / 4))

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                              p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height * 3 / 4))
            Return List_Schnittpunkte
        End If

        'Verschiebung Unteranderem nötig fürRechteck Y, Liniebezug
        Dim VerschiebungLinienbezug As Single = p_Anschlusspunkte(1).Y - p_Anschlusspunkte(0).Y
        ' The pitch between rows is the gap between the first two sorted points, so this branch
        ' reads index 1 and needs at least two points. The width is split into fifths: the
        ' lead-in, the fuse, the row-to-bus span of two fifths, and the last fifth to the edge.
        Dim Breitedesreckteckes As Single = p_ZeichenInDasRechteck.Width / 5
        Dim Abstandzwischen2Reiehn As Single = p_ZeichenInDasRechteck.Width * 2 / 5

        ' Holds the Y of the current row. It starts at the first point and advances one pitch per
        ' row. Points after index 1 are never read; the row count comes only from
        ' p_AnzahlAnschlussklemmenOderPunket.
        Dim AbstandY_zweiterpunkt As Single = p_Anschlusspunkte(0).Y

        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_X As Single = p_ZeichenInDasRechteck.X   'unten links
        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_rechts As Single = p_ZeichenInDasRechteck.X + Breitedesreckteckes
        ' The fuse box is half a pitch tall and starts a quarter pitch above the row line, so it
        ' is centred on the line.
        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y As Single = AbstandY_zweiterpunkt - (VerschiebungLinienbezug / 4)
        ' False on even rows and True on odd rows, because it flips at the end of every pass. Even
        ' rows go to the outer bus and odd rows to the inner bus.
        Dim Klemmpunktmitte_Reihenweiseversetzt_Boolean As Boolean = False

        'Wenn 2 reihige Sicherungsanordnung ist so groß wie möglich, sonst so groß wie möglich Sicherung
        Dim D_halbekreis As Single = Breitedesreckteckes / 3
        ' The hop's diameter is a fifteenth of the width, capped so its radius is at most a third
        ' of the pitch. For example, width 150 and pitch 12 give 10, whose radius 5 exceeds 4, so
        ' the diameter becomes 8.
        If (D_halbekreis / 2) > (VerschiebungLinienbezug / 3) Then D_halbekreis = (VerschiebungLinienbezug * 2) / 3

        'Sicherungsboxen oder geplloch
        Dim SicherungsRechteck As New RectangleF(SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_rechts, _
                                                 SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y, _
                                                 Breitedesreckteckes, _
                                                 VerschiebungLinienbezug / 2)


        ' Column X positions for Width = 150 at X = 0: fuse from 30 to 60, inner bus at 90, outer
        ' bus at 120, right edge at 150.
        Dim SchnittPunkt_klemmreihenAbstand As Single = SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_rechts + SicherungsRechteck.Width
        Dim SchnittPunkt_RechteckmitAbstand As Single = SchnittPunkt_klemmreihenAbstand + Abstandzwischen2Reiehn
        Dim SchnittPunkt_halbrechteck_mitte As Single = SchnittPunkt_klemmreihenAbstand + Breitedesreckteckes
        ' The semicircle spans the inner bus position plus or minus half the diameter, so an even
        ' row hops over the inner vertical bus instead of touching it.
        Dim Halbkreis_vonMitte As Single = SchnittPunkt_halbrechteck_mitte - (D_halbekreis / 2)
        Dim Halbkreis_nachMitte As Single = SchnittPunkt_halbrechteck_mitte + (D_halbekreis / 2)

        ' One pass per terminal row. All coordinates come from the first point plus i times the
        ' pitch.
        For i As Integer = 0 To p_AnzahlAnschlussklemmenOderPunket - 1

            'Blaue Linie von links
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                     SchnittPunkt_Klemmrechteckverteiler_Aktuell_X, _
                                     AbstandY_zweiterpunkt, _
                                     SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_rechts, _
                                     AbstandY_zweiterpunkt)

            If p_MitSicherungen Then
                ' The rating text is measured first, so its rectangle sits directly on top of the
                ' fuse box and is aligned bottom-centre to it.
                PrintEngine.doPrintRectangle(m_Druck_DCAnschlussplan_Pen, SicherungsRechteck.X, SicherungsRechteck.Y, SicherungsRechteck.Width, SicherungsRechteck.Height)

                'Kleine Oberschrift darüber mit stromstärke
                Dim TextHoehe As Single = PrintEngine.MeasureString(m_Sicherungsgroesse_A.ToString & Galnelio.Sprache.Sprache.getText("A"), m_fontArial2Regular).Height
                PrintEngine.doPrintText(m_Sicherungsgroesse_A.ToString & Galnelio.Sprache.Sprache.getText("A"), _
                                  m_fontArial2Regular, _
                                  New RectangleF(SicherungsRechteck.X, _
                                                 SicherungsRechteck.Y - TextHoehe, _
                                                 SicherungsRechteck.Width, _
                                                 TextHoehe), _
                                  PrintEngine.Alignment.BottomCenter)

            End If

            'Blaue Linien
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                              SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_rechts, _
                              AbstandY_zweiterpunkt, _
                              SchnittPunkt_klemmreihenAbstand, _
                              AbstandY_zweiterpunkt)


            'Überpringt die ungrade Punktzahl
            'Zur Ausrichtung der Aspetik
            If Klemmpunktmitte_Reihenweiseversetzt_Boolean Then
                ' Odd rows stop on the inner bus at three fifths of the width.
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                              SchnittPunkt_klemmreihenAbstand, _
                              AbstandY_zweiterpunkt, _
                              SchnittPunkt_halbrechteck_mitte, _
                              AbstandY_zweiterpunkt)
            Else
                'Wenn erste Kreis besondere Linien
                If i = 0 Then
                    'Seperate Zeichnung für andere reihe
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                              SchnittPunkt_klemmreihenAbstand, _
                              AbstandY_zweiterpunkt, _
                              SchnittPunkt_RechteckmitAbstand, _
                              AbstandY_zweiterpunkt)
                Else 'Sonst normale alle weiteren  Anschlusspunkte
                    ' Even rows after the first must cross the inner bus, which starts at row 1.
                    ' The line is therefore broken at the semicircle and continues after it to the
                    ' outer bus. Row 0 lies above the inner bus and is drawn straight through in
                    ' the branch above.
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                              SchnittPunkt_klemmreihenAbstand, _
                              AbstandY_zweiterpunkt, _
                              Halbkreis_vonMitte, _
                              AbstandY_zweiterpunkt)

                    ' The arc's bounding box is one diameter square and centred vertically on the
                    ' row line, using start 0 and sweep -180 as doPrintArc receives them.
                    PrintEngine.doPrintArc(m_Druck_DCAnschlussplan_Pen, _
                                 Halbkreis_vonMitte, _
                                 AbstandY_zweiterpunkt - D_halbekreis / 2, _
                                 D_halbekreis, _
                                 D_halbekreis, _
                                 0, _
                                 -180)
                    'Seperate Zeichnung für andere reihe
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                Halbkreis_nachMitte, _
                                AbstandY_zweiterpunkt, _
                                SchnittPunkt_RechteckmitAbstand, _
                                AbstandY_zweiterpunkt)

                End If
            End If


            ' After the last pass, AbstandY_zweiterpunkt is the first Y plus n pitches, one row
            ' below the last drawn row. The bus and exit formulas below count back from this
            ' value.
            AbstandY_zweiterpunkt += VerschiebungLinienbezug
            SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y += VerschiebungLinienbezug


            ' Keeps the fuse box centred on the next row line.
            SicherungsRechteck.Y = SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y

            'Damit alle Punkte reihen perspektive richtig dargestellt werden können
            Klemmpunktmitte_Reihenweiseversetzt_Boolean = Not Klemmpunktmitte_Reihenweiseversetzt_Boolean

        Next

        'Halbkreis Girlande optisch verändert oder wieder herstehlen
        If p_AnzahlAnschlussklemmenOderPunket > 2 Then
            ' The buses are worked out for an even row count. For n = 4, pitch 12 and a first Y of
            ' 100, the outer bus runs 100 to 124 (rows 0 and 2) and the inner bus runs 112 to 136
            ' (rows 1 and 3).
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                   SchnittPunkt_RechteckmitAbstand, _
                                   p_Anschlusspunkte(0).Y, _
                                   SchnittPunkt_RechteckmitAbstand, _
                                   AbstandY_zweiterpunkt - (2 * VerschiebungLinienbezug))
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_halbrechteck_mitte, _
                                    p_Anschlusspunkte(0).Y + VerschiebungLinienbezug, _
                                    SchnittPunkt_halbrechteck_mitte, _
                                    AbstandY_zweiterpunkt - VerschiebungLinienbezug)


            ' The first exit leaves the outer bus half a pitch below row 0, at 106 in the example
            ' above.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                   SchnittPunkt_RechteckmitAbstand, _
                                   p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2), _
                                   p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                   p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2))


            'Baue Liniebogen zwischen 1 reihige PV Anordnung und DC Plan rückwärts
            'Blaue 3 umgekehm Z Linie
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_halbrechteck_mitte, _
                                    AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2), _
                                    p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                    AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2))


            ' The returned points are exactly the right-hand ends of the two exit lines, 106 and
            ' 130 in the example.
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                              p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2)))

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                              AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2)))

        Else
            ' With at most two rows there are no buses. Row 0's line is extended from the outer
            ' bus column, and row 1's line from the inner bus column where that row ended,
            ' straight to the right edge.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_RechteckmitAbstand, _
                                    p_Anschlusspunkte(0).Y, _
                                    p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                    p_Anschlusspunkte(0).Y)

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                            SchnittPunkt_halbrechteck_mitte, _
                            p_Anschlusspunkte(1).Y, _
                            p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                            p_Anschlusspunkte(1).Y)

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                              p_Anschlusspunkte(0).Y))

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, _
                                        p_Anschlusspunkte(1).Y))


        End If


        'Rechteck um alle Moduverteiler-Anschlüsse
        PrintEngine.doPrintRectangle(m_penBlack, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)

        ' Zeichenfläche für QDF-Dateien markieren
        If m_ZeicheneDebugausgabe Then
            ' The dotted debug outline is drawn over the solid frame only when
            ' m_ZeicheneDebugausgabe is set.
            PrintEngine.doPrintRectangle(m_penBlackDotted, _
                                         p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, _
                                         p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
        End If

        ' The caller receives the two right-edge exit points, upper exit first in each branch
        ' computed from the pitch.
        Return List_Schnittpunkte
    End Function

#End Region

#Region " --- Sub zeichenZweiStraengmitAnschluss() --- "

    ''' <summary>
    ''' Draws two strands stacked inside the rectangle and wraps each strand's left end around to
    ''' its own socket, so all four sockets line up on the right edge. The points from
    ''' ZeicheneBuchseSteckerOderKlemmpunkte are returned, the first socket rectangle is handed back
    ''' ByRef, and the label lists are filled by ZeicheneStrang.
    ''' </summary>
    Private Function zeichenZweiStraengmitAnschluss(ByVal p_ZeichenInDasRechteck As RectangleF, _
                                                    ByVal p_ZeichenSteckverbindung As Boolean, _
                                                    ByRef p_SteckerBuchsenRechteck As RectangleF, _
                                                    ByRef p_Anfangsbeschriftung As List(Of RectangleF), _
                                                    ByRef p_Endbeschriftung As List(Of RectangleF)) As List(Of PointF)
        ' Vertical layout in units of the height H: strand 1 fills 0 to H/4, a gap of H/8 follows,
        ' and strand 2 fills 3H/8 to 5H/8. Both strands are half the width wide, starting a
        ' quarter of the width in.
        Dim h_haelfteAnschlusslineHoehe As Single = CSng(p_ZeichenInDasRechteck.Height * 0.25)
        Dim RechteckStrang1 As New RectangleF(CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25), _
                                              p_ZeichenInDasRechteck.Y, _
                                              CSng(p_ZeichenInDasRechteck.Width * 0.5), _
                                              h_haelfteAnschlusslineHoehe)
        Dim RechteckStrang2 As New RectangleF(CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25), _
                                              CSng(p_ZeichenInDasRechteck.Y + h_haelfteAnschlusslineHoehe + p_ZeichenInDasRechteck.Height * 0.125), _
                                              CSng(p_ZeichenInDasRechteck.Width * 0.5), _
                                              h_haelfteAnschlusslineHoehe)

        ' Both calls append to the same ByRef lists, so strand 1's label rectangles come before
        ' strand 2's.
        ZeicheneStrang(RechteckStrang1, p_Anfangsbeschriftung, p_Endbeschriftung)
        ZeicheneStrang(RechteckStrang2, p_Anfangsbeschriftung, p_Endbeschriftung)

        ' The socket diameter is two thirds of the H/8 gap, which is H/12.
        Dim durchmesserBuchse As Single = CSng(p_ZeichenInDasRechteck.Height * 0.125 * 2 / 3)

        ' zeichenBreiteMitBuchsen is the right end of the strands, at three quarters of the width.
        ' klemmpunkteX puts each socket's left edge one diameter before the right edge.
        Dim zeichenBreiteMitBuchsen As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.75)
        Dim klemmpunkteX As Single = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - durchmesserBuchse

        ' y1 is the vertical centre of strand 1, at H/8.
        Dim y1 As Single = CSng(p_ZeichenInDasRechteck.Y + RechteckStrang1.Height * 0.5)
        Dim buchse1 As New RectangleF(klemmpunkteX, CSng(y1 - (durchmesserBuchse * 0.5)), durchmesserBuchse, durchmesserBuchse)
        ' The marker sits at 0.8 of the width, starts a third of a strand height above the line
        ' and is a fifth of a strand height square. Only its Y is changed for the later sockets.
        Dim plusmarkierung1 As New RectangleF(CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.8), y1 - (RechteckStrang1.Height * 2 / 6), _
                                              RechteckStrang1.Height / 5, RechteckStrang1.Height / 5)
        p_SteckerBuchsenRechteck = New RectangleF()
        ' RectangleF is a structure, so the ByRef parameter gets a copy of the upper socket's
        ' position. Moving buchse1 later does not change it.
        p_SteckerBuchsenRechteck = buchse1

        'die Rechtecke haben als y-Eigenschaft nur oberkante, darum -Hoehe / 2
        'positive Markierung oben, buchse1 immer oben
        Me.ZeichnePlusOderMinus(plusmarkierung1, True)
        Dim ersterZweig As PointF
        ' Returns the connection point of the top socket, which is the first entry of the result.
        ersterZweig = ZeicheneBuchseSteckerOderKlemmpunkte(buchse1, p_ZeichenSteckverbindung, True)

        'Verbindung von Strang 1 mit buchse1
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, zeichenBreiteMitBuchsen, y1, klemmpunkteX, y1)


        ' Strand 1's left end at a quarter of the width runs out to the left edge and then down to
        ' 7H/8.
        Dim abstandBuchseZeichenRand As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25)
        Dim startpunktverbindungZweig1_1 As Single = p_ZeichenInDasRechteck.X
        'Linie von Strang 1 nach links
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, abstandBuchseZeichenRand, y1, startpunktverbindungZweig1_1, y1)


        Dim endpunktZweig1_1 As Single = startpunktverbindungZweig1_1
        ' 7H/8 is the bottom row, below both strands and below strand 2's return at 3H/4.
        Dim startpunktverbindungZweig2_1 As Single = CSng(p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height * 0.875)
        'Zweig 1 nach unten
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, startpunktverbindungZweig1_1, y1, endpunktZweig1_1, startpunktverbindungZweig2_1)


        Dim startpunktverbindungZweig1_2 As Single = endpunktZweig1_1
        Dim endpunktZweig1_2 As Single = klemmpunkteX
        ' The same socket rectangle is moved to the bottom row for strand 1's second end.
        buchse1.X = endpunktZweig1_2
        buchse1.Y = CSng(startpunktverbindungZweig2_1 - (durchmesserBuchse * 0.5))
        plusmarkierung1.Y = startpunktverbindungZweig2_1 - (RechteckStrang1.Height * 2 / 6)
        Me.ZeichnePlusOderMinus(plusmarkierung1, False)

        'Zeichnung Zweig 1, unterer Anschluss
        Dim zweiterZweig As PointF
        zweiterZweig = ZeicheneBuchseSteckerOderKlemmpunkte(buchse1, p_ZeichenSteckverbindung, True)

        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, startpunktverbindungZweig1_2, startpunktverbindungZweig2_1, endpunktZweig1_2, startpunktverbindungZweig2_1)


        'Zeichnung Strang 2, positiver Anschluss
        Dim startpunktverbindungZweig2_2 As Single = zeichenBreiteMitBuchsen
        Dim endpunktZweig2_2 As Single = endpunktZweig1_2
        ' y2 is strand 2's vertical centre, 3H/8 + H/8 = H/2.
        Dim y2 As Single = CSng(RechteckStrang2.Y + RechteckStrang2.Height * 0.5)
        buchse1.X = endpunktZweig2_2
        buchse1.Y = CSng(y2 - (durchmesserBuchse * 0.5))
        plusmarkierung1.Y = y2 - (RechteckStrang1.Height * 2 / 6)
        Me.ZeichnePlusOderMinus(plusmarkierung1, True)
        Dim dritterZweig As PointF
        dritterZweig = ZeicheneBuchseSteckerOderKlemmpunkte(buchse1, p_ZeichenSteckverbindung, True)

        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, startpunktverbindungZweig2_2, y2, endpunktZweig2_2, y2)


        Dim abstandVerbindungZweig1_Zweig3 As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25)
        ' Strand 2's return runs at 0.15 of the width, inside strand 1's return at the left edge.
        ' The two loops are nested, and their lines do not cross.
        Dim startpunktverbindungZweig3_2 As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.15)

        'Linie von Strang 2 nach links
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, abstandVerbindungZweig1_Zweig3, y2, startpunktverbindungZweig3_2, y2)
        'Zweig 3 startet
        Dim endPunktZweig3_2 As Single = startpunktverbindungZweig3_2

        ' Strand 2's second socket sits at 3H/4, between y2 and strand 1's bottom socket at 7H/8.
        Dim startPunktzweig4_3 As Single = CSng(p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height * 0.75)

        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, endPunktZweig3_2, y2, startpunktverbindungZweig3_2, startPunktzweig4_3)
        Dim klemmpunkteX_Zweig2_3 As Single = startpunktverbindungZweig3_2
        'Zeichnung Zweig 4 (3)
        Dim zeichenBreiteRechteck_Zweig4_3 As Single = klemmpunkteX
        buchse1.X = zeichenBreiteRechteck_Zweig4_3
        buchse1.Y = CSng(startPunktzweig4_3 - (durchmesserBuchse * 0.5))
        plusmarkierung1.Y = startPunktzweig4_3 - (RechteckStrang1.Height * 2 / 6)
        Me.ZeichnePlusOderMinus(plusmarkierung1, False)
        Dim vierterZweig As PointF
        vierterZweig = ZeicheneBuchseSteckerOderKlemmpunkte(buchse1, p_ZeichenSteckverbindung, True)

        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, klemmpunkteX_Zweig2_3, startPunktzweig4_3, zeichenBreiteRechteck_Zweig4_3, startPunktzweig4_3)

        ' The points are listed top to bottom, not in the order they were drawn. For H = 240 the
        ' socket Y centres are 30, 120, 180 and 210 relative to Y.
        Dim punkteliste As New List(Of PointF)
        punkteliste.Add(ersterZweig)
        punkteliste.Add(dritterZweig)
        punkteliste.Add(vierterZweig)
        punkteliste.Add(zweiterZweig)

        ' Debug outline of the drawing area, drawn only when m_ZeicheneDebugausgabe is set.
        If m_ZeicheneDebugausgabe Then
            PrintEngine.doPrintRectangle(m_penBlackDotted, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
        End If

        ' Four points: the strand 1 top socket, the strand 2 top socket, the strand 2 return and
        ' the strand 1 return.
        Return punkteliste

    End Function

#End Region

#Region " --- Sub CompareRechteckeNachYPosition() --- "

    ''' <summary>
    ''' Comparer for List.Sort that orders rectangles by ascending top edge. Equal tops compare as
    ''' 0, so their relative order after sorting is not fixed.
    ''' </summary>
    Private Function CompareRechteckeNachYPosition(ByVal x As RectangleF, ByVal y As RectangleF) As Integer

        If (x.Y < y.Y) Then
            Return -1
        ElseIf (x.Y = y.Y) Then
            Return 0
        ElseIf (x.Y > y.Y) Then
            Return 1
        End If

        ' Reached only when none of the three comparisons holds, which happens when a Y value is
        ' NaN; such pairs are treated as equal.
        Return 0
    End Function

#End Region
#Region " --- Sub getfakultaet "

    ''' <summary>
    ''' Multiplies p_Zahl by each smaller positive integer, for example 4 gives 4·3·2·1 = 24. For
    ''' zero or negative input the loop does not run and 1 is returned. 13! and above do not fit in
    ''' Integer.
    ''' </summary>
    Private Function getfakultaet(ByVal p_Zahl As Integer) As Integer

        Dim fakultaet As Integer
        Dim counter As Integer

        fakultaet = 1

        For counter = 0 To p_Zahl - 1

            fakultaet = fakultaet * (p_Zahl - counter)

        Next

        Return fakultaet

    End Function


#End Region


#Region " --- Sub ZeichneFreischalter --- "

    ''' <summary>
    ''' Draws the isolator: each row gets a lead-in and a slanted switch blade, and then follows the
    ''' same two-bus routing as the distribution box. A dashed linkage crosses all blades, and a
    ''' lever symbol hangs below the inner rectangle. The outer rectangle is framed, and the two
    ''' right-edge exit points are returned.
    ''' </summary>
    Private Function ZeichenDCFreischalter(ByVal p_Anschlusspunkte As List(Of PointF), _
                                           ByVal p_ZeichenInDasInnereRechteck As RectangleF, _
                                           ByVal p_ZeichenInDasAeusserRechteck As RectangleF, _
                                           ByVal p_AnzahlAnschlussklemmenOderPunket As Integer) As List(Of PointF)

        Dim List_Schnittpunkte As New List(Of PointF)

        'Eingabewerte sind die Anschlusspunkten(Enthällt fast alles schon)
        p_Anschlusspunkte.Sort(AddressOf ComparePunkteNachYPosition)

        'Ohne Anschlusspunkte nur die Zeichenfläche markieren
        If p_Anschlusspunkte.Count = 0 Then
            PrintEngine.doPrintRectangle(m_penBlackDotted, _
                                         p_ZeichenInDasInnereRechteck.X, p_ZeichenInDasInnereRechteck.Y, _
                                         p_ZeichenInDasInnereRechteck.Width, p_ZeichenInDasInnereRechteck.Height)
            ' Same placeholder exits as the distribution box, at a quarter and three quarters of
            ' the inner rectangle's height.
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                              p_ZeichenInDasInnereRechteck.Y + p_ZeichenInDasInnereRechteck.Height / 4))
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                              p_ZeichenInDasInnereRechteck.Y + p_ZeichenInDasInnereRechteck.Height * 3 / 4))
            Return List_Schnittpunkte
        End If

        'Abstandes oder Rechteck
        Dim VerschiebungLinienbezug As Single = p_Anschlusspunkte(1).Y - p_Anschlusspunkte(0).Y

        ' As in the distribution box, the pitch comes from the first two sorted points, so at
        ' least two are needed here.
        Dim Breitedesreckteckes As Single = p_ZeichenInDasInnereRechteck.Width / 5
        Dim Abstandzwischen2Reiehn As Single = p_ZeichenInDasInnereRechteck.Width * 2 / 5


        Dim AbstandY_zweiterpunkt As Single = p_Anschlusspunkte(0).Y

        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_X As Single = p_ZeichenInDasInnereRechteck.X
        ' The lead-in ends at one fifth of the width, and the blade reaches the row line again at
        ' two fifths.
        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_links As Single = p_ZeichenInDasInnereRechteck.X + Breitedesreckteckes
        Dim SchnittPunkt_klemmreihenAbstand As Single = SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_links + Breitedesreckteckes
        ' The blade's left end sits a quarter pitch below the row line, so the diagonal drawn in
        ' the loop looks like an open contact.
        Dim SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y As Single = AbstandY_zweiterpunkt + (VerschiebungLinienbezug / 4)
        Dim Klemmpunktmitte_Reihenweiseversetzt_Boolean As Boolean = False

        Dim SchnittPunkt_RechteckmitAbstand As Single = SchnittPunkt_klemmreihenAbstand + Abstandzwischen2Reiehn
        Dim SchnittPunkt_halbrechteck_mitte As Single = SchnittPunkt_klemmreihenAbstand + Breitedesreckteckes

        'Halbkreis
        Dim D_halbekreis As Single = Breitedesreckteckes / 3
        ' Same cap as the distribution box: the hop radius is at most a third of the pitch.
        If (D_halbekreis / 2) > (VerschiebungLinienbezug / 3) Then D_halbekreis = (VerschiebungLinienbezug * 2) / 3
        Dim Halbkreis_vonMitte As Single = SchnittPunkt_halbrechteck_mitte - (D_halbekreis / 2)
        Dim Halbkreis_nachMitte As Single = SchnittPunkt_halbrechteck_mitte + (D_halbekreis / 2)


        ' One row per terminal. The flag again sends even rows to the outer bus at four fifths of
        ' the width and odd rows to the inner bus at three fifths.
        For i As Integer = 0 To p_AnzahlAnschlussklemmenOderPunket - 1

            'blaue Linie von links
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_Klemmrechteckverteiler_Aktuell_X, _
                                    AbstandY_zweiterpunkt, _
                                    SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_links, _
                                    AbstandY_zweiterpunkt)
            'Diagonale Linie
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_Klemmrechteckverteiler_Aktuell_X_links, _
                                     SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y, _
                                     SchnittPunkt_klemmreihenAbstand, _
                                     AbstandY_zweiterpunkt)

            'Blaue Linien
            'Überpringt die ungrade Punktzahl
            'Zur Ausrichtung der Aspetik
            If Klemmpunktmitte_Reihenweiseversetzt_Boolean Then
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                        SchnittPunkt_klemmreihenAbstand, _
                                        AbstandY_zweiterpunkt, _
                                        SchnittPunkt_halbrechteck_mitte, _
                                         AbstandY_zweiterpunkt)
            Else
                'Wenn erste Kreis besondere Linien
                If i = 0 Then
                    'seperate Zeichnung für andere reihe
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                           SchnittPunkt_klemmreihenAbstand, _
                                           AbstandY_zweiterpunkt, _
                                           SchnittPunkt_RechteckmitAbstand, _
                                          AbstandY_zweiterpunkt)
                Else 'Sonst normale alle weiteren WR Buchsen
                    ' Even rows after the first hop over the inner bus with a semicircle, as in
                    ' the distribution box.
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                       SchnittPunkt_klemmreihenAbstand, _
                                       AbstandY_zweiterpunkt, _
                                       Halbkreis_vonMitte, _
                                       AbstandY_zweiterpunkt)


                    'Halbkreis zeichnen
                    PrintEngine.doPrintArc(m_Druck_DCAnschlussplan_Pen,
                                            Halbkreis_vonMitte, _
                                            AbstandY_zweiterpunkt - (D_halbekreis / 2), _
                                            D_halbekreis, _
                                            D_halbekreis, _
                                           0, _
                                            -180)


                    'Seperate Zeichnung nach Halbkreis
                    PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                           Halbkreis_nachMitte, _
                                           AbstandY_zweiterpunkt, _
                                          SchnittPunkt_RechteckmitAbstand, _
                                          AbstandY_zweiterpunkt)

                End If
            End If


            ' After the loop, AbstandY_zweiterpunkt is one pitch below the last row, which the
            ' bus, exit and linkage formulas below depend on.
            AbstandY_zweiterpunkt += VerschiebungLinienbezug
            SchnittPunkt_Klemmrechteckverteiler_Aktuell_Y += VerschiebungLinienbezug

            'Damit alle Punkte reihen perspektive richtig dargestellt werden können
            Klemmpunktmitte_Reihenweiseversetzt_Boolean = Not Klemmpunktmitte_Reihenweiseversetzt_Boolean

        Next

        'Halbkreis Girlande optisch verändert oder wieder herstehlen
        If p_AnzahlAnschlussklemmenOderPunket > 2 Then
            ' Outer and inner buses, laid out for an even row count as in the distribution box.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                        SchnittPunkt_RechteckmitAbstand, _
                                       p_Anschlusspunkte(0).Y, _
                                        SchnittPunkt_RechteckmitAbstand, _
                                        AbstandY_zweiterpunkt - (2 * VerschiebungLinienbezug))

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                        SchnittPunkt_halbrechteck_mitte, _
                       p_Anschlusspunkte(0).Y + VerschiebungLinienbezug, _
                        SchnittPunkt_halbrechteck_mitte, _
                        AbstandY_zweiterpunkt - (VerschiebungLinienbezug))

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                         SchnittPunkt_RechteckmitAbstand, _
                                        p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2), _
                                        p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                        p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2))

            'baue Liniebogen zwischen 1 reihige PV Anordnung und DC Plan rückwärts
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                   SchnittPunkt_halbrechteck_mitte, _
                                   AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2), _
                                   p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                   AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2))

            ' Exits are half a pitch below row 0 on the outer bus and 1.5 pitches above the final
            ' AbstandY on the inner bus.
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                              p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 2)))
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                    AbstandY_zweiterpunkt - (VerschiebungLinienbezug * 3 / 2)))

        Else
            ' For at most two rows, the row lines go straight to the right edge and their Y values
            ' are returned.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                    SchnittPunkt_RechteckmitAbstand, _
                                    p_Anschlusspunkte(0).Y, _
                                    p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                    p_Anschlusspunkte(0).Y)

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                             SchnittPunkt_halbrechteck_mitte, _
                                              p_Anschlusspunkte(1).Y, _
                                              p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                             p_Anschlusspunkte(1).Y)

            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                              p_Anschlusspunkte(0).Y))
            List_Schnittpunkte.Add(New PointF(p_ZeichenInDasInnereRechteck.X + p_ZeichenInDasInnereRechteck.Width, _
                                        p_Anschlusspunkte(1).Y))

        End If

        'Linie für Trennung des Leistungsschalters
        Dim Linie_X_Trennunsschalter_unten As Single = p_Anschlusspunkte(0).Y + (VerschiebungLinienbezug / 8)
        ' Linie_X_Trennunsschalter_unten and _oben hold Y values, and Linie_Y_Trennunsschalter
        ' holds an X value. The dashed linkage runs from an eighth of a pitch below the first row
        ' to an eighth below the row after the last. For example, first Y 100, pitch 16 and 3 rows
        ' give 102 to 150.
        Dim Linie_X_Trennunsschalter_oben As Single = AbstandY_zweiterpunkt + (VerschiebungLinienbezug / 8)

        ' At three tenths of the width, midway between the blade ends at one fifth and two fifths,
        ' so the linkage crosses every blade.
        Dim Linie_Y_Trennunsschalter As Single = SchnittPunkt_Klemmrechteckverteiler_Aktuell_X + (Breitedesreckteckes * 3 / 2)
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_PenThinDash,
                          Linie_Y_Trennunsschalter, _
                          Linie_X_Trennunsschalter_unten, _
                          Linie_Y_Trennunsschalter, _
                          Linie_X_Trennunsschalter_oben)

        ' A solid shaft continues from the linkage's lower end to the inner rectangle's bottom
        ' edge, where the lever symbol starts.
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                           Linie_Y_Trennunsschalter, _
                          Linie_X_Trennunsschalter_oben, _
                          Linie_Y_Trennunsschalter, _
                         p_ZeichenInDasInnereRechteck.Y + p_ZeichenInDasInnereRechteck.Height)

        'Linien zum Freischalter
        Dim Freischalter_abstand As Single = Breitedesreckteckes / 2
        ' The lever's offset is a tenth of the width, capped at a quarter of the vertical space
        ' between the inner and outer bottom edges.
        If Freischalter_abstand > ((p_ZeichenInDasAeusserRechteck.Height - p_ZeichenInDasInnereRechteck.Height) / 4) Then
            Freischalter_abstand = (p_ZeichenInDasAeusserRechteck.Height - p_ZeichenInDasInnereRechteck.Height) / 4
        End If

        ' The lever's total depth works out to four fifths of that space: half of
        ' DCFreischalterBreite, then the offset, then the other half. For example, a space of 50
        ' with width 100 gives offset 10, DCFreischalterBreite 30, a kink at +15, a bar at +40.
        Dim DCFreischalterBreite As Single = (p_ZeichenInDasAeusserRechteck.Height - p_ZeichenInDasInnereRechteck.Height) * 4 / 5 - Freischalter_abstand
        Dim DCFreischalterBreite_unten As Single = (p_ZeichenInDasInnereRechteck.Y + p_ZeichenInDasInnereRechteck.Height)
        Dim DCFreischalterBreite_niveau As Single = DCFreischalterBreite_unten + (DCFreischalterBreite / 2)
        Dim DCFreischalterBreite_niveau_unten_rechts_EX As Single = DCFreischalterBreite_niveau + (Freischalter_abstand / 2)
        Dim DCFreischalter_Y_mitte As Single = (Linie_Y_Trennunsschalter + (Freischalter_abstand / 2))

        Dim DCFreischalter_Y_mitte_unten As Single = (DCFreischalterBreite_niveau + Freischalter_abstand)
        Dim DCFreischalterBreite_UP_nah_unten_niveau As Single = (DCFreischalter_Y_mitte_unten + (DCFreischalterBreite / 2))


        ' The X ends of the closing bar, half an offset either side of the shaft.
        Dim DCFreischalter_Y_mitte_unten_Ex_links As Single = Linie_Y_Trennunsschalter - (Freischalter_abstand / 2)
        Dim DCFreischalter_Y_mitte_unten_Ex_rechts As Single = Linie_Y_Trennunsschalter + (Freischalter_abstand / 2)

        'Trennunsschalter senkrecht nach unten
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalterBreite_unten, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalterBreite_niveau)

        'Linie runter leicht versetzt
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalterBreite_niveau, _
                                                    DCFreischalter_Y_mitte, _
                                                    DCFreischalterBreite_niveau_unten_rechts_EX)
        ' Returns from the kink to the shaft line one full offset below its start, forming a short
        ' zigzag.
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                                    DCFreischalter_Y_mitte, _
                                                    DCFreischalterBreite_niveau_unten_rechts_EX, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalter_Y_mitte_unten)

        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalter_Y_mitte_unten, _
                                                    Linie_Y_Trennunsschalter, _
                                                    DCFreischalterBreite_UP_nah_unten_niveau)


        ' The horizontal bar closes the lever symbol at four fifths of the space below the inner
        ' rectangle.
        PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen,
                                                   DCFreischalter_Y_mitte_unten_Ex_links, _
                                                   DCFreischalterBreite_UP_nah_unten_niveau, _
                                                   DCFreischalter_Y_mitte_unten_Ex_rechts, _
                                                   DCFreischalterBreite_UP_nah_unten_niveau)


        'Kasten für alle bauteile 
        PrintEngine.doPrintRectangle(m_penBlack, p_ZeichenInDasAeusserRechteck.X, p_ZeichenInDasAeusserRechteck.Y, p_ZeichenInDasAeusserRechteck.Width, p_ZeichenInDasAeusserRechteck.Height)

        ' Unlike the other drawings, this one draws no debug outline.
        Return List_Schnittpunkte
    End Function

#End Region

#Region " --- Sub Procedure for Y-Splitter --- "

    ''' <summary>
    ''' Merges pairs of incoming strand ends that lie in the rectangle's vertical range into one
    ''' socket each, at the rectangle's right edge. Points outside that range are passed through
    ''' unchanged.
    ''' </summary>
    Private Function zeicheneYStecker(ByVal p_StartPunkte As List(Of PointF), _
                                      ByVal p_ZeichenInDasRechteck As RectangleF, _
                                      ByVal p_StufeVonLinks As Integer, _
                                      ByVal p_ZeichenSteckverbindung As Boolean, _
                                      ByVal p_SteckerBuchsenRechteck As RectangleF) As List(Of PointF)

        ' With no list there is nothing to sort or draw, so Nothing is returned and nothing is
        ' drawn.
        If p_StartPunkte Is Nothing Then
            Return Nothing
        End If


        p_StartPunkte.Sort(AddressOf ComparePunkteNachYPosition)
        ' Durchlaufe alle Punkte vom obersten zum untersten.
        Dim list_punkte As New List(Of PointF)

        'kopiert zuerst alle PV punkte welche nicht auf reihe1 und 2 sind
        For Each startpunkt As PointF In p_StartPunkte
            ' Points strictly above the top or below the bottom edge are copied first, in sorted
            ' order. Points on an edge count as inside.
            If startpunkt.Y > p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height OrElse _
                startpunkt.Y < p_ZeichenInDasRechteck.Y Then
                list_punkte.Add(startpunkt)
            End If
        Next

        ' --- Jeder dieser Strang-Anschlüsse benötigt zwei Stecker. Bereite dessen Zeichnung vor.
        For i As Integer = 0 To p_StartPunkte.Count - 2 Step 2
            ' referenz punkte können nicht kleiner als Rechteck werden sonst nächste Punkte
            If p_StartPunkte(i).Y > p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height Then
                ' Pairs are taken by index in the sorted list: 0 and 1, 2 and 3, and so on. The
                ' loop bound keeps i + 1 valid, and only the pair's first point is checked against
                ' the range. A final unpaired point inside the range is neither drawn nor
                ' returned.
                Continue For
            End If
            If p_StartPunkte(i).Y < p_ZeichenInDasRechteck.Y Then
                Continue For
            End If
            ' The merge point lies halfway between the pair in Y and a quarter of the rectangle's
            ' width to the right of the first point's X. For example, points at Y 100 and 120 with
            ' width 80 meet at Y 110, 20 to the right.
            Dim h_vMitte As Single = (p_StartPunkte(i + 1).Y - p_StartPunkte(i).Y) / 2 + p_StartPunkte(i).Y
            Dim x As Single = CSng(p_ZeichenInDasRechteck.Width * 0.25 + p_StartPunkte(i).X)

            'Linie von Startpunkt i nach x
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_StartPunkte(i).X, p_StartPunkte(i).Y, x, h_vMitte)
            'diagonale linie 
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_StartPunkte(i + 1).X, p_StartPunkte(i + 1).Y, x, h_vMitte)
            'Steckerbuche greift strom ab
            Dim X_Buchse As Single = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - p_SteckerBuchsenRechteck.Width
            'Damit Rechtecke der Zeichnungen nicht verschobben sind
            p_SteckerBuchsenRechteck.X = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - p_SteckerBuchsenRechteck.Width)
            ' The socket is centred on the merge height at the right edge. The parameter is a
            ' ByVal structure, so the caller's rectangle keeps its values.
            p_SteckerBuchsenRechteck.Y = CSng(h_vMitte - p_SteckerBuchsenRechteck.Height * 0.5)

            ' Socket points are added after all passed-through points and are not re-sorted, so
            ' the result is not ordered by Y overall.
            list_punkte.Add(ZeicheneBuchseSteckerOderKlemmpunkte(p_SteckerBuchsenRechteck, p_ZeichenSteckverbindung, True))
            'Linie für stecker
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, x, h_vMitte, X_Buchse, h_vMitte)
        Next


        ' Zeichenfläche für QDF-Dateien markieren
        If m_ZeicheneDebugausgabe Then
            ' Debug outline of the splitter area, drawn only when m_ZeicheneDebugausgabe is set.
            PrintEngine.doPrintRectangle(m_penBlackDotted, _
                                         p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, _
                                         p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
        End If

        ' Returns the passed-through points followed by one socket point per drawn pair.
        Return list_punkte
    End Function


#End Region

#End Region

End Class
End Namespace
