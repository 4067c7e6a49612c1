' Draws the DC wiring diagram of one Verschaltung as a chain: PV strings in pairs, then Y
' connectors, a DC disconnect and the inverter, each placed in a rectangle built from the class's
' m_ layout fields. druckeVerschaltungPVGundYSundDCFundWR builds these rectangles and draws the
' strings while collecting their connection points. It then labels each string with its number and
' input, and passes the points through zeicheneYStecker, FuereLeitungenZusammen,
' ZeichenDCFreischalter, FuereLeitungenZusammen and ZeichneWechselrichter, each call taking what
' the previous one returned. With more strings than m_MaxAnzahlStraenge, a three-dot marker takes
' one slot and the labels skip the strings that are not drawn.
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Serialisation
Imports Infragistics2.Documents.Report.Text


Namespace Galnelio.PVscout

    Partial Public Class PrintRangeDCPlan
        Inherits Galnelio.PVscout.PrintRange


#Region "Felder"






















#End Region


        ''' <summary>
        ''' Draws into p_DruckeInRechteck. Two paths do the drawing: one draws every string when the
        ''' count fits m_MaxAnzahlStraenge, the other draws a marker and only part of the strings.
        ''' Both fill listeDerAnschluesse and the two label-rectangle lists, which the final chain
        ''' and the labelling then read.
        ''' </summary>
        Private Sub druckeVerschaltungPVGundYSundDCFundWR(ByVal p_DruckeInRechteck As RectangleF, _
                                      ByVal p_Verschaltung As Verschaltung)


            Dim leereRechtecke As List(Of RectangleF)
            Dim anzahlStraenge As Integer
            Dim rechteckDCF As RectangleF
            Dim rechteckMittelstueck As RectangleF
            Dim Wechedasrechteck As List(Of RectangleF)
            Dim listeDerAnschluesse As List(Of PointF)

            Dim höheleitung1 As Single
            Dim höheleitung4 As Single
            Dim hoeheYSTeist As Single

            Dim vollstaendigeAnzeigeDerPotentialmoeglich As Boolean
            Dim leitungszusammenFuehrung1 As RectangleF
            Dim leitungszusammenFuehrung4 As RectangleF
            Dim rechtekStaenge As RectangleF
            Dim rechteckYStecker As RectangleF
            Dim rechteckAllerStraenge As RectangleF

            Dim istPlusAufHalbe As Boolean
            Dim mitAnschlussStecker As Boolean
            Dim breiteInnenDCF As Single
            Dim rechteckWR As RectangleF

            Dim yposDCF As Single
            Dim yPosleitung1 As Single
            Dim yPosleitung4 As Single
            Dim yposYSTStufe1 As Single

            Dim zeichenBegLeitung As Boolean
            Dim ersterEingang As Integer
            Dim strangpaar As Integer
            Dim i As Integer
            Dim anschlussIndex As Integer
            Dim liste As List(Of Integer)
            Dim belegtesStaenge As Integer
            Dim anzahlOben As Integer
            Dim anzahlUnten As Integer
            Dim anzahlGezeichnet As Integer
            Dim anzahlNichtGezeichnet As Integer
            Dim currentYPositionImZielRechteck As Integer
            Dim moeglicheleitung As Integer
            Dim positionstecker As Integer


            anzahlStraenge = p_Verschaltung.PowerStrings.Count
            ' The Y-connector block spans the whole target height unless there are fewer strings
            ' than the maximum. In that case "/" divides as floating point, so 5 strings give 2.5
            ' times m_HightStraengeMitYSS1.
            hoeheYSTeist = p_DruckeInRechteck.Height
            If anzahlStraenge < m_MaxAnzahlStraenge Then
                hoeheYSTeist = m_HightStraengeMitYSS1 * (anzahlStraenge / 2)
            End If
            höheleitung1 = p_DruckeInRechteck.Height
            höheleitung4 = p_DruckeInRechteck.Height
            breiteInnenDCF = m_HightDCF
            yposYSTStufe1 = p_DruckeInRechteck.Y
            ' The disconnect is centred vertically on m_XposMitteBezugsRechteck, which serves as
            ' the middle line for the DC disconnect and the strings.
            yposDCF = m_XposMitteBezugsRechteck - m_HightDCF / 2
            yPosleitung1 = p_DruckeInRechteck.Y
            yPosleitung4 = p_DruckeInRechteck.Y

            rechteckYStecker = New RectangleF(m_xPosYSTStufe1, yposYSTStufe1, m_WidthYstecker, hoeheYSTeist)
            leitungszusammenFuehrung1 = New RectangleF(m_xPosleitungszusammenFuehrung1, yPosleitung1, m_WidthletungszusammenFuehrung, höheleitung1)
            leitungszusammenFuehrung4 = New RectangleF(m_xPosleitungszusammenFuehrung4, yPosleitung4, m_WidthletungszusammenFuehrung, höheleitung4)
            rechteckDCF = New RectangleF(m_xPosDCF, yposDCF, m_WidthDCF, m_HightDCF)
            rechteckMittelstueck = New RectangleF(m_xPosDCF, yposDCF, breiteInnenDCF, m_HightInnenDCF)

            ' A single string is centred on the middle line. Otherwise the first pair sits one
            ' pair height above it, so that its bottom edge lies on the middle line.
            If anzahlStraenge <= 1 Then
                rechtekStaenge = New RectangleF(m_XPosStaenge, m_XposMitteBezugsRechteck - m_HightStraengeMitYSS1 / 2, m_WidthStaenge, m_HightStraengeMitYSS1)
            Else
                rechtekStaenge = New RectangleF(m_XPosStaenge, m_XposMitteBezugsRechteck - (m_HightStraengeMitYSS1), m_WidthStaenge, m_HightStraengeMitYSS1)
            End If
            rechteckWR = New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWR)

            listeDerAnschluesse = New List(Of PointF)
            vollstaendigeAnzeigeDerPotentialmoeglich = True
            ' Plug connectors are drawn at the inverter unless its Anschluss is KLEMME or
            ' UNBEKANNT.
            mitAnschlussStecker = True
            If p_Verschaltung.Wechselrichter.Anschluss = Galnelio.Typ.Anschluss.KLEMME Then
                mitAnschlussStecker = False
            ElseIf p_Verschaltung.Wechselrichter.Anschluss = Galnelio.Typ.Anschluss.UNBEKANNT Then
                mitAnschlussStecker = False
            End If
            zeichenBegLeitung = vollstaendigeAnzeigeDerPotentialmoeglich
            istPlusAufHalbe = True
            leereRechtecke = New List(Of RectangleF)
            Wechedasrechteck = New List(Of RectangleF)

            ' When all strings fit, every pair is drawn. Otherwise the Else branch draws only part
            ' of them.
            If anzahlStraenge <= m_MaxAnzahlStraenge Then

                ' "\" divides as whole numbers after adding 1, so an odd count gets a pair for its
                ' last string and 4 strings give pairs 0 to 1.
                For strangpaar = 0 To (anzahlStraenge + 1) \ 2 - 1
                    ' Steps accumulate and alternate around the start position. With height h,
                    ' pairs 0, 1, 2 and 3 land at Y0, Y0+h, Y0-h and Y0+2h. rechteckYStecker.Y
                    ' only follows the minus steps, so the connector block starts at the uppermost
                    ' pair.
                    If istPlusAufHalbe Then
                        rechtekStaenge.Y = rechtekStaenge.Y - strangpaar * m_HightStraengeMitYSS1
                        rechteckYStecker.Y = rechtekStaenge.Y
                    Else
                        rechtekStaenge.Y = rechtekStaenge.Y + strangpaar * m_HightStraengeMitYSS1
                    End If
                    istPlusAufHalbe = Not istPlusAufHalbe

                    ' Each pair call returns the connection points of its two strings, and they
                    ' are appended in drawing order. The same call is what the two label lists are
                    ' read from afterwards, with one rectangle per string.
                    For Each anschluss As PointF In zeichenZweiStraengmitAnschluss(rechtekStaenge, vollstaendigeAnzeigeDerPotentialmoeglich, rechteckAllerStraenge, leereRechtecke, Wechedasrechteck)
                        listeDerAnschluesse.Add(anschluss)
                    Next
                Next

                ' The pairs were drawn out of vertical order, so both lists are sorted with the
                ' same comparer. Their indexes then match each other and the string numbers used
                ' in the labels.
                leereRechtecke.Sort(AddressOf CompareRechteckeNachYPosition)
                Wechedasrechteck.Sort(AddressOf CompareRechteckeNachYPosition)

                ersterEingang = 0
                ' Stays 0 if no string has an input set; labels without an input of their own show
                ' this one input.
                For i = 0 To p_Verschaltung.PowerStrings.Items.GetLength(0) - 1
                    If p_Verschaltung.PowerStrings IsNot Nothing AndAlso _
                       p_Verschaltung.PowerStrings(i) IsNot Nothing AndAlso _
                       p_Verschaltung.PowerStrings(i).Eingang <> 0 Then
                        ersterEingang = p_Verschaltung.PowerStrings(i).Eingang
                        Exit For
                    End If
                Next

                For anschlussIndex = 0 To leereRechtecke.Count - 1
                    ' Texts are built by concatenation, so index 0 gives "11" and index 2 with
                    ' input 3 gives "33".
                    ZeicheneStringInRechteck((anschlussIndex + 1) & "" & 1, leereRechtecke(anschlussIndex), 1, 1, Nothing)
                    ' EingangDesStrangs falls back to ersterEingang when the string at this index
                    ' has no input of its own.
                    ZeicheneStringInRechteck((anschlussIndex + 1) & "" & EingangDesStrangs(p_Verschaltung, anschlussIndex, ersterEingang), Wechedasrechteck(anschlussIndex), 1, 1, Nothing)
                Next

            Else

                anzahlOben = 0
                anzahlUnten = 0

                ' Slots run from 0 to half the maximum minus one, for example 0 to 3 for 8. Each
                ' slot uses the same alternating step as the path above.
                For currentYPositionImZielRechteck = 0 To CInt(m_MaxAnzahlStraenge / 2 - 1)
                    If istPlusAufHalbe Then
                        rechtekStaenge.Y = rechtekStaenge.Y - currentYPositionImZielRechteck * m_HightStraengeMitYSS1
                        rechteckYStecker.Y = rechtekStaenge.Y
                    Else
                        rechtekStaenge.Y = rechtekStaenge.Y + currentYPositionImZielRechteck * m_HightStraengeMitYSS1
                    End If
                    istPlusAufHalbe = Not istPlusAufHalbe

                    ' istPlusAufHalbe is already flipped here, so True means this pair was placed
                    ' by the plus step. Plus steps count into anzahlUnten and minus steps into
                    ' anzahlOben.
                    If currentYPositionImZielRechteck > 0 Then
                        If istPlusAufHalbe Then
                            anzahlUnten += 2
                        Else
                            anzahlOben += 2
                        End If

                        For Each anschluss As PointF In zeichenZweiStraengmitAnschluss(rechtekStaenge, vollstaendigeAnzeigeDerPotentialmoeglich, rechteckAllerStraenge, leereRechtecke, Wechedasrechteck)
                            listeDerAnschluesse.Add(anschluss)
                        Next
                    ElseIf currentYPositionImZielRechteck = 0 Then
                        ' Slot 0 draws no strings. It draws the three-dot marker two pair heights
                        ' tall, centred on the string column and the middle line.
                        ZeichenDreiPunkte(m_HightStraengeMitYSS1 * 2, m_XPosStaenge + m_WidthStaenge / 2, m_XposMitteBezugsRechteck)
                    End If
                Next

                liste = New List(Of Integer)
                ' Example: m_MaxAnzahlStraenge 8 gives slots 0 to 3. Slot 0 is the marker, slots 1
                ' and 3 add 4 to anzahlUnten and slot 2 adds 2 to anzahlOben, so 6 strings are
                ' drawn and 10 strings leave 4 undrawn.
                anzahlGezeichnet = anzahlOben + anzahlUnten
                anzahlNichtGezeichnet = anzahlStraenge - anzahlGezeichnet
                belegtesStaenge = 0

                ' Every string with a non-zero input adds that input in string order, whichever of
                ' the two tests matches. liste therefore holds the inputs of all occupied strings.
                For moeglicheleitung = 0 To p_Verschaltung.PowerStrings.Items.GetLength(0) - 1
                    If p_Verschaltung.PowerStrings IsNot Nothing AndAlso _
                       p_Verschaltung.PowerStrings(moeglicheleitung) IsNot Nothing AndAlso _
                       p_Verschaltung.PowerStrings(moeglicheleitung).Eingang <> 0 Then
                        belegtesStaenge += 1
                        ' This test uses the count of occupied strings.
                        If belegtesStaenge <= anzahlOben Then
                            liste.Add(p_Verschaltung.PowerStrings(moeglicheleitung).Eingang)
                        End If
                        If belegtesStaenge > anzahlOben Then
                            liste.Add(p_Verschaltung.PowerStrings(moeglicheleitung).Eingang)
                        End If
                    End If
                Next
                ' The middle block of inputs is removed, keeping the first anzahlOben and the last
                ' anzahlUnten. With 10 occupied strings, anzahlOben 2 and 6 drawn, indexes 2 to 5
                ' go and indexes 0, 1 and 6 to 9 stay.
                If liste.Count > anzahlGezeichnet Then liste.RemoveRange(anzahlOben, liste.Count - anzahlGezeichnet)

                leereRechtecke.Sort(AddressOf CompareRechteckeNachYPosition)
                Wechedasrechteck.Sort(AddressOf CompareRechteckeNachYPosition)

                ' After sorting, the first anzahlOben rectangles are labelled as the leading
                ' strings. The rest are labelled as the trailing ones.
                For positionstecker = 0 To leereRechtecke.Count - 1
                    If positionstecker + 1 <= anzahlOben Then
                        ZeicheneStringInRechteck((positionstecker + 1) & "" & 1, leereRechtecke(positionstecker), 1, 1, Nothing)
                        ZeicheneStringInRechteck((positionstecker + 1) & "" & liste(positionstecker), Wechedasrechteck(positionstecker), 1, 1, Nothing)
                    Else
                        ' Labels after the first anzahlOben jump past the undrawn strings by
                        ' anzahlNichtGezeichnet.
                        ZeicheneStringInRechteck((positionstecker + 1 + anzahlNichtGezeichnet) & "" & 1, leereRechtecke(positionstecker), 1, 1, Nothing)
                        ZeicheneStringInRechteck((positionstecker + 1 + anzahlNichtGezeichnet) & "" & liste(positionstecker), Wechedasrechteck(positionstecker), 1, 1, Nothing)
                    End If
                Next

            End If

            ' The chain runs only when some string was drawn. The inner merge leads toward the
            ' disconnect's middle piece using twice StranganzahlMax_Eingang. The outer merge leads
            ' toward the inverter using twice AnzahlEingaenge.
            If listeDerAnschluesse.Count > 0 Then
                ZeichneWechselrichter(FuereLeitungenZusammen(ZeichenDCFreischalter(FuereLeitungenZusammen( _
                    zeicheneYStecker(listeDerAnschluesse, rechteckYStecker, 1, zeichenBegLeitung, rechteckAllerStraenge), _
                    leitungszusammenFuehrung1, rechteckMittelstueck, p_Verschaltung.DCFreischalter.Freischalter.StranganzahlMax_Eingang * 2, -1, 0), _
                    rechteckMittelstueck, rechteckDCF, p_Verschaltung.DCFreischalter.Freischalter.StranganzahlMax_Eingang * 2), _
                    leitungszusammenFuehrung4, rechteckWR, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, -1, 0), _
                    rechteckWR, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, mitAnschlussStecker, False)
            End If
        End Sub

        ''' <summary>
        ''' p_Index is a label position after sorting, used here as a string index. The string's own
        ''' input is returned only when the index lies within Items, the entry exists and its input
        ''' is non-zero. Otherwise p_Standard is returned.
        ''' </summary>
        Private Function EingangDesStrangs(ByVal p_Verschaltung As Verschaltung, ByVal p_Index As Integer, ByVal p_Standard As Integer) As Integer
            If p_Index < p_Verschaltung.PowerStrings.Items.GetLength(0) AndAlso _
               p_Verschaltung.PowerStrings(p_Index) IsNot Nothing AndAlso _
               p_Verschaltung.PowerStrings(p_Index).Eingang <> 0 Then
                Return p_Verschaltung.PowerStrings(p_Index).Eingang
            End If
            Return p_Standard
        End Function
    End Class


End Namespace
