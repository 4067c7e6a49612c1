' Draws the DC wiring plan of one interconnection: the PV strings, two line-merging zones, the DC
' disconnector and the inverter, all laid out around a vertical centre held in class fields. The
' method places string rectangles alternately below and above that centre and collects the
' connection points and label rectangles the string drawer yields. It then sorts them top to
' bottom so that labels and terminal-group IDs line up by index. When there are more strings than
' m_MaxAnzahlStraenge, only the outer strings are drawn and an ellipsis marks the gap. The sorted
' points then pass through a nested chain that merges the lines, draws the disconnector, merges
' again and ends at the inverter.
Imports Galnelio.Auslegung
Imports Galnelio.Typ

Namespace Galnelio.PVscout


    ' ******************************************************************************
    '                           Zeichnen von DC Doks
    ' ******************************************************************************
    Partial Public Class PrintRangeDCPlan
        Inherits PrintRange


        ''' <summary>
        ''' Expects the layout fields to be set already, and needs p_Verschaltung with non-null
        ''' Anschlussklemmen, DCFreischalter.Freischalter and Wechselrichter, because all of them
        ''' are dereferenced without checks.
        ''' </summary>
        Private Sub druckeVerschaltungPVGundDCFundWR(ByVal p_DruckeInRechteck As RectangleF, ByVal p_Verschaltung As Verschaltung)
            Dim anzahlStraenge As Integer = p_Verschaltung.Anschlussklemmen.AnzahlStraengeGesamt
            Dim widthInnenDCF As Single = m_HightDCF
            Dim heightZusammenfuehrung1 As Single = p_DruckeInRechteck.Height
            Dim heightZusammenfuehrung4 As Single = p_DruckeInRechteck.Height
            Dim yPosDCF As Single = m_XposMitteBezugsRechteck - m_HightWR / 2
            Dim yPosZusammenfuehrung1 As Single = p_DruckeInRechteck.Y
            Dim yPosZusammenfuehrung4 As Single = p_DruckeInRechteck.Y

            ' ###################################
            '         Rechtecke einzeichen
            '####################################
            Dim rectangleZusammenfuehrung1 As New RectangleF(m_xPosleitungszusammenFuehrung1, yPosZusammenfuehrung1, m_WidthletungszusammenFuehrung, heightZusammenfuehrung1)
            Dim rectangleZusammenfuehrung4 As New RectangleF(m_xPosleitungszusammenFuehrung4, yPosZusammenfuehrung4, m_WidthletungszusammenFuehrung, heightZusammenfuehrung4)
            Dim p_rectangleDCF As New RectangleF(m_xPosDCF, yPosDCF, m_WidthDCF, m_HightDCF)
            ' INNERES DCF
            Dim p_rectangleDCFinnen As New RectangleF(m_xPosDCF, yPosDCF, widthInnenDCF, m_HightInnenDCF)

            'Strang einzeichen
            Dim p_rectangleStrang As RectangleF
            ' With several strings the first slot starts one string height below the centre, and
            ' with a single string only half a height below it.
            If anzahlStraenge > 1 Then
                p_rectangleStrang = New RectangleF(m_XPosStaenge, CSng(m_XposMitteBezugsRechteck + m_HightStraengeOhneYST), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
            Else
                p_rectangleStrang = New RectangleF(m_XPosStaenge, CSng(m_XposMitteBezugsRechteck + m_HightStraengeOhneYST / 2), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
            End If

            Dim p_rectangleWR As New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWR)
            Dim rectangleWRMitDCF As New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWRMitDCF)

            Dim p_punkteListe As New List(Of PointF)
            Dim zeichenDCF As Boolean = True
            Dim legtAnDCFam_Wechselrichter_An As Boolean = True
            ' The disconnector counts as sitting on the inverter unless the inverter's connection
            ' type is KLEMME or UNBEKANNT; this flag is handed to ZeichneWechselrichter at the
            ' end.
            If p_Verschaltung.Wechselrichter.Anschlussart = Anschluss.KLEMME OrElse p_Verschaltung.Wechselrichter.Anschlussart = Anschluss.UNBEKANNT Then
                legtAnDCFam_Wechselrichter_An = False
            End If

            'Liste mit Rechteecken vom PVG 
            Dim listStraenge As New List(Of RectangleF)
            'Liste mit Namen der Strangbezeichnung vom PVG
            Dim listTextStr As New List(Of RectangleF)

            Dim richtung As Boolean = True

            ' At or below the maximum every string gets its own slot; above it the else branch
            ' draws only as many slots as the maximum and leaves out the middle.
            If anzahlStraenge <= m_MaxAnzahlStraenge Then

                '#########################################################
                '     Strang einzeichnen
                '########################################################
                For index As Integer = 0 To anzahlStraenge - 1
                    ' The offset grows by index while its sign alternates, so the strings spread
                    ' outward from the start Y0: Y0, Y0-h, Y0+h, Y0-2h, Y0+2h and so on, with h =
                    ' m_HightStraengeOhneYST.
                    If richtung Then
                        p_rectangleStrang.Y = CSng(p_rectangleStrang.Y + index * m_HightStraengeOhneYST)
                    Else
                        p_rectangleStrang.Y = CSng(p_rectangleStrang.Y - index * m_HightStraengeOhneYST)
                    End If
                    richtung = Not richtung
                    ' listStraenge and listTextStr are passed into the call, and afterwards the
                    ' label loop reads them as the name and text slots of each drawn string.
                    For Each p_punkte As PointF In zeichenEinenStrangmitAnschluss(p_rectangleStrang, zeichenDCF, listStraenge, listTextStr)
                        p_punkteListe.Add(p_punkte)
                    Next
                Next

                ' Drawing order zigzags around the centre, so both lists are sorted by Y to put
                ' index 0 at the top and number the labels from top to bottom.
                listStraenge.Sort(AddressOf CompareRechteckeNachYPosition)
                listTextStr.Sort(AddressOf CompareRechteckeNachYPosition)

                ' ID Nenner- Elemente
                Dim ListeNennerIds As New List(Of Integer)
                ' Builds one entry per string: the group ID is repeated AnzahlStraenge times for
                ' each group with a non-zero ID. Its count must reach listStraenge.Count, or
                ' ListeNennerIds(index) below goes out of range.
                For indexGruppe As Integer = 0 To p_Verschaltung.Anschlussklemmen.ToArray().GetLength(0) - 1
                    If p_Verschaltung.Anschlussklemmen IsNot Nothing AndAlso p_Verschaltung.Anschlussklemmen(indexGruppe) IsNot Nothing AndAlso p_Verschaltung.Anschlussklemmen(indexGruppe).ID <> 0 Then
                        For indexStrang As Integer = 0 To p_Verschaltung.Anschlussklemmen(indexGruppe).AnzahlStraenge - 1
                            ListeNennerIds.Add(p_Verschaltung.Anschlussklemmen(indexGruppe).ID)
                        Next
                    End If
                Next

                ' Strangbezeichnungen
                For index As Integer = 0 To listStraenge.Count - 1
                    ' The name label is the position number followed by 1, and the text label is
                    ' the position number followed by the string's group ID, e.g. "2" and "7" for
                    ' the second string in group 7.
                    ZeicheneStringInRechteck(CStr(index + 1) & "" & CStr(1), listStraenge(index), 1, 1, Nothing)
                    ZeicheneStringInRechteck(CStr(index + 1) & "" & CStr(ListeNennerIds(index)), listTextStr(index), 1, 1, Nothing)
                Next

            Else
                Dim anzahlOben As Integer = 0
                Dim anzahlUnten As Integer = 0
                ' Slots 0 and 1, the two nearest the centre, are laid out but not drawn, so
                ' maxIndex - 1 strings appear in total.
                Dim maxIndex As Integer = CInt(Int(m_MaxAnzahlStraenge - 1))

                '#########################################################
                '     Strang einzeichnen, mittlere Straenge auslassen
                '########################################################
                For indexAnzeige As Integer = 0 To maxIndex
                    If richtung Then
                        p_rectangleStrang.Y = CSng(p_rectangleStrang.Y + indexAnzeige * m_HightStraengeOhneYST)
                    Else
                        p_rectangleStrang.Y = CSng(p_rectangleStrang.Y - indexAnzeige * m_HightStraengeOhneYST)
                    End If
                    ' Strings moved with richtung True land below the centre and count into
                    ' anzahlUnten, the others into anzahlOben. With m_MaxAnzahlStraenge = 6,
                    ' slots 2..5 give anzahlOben = 2 and anzahlUnten = 2.
                    If indexAnzeige > 1 Then
                        If richtung Then
                            anzahlUnten += 1
                        Else
                            anzahlOben += 1
                        End If
                        For Each p_punkt As PointF In zeichenEinenStrangmitAnschluss(p_rectangleStrang, zeichenDCF, listStraenge, listTextStr)
                            p_punkteListe.Add(p_punkt)
                        Next
                    ElseIf indexAnzeige = 0 Then
                        ' The ellipsis is drawn once, two string heights tall, centred
                        ' horizontally on the string column at the vertical centre where the two
                        ' skipped slots lie.
                        ZeichneAuslassungspunkte(CSng(m_HightStraengeOhneYST * 2), m_XPosStaenge + m_WidthStaenge / 2, m_XposMitteBezugsRechteck)
                    End If
                    richtung = Not richtung
                Next

                Dim listeIds As New List(Of Integer)
                Dim anzahlAngezeigt As Integer = anzahlOben + anzahlUnten
                ' With 10 strings and a maximum of 6, two are shown above and two below, so
                ' anzahlAusgelassen = 6.
                Dim anzahlAusgelassen As Integer = anzahlStraenge - anzahlAngezeigt
                Dim zaehlerStraenge As Integer = 0
                For indexGruppe As Integer = 0 To p_Verschaltung.Anschlussklemmen.ToArray().GetLength(0) - 1
                    If p_Verschaltung.Anschlussklemmen IsNot Nothing AndAlso p_Verschaltung.Anschlussklemmen(indexGruppe) IsNot Nothing AndAlso p_Verschaltung.Anschlussklemmen(indexGruppe).ID <> 0 Then
                        For indexStrang As Integer = 0 To p_Verschaltung.Anschlussklemmen(indexGruppe).AnzahlStraenge - 1
                            zaehlerStraenge += 1
                            ' Counting strings in group order, the first anzahlOben keep their IDs
                            ' for the top slots and the last anzahlUnten for the bottom slots.
                            ' This matches the sorted rectangles, whose upper anzahlOben entries
                            ' come first.
                            If zaehlerStraenge <= anzahlOben Then
                                listeIds.Add(p_Verschaltung.Anschlussklemmen(indexGruppe).ID)
                            End If
                            If zaehlerStraenge > anzahlStraenge - anzahlUnten Then
                                listeIds.Add(p_Verschaltung.Anschlussklemmen(indexGruppe).ID)
                            End If
                        Next
                    End If
                Next

                listStraenge.Sort(AddressOf CompareRechteckeNachYPosition)
                listTextStr.Sort(AddressOf CompareRechteckeNachYPosition)

                ' Strangbezeichnungen
                For index As Integer = 0 To listStraenge.Count - 1
                    ' Top labels keep their position. Bottom labels are shifted by the skipped
                    ' count, so in the 10-of-6 example indices 2 and 3 become strings 9 and 10.
                    If index + 1 <= anzahlOben Then
                        ZeicheneStringInRechteck(CStr(index + 1) & "" & CStr(1), listStraenge(index), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(index + 1) & "" & CStr(listeIds(index)), listTextStr(index), 1, 1, Nothing)
                    Else
                        ZeicheneStringInRechteck(CStr(index + 1 + anzahlAusgelassen) & "" & CStr(1), listStraenge(index), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(index + 1 + anzahlAusgelassen) & "" & CStr(listeIds(index)), listTextStr(index), 1, 1, Nothing)
                    End If
                Next
            End If

            ' Points are sorted by Y so that the merging step receives the lines in top-to-bottom
            ' order.
            p_punkteListe.Sort(AddressOf ComparePunkteNachYPosition)

            ' Zeichnen von Verschaltungselementen vom PVG zum Wechselrichter
            ' Zusammenführung, DC Freischalter und Wechselrichter
            If p_punkteListe.Count > 0 Then
                ' Innermost first: the string points are merged in zone 1 onto twice the
                ' disconnector's input count, then the disconnector is drawn. Its output is merged
                ' in zone 4 onto twice the inverter's connection count, and the inverter is drawn
                ' last. If no string was drawn, nothing is drawn.
                ZeichneWechselrichter(
                    FuereLeitungenZusammen(
                        ZeichenDCFreischalter(
                            FuereLeitungenZusammen(p_punkteListe, rectangleZusammenfuehrung1, p_rectangleDCFinnen, p_Verschaltung.DCFreischalter.Freischalter.AnzahlEingaenge * 2, -1, 0),
                            p_rectangleDCFinnen, p_rectangleDCF, p_Verschaltung.DCFreischalter.Freischalter.AnzahlEingaenge * 2),
                        rectangleZusammenfuehrung4, p_rectangleWR, p_Verschaltung.Wechselrichter.AnzahlAnschluesse * 2, -1, 0),
                    p_rectangleWR, p_Verschaltung.Wechselrichter.AnzahlAnschluesse * 2, legtAnDCFam_Wechselrichter_An, False)
            End If

        End Sub


    End Class

End Namespace
