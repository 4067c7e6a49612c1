' Draws the parts of a DC wiring plan onto PrintEngine: a string shown as two module frames joined
' by an interrupted line, plug or terminal connectors, plus and minus marks, three dots, and text
' fitted to a rectangle. zeichenEinenStrangmitAnschluss puts these parts together. It places the
' string in the upper middle of its rectangle through ZeicheneStrang, runs the positive wire right
' to an upper connector and the negative wire around the left side to a lower connector, and
' returns both connector end points. Label rectangles for the first and last module are appended
' to ByRef lists supplied by the caller. Each drawing method also outlines its rectangle with a
' dotted pen when m_ZeicheneDebugausgabe is set.
Option Strict On
Option Explicit On

Imports Galnelio.PVscout.SolarEdge
Imports GalneLio.Helper
Imports Galnelio.Anlage.Strang
Imports Galnelio.Anlage
Imports Galnelio.Translation

Namespace Galnelio.PVscout
    Partial Public Class PrintRangeDCPlan
        Inherits PrintRange

#Region "Fonts"
#End Region


#Region "Pens"
#End Region

#Region "Print Strang"


        ''' <summary>
        ''' Every position is a fraction of the given rectangle R, so the drawing scales with R.
        ''' Example R = (0,0,120,60): string box (30,0,60,30), connector side 60/6 = 10, upper wire
        ''' at y 15, lower wire at y 45, connector squares at x 110, returned points (120,15) and
        ''' (120,45).
        ''' </summary>
        Private Function zeichenEinenStrangmitAnschluss(ByVal p_ZeichenInDasRechteck As RectangleF, ByVal p_ZeichenSteckverbindung As Boolean, ByRef p_Anfangsbeschriftung As List(Of RectangleF), ByRef p_Endbeschriftung As List(Of RectangleF)) As List(Of PointF)

            'Bestimme das Anfangsrechteck: das Anfangsrechteck ist ein Anteil (50%) des InDasRechtech. Der Anteil kann gleichmäßig verteilt sein in beiden richtungen 
            Dim AnfangsRechteck As RectangleF = New RectangleF(CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25),
                                                               p_ZeichenInDasRechteck.Y,
                                                               CSng(p_ZeichenInDasRechteck.Width * 0.5),
                                                               CSng(p_ZeichenInDasRechteck.Height * 0.5))
            Dim StrangRechteck As RectangleF
            Dim VerbindungsPunkte As List(Of PointF) = New List(Of PointF)

            ' The string is drawn first, so its two label rectangles are in the lists before any
            ' connector is drawn.
            ZeicheneStrang(AnfangsRechteck, p_Anfangsbeschriftung, p_Endbeschriftung)


            ' Connector side is H/6 (a quarter of the height times two thirds), which keeps the
            ' square inside the quarter-height band around each wire.
            Dim VerbindungsPunktlaenge As Single = CSng(p_ZeichenInDasRechteck.Height * 0.25 * 2 / 3)
            ' Right edge of the string box, which is also the right edge of the right module frame
            ' that ZeicheneStrang draws.
            Dim StrangEndeX As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.75)
            ' Puts the connector square flush with R's right edge, so the returned end points lie
            ' exactly on X + Width.
            Dim VerbindungspunktOben_X As Single = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width - VerbindungsPunktlaenge
            ' Vertical middle of the string box, the same height as YMitte inside ZeicheneStrang,
            ' so the wire meets the module line level.
            Dim VerbindungspunktOben_Y As Single = CSng(p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height * 0.25)
            Dim VerbindungspunktUnten_X As Single

            ' Square of side L centred vertically on the upper wire; the lower connector reuses it
            ' by changing only X and Y.
            StrangRechteck = New RectangleF(CSng(VerbindungspunktOben_X),
                                                                        CSng(VerbindungspunktOben_Y - VerbindungsPunktlaenge * 0.5),
                                                                        CSng(VerbindungsPunktlaenge),
                                                                        CSng(VerbindungsPunktlaenge))

            Dim endpunktOben As PointF = ZeicheneBuchseSteckerOderKlemmpunkte(StrangRechteck, p_ZeichenSteckverbindung, True)

            'Zeichne Plus-Minus Zeichen im anterm Strang

            Dim ZeichnePlusMinus As RectangleF = New RectangleF(CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.8),
                                                        CSng(VerbindungspunktOben_Y - AnfangsRechteck.Height * 2 / 6),
                                                        CSng(AnfangsRechteck.Height / 5),
                                                        CSng(AnfangsRechteck.Height / 5))


            ' The plus mark sits at 80% of R's width, H/6 above the upper wire, with side H/10; in
            ' the example its box is (96,5,6,6).
            ZeichnePlusOderMinus(ZeichnePlusMinus, True)

            ' Positive wire from the string's right end to the left side of the upper connector.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, StrangEndeX, VerbindungspunktOben_Y, VerbindungspunktOben_X, VerbindungspunktOben_Y)


            ' An X coordinate, the left edge of the string box, where the negative wire leaves the
            ' left module.
            Dim ZuErgaenzendeLaenge As Single = CSng(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 0.25)
            Dim VerbindungspunktOben_START_X As Single = p_ZeichenInDasRechteck.X
            Dim VerbindungspunktUnten_END_X As Single = VerbindungspunktOben_START_X
            Dim VerbindungspunktUnten_START_X As Single

            ' Negative wire runs left from the string box to R's left edge at the upper wire
            ' height.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, ZuErgaenzendeLaenge, VerbindungspunktOben_Y, VerbindungspunktOben_START_X, VerbindungspunktOben_Y)

            VerbindungspunktUnten_START_X = VerbindungspunktUnten_END_X
            Dim VerbindungspunktUnten_Y As Single = CSng(p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height * 0.75)


            ' Vertical run down R's left edge, from the upper wire height to three quarters of R's
            ' height.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, VerbindungspunktUnten_START_X, VerbindungspunktOben_Y, VerbindungspunktUnten_END_X, VerbindungspunktUnten_Y)


            VerbindungspunktUnten_X = VerbindungspunktOben_X


            ' Only the position changes; width and height stay L.
            StrangRechteck.X = CSng(VerbindungspunktUnten_X)
            StrangRechteck.Y = CSng(VerbindungspunktUnten_Y - VerbindungsPunktlaenge * 0.5)

            ' Same X and size as the plus mark, moved to the lower wire so the two marks line up
            ' in a column.
            Dim ZeichnePlusMinus2 As RectangleF = New RectangleF(ZeichnePlusMinus.X,
                                                        CSng(VerbindungspunktUnten_Y - AnfangsRechteck.Height * 2 / 6),
                                                        ZeichnePlusMinus.Width,
                                                        ZeichnePlusMinus.Height)


            ZeichnePlusOderMinus(ZeichnePlusMinus2, False)

            Dim endpunktUnten As PointF = ZeicheneBuchseSteckerOderKlemmpunkte(StrangRechteck, p_ZeichenSteckverbindung, True)

            ' Lower horizontal run from R's left edge across to the lower connector, which
            ' completes the negative wire.
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, VerbindungspunktUnten_START_X, VerbindungspunktUnten_Y, VerbindungspunktUnten_X, VerbindungspunktUnten_Y)


            ' The upper (plus) end point is added first, then the lower (minus) one.
            VerbindungsPunkte.Add(endpunktOben)
            VerbindungsPunkte.Add(endpunktUnten)

            If (m_ZeicheneDebugausgabe) Then
                PrintEngine.doPrintRectangle(m_penBlackDotted, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
            End If
            Return VerbindungsPunkte

        End Function

#End Region

#Region "zeichne einzelne Elemente"
        ''' <summary>
        ''' Divides the box horizontally 40% / 20% / 40%: two module frames on the outer parts and a
        ''' gap between them. Example width 60 at x 30: frames 24 wide at x 30 and 66, gap 12 from
        ''' 54 to 66, line pieces 54–57 and 63–66 at mid-height.
        ''' </summary>
        Private Sub ZeicheneStrang(ByVal p_ZeichenInDasRechteck As RectangleF, ByRef p_Anfangsbeschriftung As List(Of RectangleF), ByRef p_Endbeschriftung As List(Of RectangleF))


            Dim widthRahmen, heightRahmen As Single
            Dim XLinkerRahmen, XRechterRahmen, YRahmen As Single
            Dim breiteZwischenraum As Single
            Dim XLinieLinksAnfang, XLinieLinksEnde As Single
            Dim XLinieRechtsAnfang, XLinieRechtsEnde As Single
            Dim YMitte As Single
            Dim LinkerRahmen, RechterRahmen As RectangleF
            Dim RechteckOberenAnfangspunkt, RechteckOberenEndpunkt As RectangleF
            Dim PunktLinks, PunktRechts As PointF

            'Bestimme die Rahmen des ersten und des letzten Moduls:
            widthRahmen = p_ZeichenInDasRechteck.Width * 4 / 10
            heightRahmen = p_ZeichenInDasRechteck.Height
            XLinkerRahmen = p_ZeichenInDasRechteck.X
            XRechterRahmen = p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width * 6 / 10
            YRahmen = p_ZeichenInDasRechteck.Y

            ' Bestimme die Grösse der Linien;
            breiteZwischenraum = p_ZeichenInDasRechteck.Width - 2 * widthRahmen
            XLinieLinksAnfang = p_ZeichenInDasRechteck.X + widthRahmen
            XLinieLinksEnde = CSng(p_ZeichenInDasRechteck.X + widthRahmen + breiteZwischenraum * 0.25)
            YMitte = p_ZeichenInDasRechteck.Y + heightRahmen / 2
            XLinieRechtsAnfang = CSng(p_ZeichenInDasRechteck.X + widthRahmen + breiteZwischenraum * 0.75)
            XLinieRechtsEnde = p_ZeichenInDasRechteck.X + widthRahmen + breiteZwischenraum

            LinkerRahmen = New RectangleF(XLinkerRahmen, YRahmen, widthRahmen, heightRahmen)
            RechterRahmen = New RectangleF(XRechterRahmen, YRahmen, widthRahmen, heightRahmen)

            PunktLinks = New PointF(XLinieLinksEnde, YMitte)
            PunktRechts = New PointF(XLinieRechtsAnfang, YMitte)

            ZeichneModul(LinkerRahmen)
            ZeichneModul(RechterRahmen)

            'Bestimme die Beschriftungsbereiche:
            RechteckOberenAnfangspunkt = New RectangleF(CSng(LinkerRahmen.X + 0.25 * LinkerRahmen.Width), LinkerRahmen.Y, CSng(0.75 * LinkerRahmen.Width), LinkerRahmen.Height)
            ' Each label area is the right three quarters of its module frame at full height,
            ' which leaves the left quarter free.
            RechteckOberenEndpunkt = New RectangleF(CSng(RechterRahmen.X + 0.25 * RechterRahmen.Width), RechterRahmen.Y, CSng(0.75 * RechterRahmen.Width), RechterRahmen.Height)

            ' Because the lists are ByRef, a list created here for a Nothing argument is passed
            ' back to the caller; each call appends one rectangle to each list, so repeated calls
            ' add one entry per string.
            If (p_Anfangsbeschriftung Is Nothing) Then p_Anfangsbeschriftung = New List(Of RectangleF)
            If (p_Endbeschriftung Is Nothing) Then p_Endbeschriftung = New List(Of RectangleF)

            p_Anfangsbeschriftung.Add(RechteckOberenAnfangspunkt)
            p_Endbeschriftung.Add(RechteckOberenEndpunkt)

            ' Unterbrechung zwischen den Modulen
            ZeichneUnterbrechung(PunktLinks, p_ZeichenInDasRechteck.Height / 6, XLinieLinksEnde - XLinieLinksAnfang - (XLinieLinksEnde - XLinieLinksAnfang) / 2)
            ' Interruption marks sit at the inner end of each line piece with height H/6; the
            ' third argument is half the piece length, 1.5 in the example.
            ZeichneUnterbrechung(PunktRechts, p_ZeichenInDasRechteck.Height / 6, XLinieRechtsEnde - XLinieRechtsAnfang - (XLinieRechtsEnde - XLinieRechtsAnfang) / 2)

            ' Verbindung

            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, XLinieLinksAnfang, YMitte, XLinieLinksEnde, YMitte)
            PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, XLinieRechtsAnfang, YMitte, XLinieRechtsEnde, YMitte)

            If m_ZeicheneDebugausgabe Then
                PrintEngine.doPrintRectangle(m_penBlackDotted, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
            End If

            Return
        End Sub

        ''' <summary>
        ''' Both variants return the middle of the rectangle's right edge, where the outgoing wire
        ''' ends. All callers in this file pass True for P_KlemmPunktAngeschlossen.
        ''' </summary>
        Private Function ZeicheneBuchseSteckerOderKlemmpunkte(ByVal p_ZeichenInDasRechteck As RectangleF, ByVal p_ZeichenSteckverbindung As Boolean, Optional ByVal P_KlemmPunktAngeschlossen As Boolean = True) As PointF
            Dim X_Startpunkt As Single, Y_Startpunkt As Single, heightRechteck As Single

            ' Plug variant: doPrintArc gets a box of side H with -90 and -180 only when attached.
            ' Then comes a light grey slot H/2 wide and H/5 tall, centred vertically and H/5 in
            ' from the left, with a line from its right end to the edge. For a 10×10 square the
            ' slot is (2,4,5,2) relative and the line runs from x 7 to 10 at y 5.
            If (p_ZeichenSteckverbindung) Then
                'Zeichne Steckverbindung
                heightRechteck = CSng(p_ZeichenInDasRechteck.Height / 2)

                ' Wenn der KlemmPunkt nicht angeschlossen ist, dann wird nur die Steckverbindungshuelle gezeichnet.
                If P_KlemmPunktAngeschlossen Then
                    PrintEngine.doPrintArc(m_Druck_DCAnschlussplan_Pen, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, heightRechteck * 2, heightRechteck * 2, -90, -180)
                End If

                ' zeichne Anschlussdosenbuchse:

                Dim matchbuchsenausschnitt As RectangleF = New RectangleF(p_ZeichenInDasRechteck.X + heightRechteck * 2 / 5, p_ZeichenInDasRechteck.Y + heightRechteck * 4 / 5, heightRechteck, heightRechteck * 2 / 5)

                PrintEngine.doPrintRectangle(ErzeugeResource_Brush_Hellgrau, matchbuchsenausschnitt)

                'Mache eine Verlängerung bis zum rechten Rand

                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, matchbuchsenausschnitt.X + matchbuchsenausschnitt.Width, matchbuchsenausschnitt.Y + matchbuchsenausschnitt.Height / 2, (p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width), matchbuchsenausschnitt.Y + matchbuchsenausschnitt.Height / 2)

            Else
                'Zeichne Klemmpunkt. Den Kreis bestimmen:

                heightRechteck = CSng(p_ZeichenInDasRechteck.Height / 8)

                ' Terminal variant: a circle of diameter H/4 at the left edge, centred vertically,
                ' filled only when attached; the line starts at its right side. For side 10 the
                ' circle is at y 3.75 with diameter 2.5, and the line runs from 2.5 to 10.
                X_Startpunkt = p_ZeichenInDasRechteck.X
                Y_Startpunkt = CSng(p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height / 2 - heightRechteck)

                PrintEngine.doPrintCircle(m_Druck_DCAnschlussplan_Pen, X_Startpunkt, Y_Startpunkt, heightRechteck * 2, heightRechteck * 2)

                ' angeschlossener Klemmpunkt wird ausgefüllt

                If P_KlemmPunktAngeschlossen Then
                    PrintEngine.doFillCircle(ErzeugeResource_Brush_Hellgrau, X_Startpunkt, Y_Startpunkt, heightRechteck * 2, heightRechteck * 2)
                End If

                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_ZeichenInDasRechteck.X + 2 * heightRechteck, p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height / 2, p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height / 2)

            End If

            If m_ZeicheneDebugausgabe Then
                PrintEngine.doPrintRectangle(m_penBlackDotted, p_ZeichenInDasRechteck.X, p_ZeichenInDasRechteck.Y, p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Height)
            End If

            Dim EndPunktOben As PointF
            ' The point is the same for both variants and does not depend on
            ' P_KlemmPunktAngeschlossen.
            EndPunktOben = New PointF(p_ZeichenInDasRechteck.X + p_ZeichenInDasRechteck.Width, p_ZeichenInDasRechteck.Y + p_ZeichenInDasRechteck.Height / 2)

            Return EndPunktOben
        End Function

        ''' <summary>
        ''' The integers are cast to StringAlignment, where 0 is Near, 1 Center and 2 Far, so the
        ''' defaults centre the text both ways.
        ''' </summary>
        Private Sub ZeicheneStringInRechteck(ByVal p_String As String, ByVal p_ZeichenInDasRechteck As RectangleF,
                                             Optional ByVal p_LineAlignment As Integer = 1,
                                             Optional ByVal p_Alignment As Integer = 1,
                                             Optional ByVal font As Font = Nothing)

            Dim StringFormat As StringFormat
            Dim sizeF As Font = Nothing
            StringFormat = New StringFormat
            StringFormat.LineAlignment = CType(p_LineAlignment, StringAlignment)
            StringFormat.Alignment = CType(p_Alignment, StringAlignment)
            If (font Is Nothing) Then
                ' The fit is checked for the first character only, not the whole string;
                ' Substring(0, 1) needs a non-empty string and throws on an empty one.
                sizeF = getFont(p_ZeichenInDasRechteck.Height, p_ZeichenInDasRechteck.Width, p_String.Substring(0, 1))
            Else
                sizeF = font
            End If
            ' When no font fits, nothing is drawn and no error is raised.
            If sizeF IsNot Nothing Then
                'Zeichne den String
                PrintEngine.doPrintString(p_String, sizeF, p_ZeichenInDasRechteck, StringFormat)
            End If
            ' The StringFormat is created on each call and disposed here; the font is not disposed
            ' because it comes from fields or the caller.
            StringFormat.Dispose()

        End Sub

        ''' <summary>
        ''' Tries the candidates in the listed order, from m_fontArial16Regular to
        ''' m_fontArial2Regular, and returns the first whose measured text fits both limits, or
        ''' Nothing if none does. Example: if the 16 and 13 fonts measure wider than p_MaxWith but
        ''' 12 fits, the 12 font is returned.
        ''' </summary>
        Private Function getFont(ByVal p_MaxHigth As Single, ByVal p_MaxWith As Single, ByVal p_String As String) As Font

            Dim toTestSchriftArtList As List(Of Font)
            toTestSchriftArtList = New List(Of Font)
            toTestSchriftArtList.Add(Me.m_fontArial16Regular)
            toTestSchriftArtList.Add(Me.m_fontArial13Regular)
            toTestSchriftArtList.Add(Me.m_fontArial12Regular)
            toTestSchriftArtList.Add(Me.m_fontArial10Regular)
            toTestSchriftArtList.Add(Me.m_fontArial8Regular)
            toTestSchriftArtList.Add(Me.m_fontArial6Regular)
            toTestSchriftArtList.Add(Me.m_fontArial4Regular)
            toTestSchriftArtList.Add(Me.m_fontArial2Regular)
            For Each toTestSchrift As Font In toTestSchriftArtList
                ' Both bounds are inclusive; the string is measured separately for width and
                ' height.
                If ((p_MaxWith >= PrintEngine.MeasureString(p_String, toTestSchrift).Width) AndAlso (p_MaxHigth >= PrintEngine.MeasureString(p_String, toTestSchrift).Height)) Then
                    Return toTestSchrift
                End If
            Next
            Return Nothing
        End Function

#End Region

#Region "Punkte"

        ''' <summary>
        ''' Draws three filled dots in a vertical column centred on the given point. The spacing is
        ''' p_MaxAbstand/4 and the diameter is a quarter of that. For 40, the dots have diameter 2.5
        ''' and centres at y−10, y and y+10, so they span half of p_MaxAbstand.
        ''' </summary>
        Private Sub ZeichenDreiPunkte(ByVal p_MaxAbstand As Single, ByVal p_xPosition As Single, ByVal p_yStartPositionMitte As Single)

            Dim minZweiPunkteAbstand As Single
            Dim circleXStartPunkt As RectangleF

            minZweiPunkteAbstand = p_MaxAbstand / 4

            Dim Breite As Single = minZweiPunkteAbstand / 4

            'mittlerer Punkt:

            circleXStartPunkt = New RectangleF(p_xPosition - Breite / 2, p_yStartPositionMitte - Breite / 2, Breite, Breite)

            PrintEngine.doPrintCircle(m_Druck_DCAnschlussplan_Pen, circleXStartPunkt)
            PrintEngine.doFillCircle(ErzeugeResource_Brush_Hellgrau, circleXStartPunkt)

            'unterer Punkt:
            circleXStartPunkt.Y = circleXStartPunkt.Y + minZweiPunkteAbstand
            PrintEngine.doPrintCircle(m_Druck_DCAnschlussplan_Pen, circleXStartPunkt)
            PrintEngine.doFillCircle(ErzeugeResource_Brush_Hellgrau, circleXStartPunkt)

            'oberer Punkt:
            circleXStartPunkt.Y = circleXStartPunkt.Y - 2 * minZweiPunkteAbstand
            ' Moving down one spacing and then up two puts this dot one spacing above the middle
            ' one.
            PrintEngine.doPrintCircle(m_Druck_DCAnschlussplan_Pen, circleXStartPunkt)
            PrintEngine.doFillCircle(ErzeugeResource_Brush_Hellgrau, circleXStartPunkt)

            Return

        End Sub
#End Region
        ''' <summary>
        ''' Sorts points by ascending Y and ignores X; its signature matches Comparison(Of PointF),
        ''' so it can be passed to List.Sort. If either Y is NaN, all three tests fail and the final
        ''' line returns Nothing, which is 0 as an Integer.
        ''' </summary>
        Private Function ComparePunkteNachYPosition(ByVal x As PointF, ByVal y As PointF) As Integer


            If x.Y < y.Y Then
                Return -1
            ElseIf x.Y = y.Y Then
                Return 0
            ElseIf x.Y > y.Y Then
                Return 1
            End If
            Return Nothing

        End Function
    End Class

End Namespace
