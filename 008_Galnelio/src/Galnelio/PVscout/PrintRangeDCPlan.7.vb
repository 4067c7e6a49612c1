' Draws the DC wiring diagram for one interconnection. Module strings are placed in horizontal
' rows, one row per module distributor drawn, and their lines are merged into the distributor
' boxes. The distributors' output lines are then merged into the inverter. When there are more
' distributors than m_MaxAnzahlModulverteilerErsteStufe, only two rows are drawn, for the first
' and the last distributor with strings, and node markers stand between them. Positions and sizes
' come from the m_ layout fields of the class. The helper methods for strings, line merging,
' distributors and inverter are called in that order, and each stage's returned points feed the
' next.
Option Strict Off
Imports Galnelio.Interface
Imports Galnelio.Auslegung
Imports Galnelio.Typ
Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region "Methoden"
#Region "Verschaltung von PV Generator und Modulverteilern und Wechselrichter"
    Private Sub druckeVerschaltungPVGUndMVUndWR(ByVal p_DruckeInRechteck As RectangleF, ByVal p_Verschaltung As Verschaltung)
        Dim anzahlNeuErzeugt As Integer
        Dim abstandMV As Single
        Dim anzahlZeilen As Integer
        Dim anzMV As Integer
        Dim differenzMV As Integer
        Dim zaehlerOben As Integer
        Dim zaehlerUnten As Integer
        Dim punkteStraenge As List(Of PointF)
        Dim hoeheLeitung1 As Single
        Dim hoeheLeitung3 As Single
        Dim mvRechtecke As List(Of RectangleF)
        Dim punkteMV As List(Of PointF)
        ''Anzahl der Strings der MVs
        Dim anzStringsMV As List(Of Integer)
        Dim width_MV1 As Single
        Dim anzStraengeProZeile As Integer
        Dim zeilenHoehe As Single
        Dim ypos_ErsteZeile As Single
        Dim zeichneAnschluss As Boolean
        Dim verschiebungWR As Integer
        Dim rechteckLeitungszusammenfuehrung1 As RectangleF
        Dim rechteckLeitungszusammenfuehrung3 As RectangleF
        Dim strangRechteck As RectangleF
        Dim stringNummerOffset As Integer
        Dim ypos_MV As Single
        Dim anzRestStraenge As Integer
        ''aufwärts Richtung
        Dim upWard As Boolean
        Dim anschlussZeichnen As Boolean
        Dim WCH3Grafik As RectangleF
        Dim rechteckWRMitDCF As RectangleF
        Dim ypos_linienzusammenfuehrung As Single
        Dim ypos_leitungszusmmenfuehrung As Single
        Dim i As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim counter As Integer
        Dim zeilenIndex As Integer
        Dim strangRechteckPos As List(Of RectangleF)
        Dim strangComparerRechteckPos As List(Of RectangleF)
        Dim mvIndex As Integer
        Dim strangValue As Integer
        Dim strangIndex As Integer
        Dim summeObenUnten As Integer
        Dim leerrechteckPos As Integer
        Dim mvRechteck As RectangleF
        Dim punkt As PointF
        Dim istSymmetrisch As Boolean
        Dim j As Integer
        Dim nummerMV As Integer

        ' The first-stage distributors are created here, before any Modulverteiler entry or
        ' AnzahlModulverteiler value is read below.
        anzahlNeuErzeugt = p_Verschaltung.ErsteStufe.ErzeugeModulverteiler()
        anzMV = p_Verschaltung.Modulverteilerebene.AnzahlModulverteiler

        ''Bereich für die Stränge
        width_MV1 = p_DruckeInRechteck.Width / 10
        hoeheLeitung1 = 0
        hoeheLeitung3 = p_DruckeInRechteck.Height
        ' Gap between distributor boxes, for example a height of 30 with a maximum of 3 gives 10.
        abstandMV = m_HightMV / m_MaxAnzahlModulverteilerErsteStufe
        ypos_linienzusammenfuehrung = p_DruckeInRechteck.Y
        ypos_leitungszusmmenfuehrung = p_DruckeInRechteck.Y
        ypos_MV = 0
        anzahlZeilen = anzMV

        ' When the distributors don't fit, only two rows are laid out, starting 1.5 box heights
        ' plus one gap above the reference centre m_XposMitteBezugsRechteck.
        If m_MaxAnzahlModulverteilerErsteStufe < anzMV Then
            ypos_MV = m_XposMitteBezugsRechteck - m_HightMV * 3 / 2 - abstandMV
            anzahlZeilen = 2
        Else
            ' Even counts start one height and half a gap above the centre, and odd counts centre
            ' the first box. With 3 boxes, the loop below gives c-h/2, then c+h/2+a, then
            ' c-3h/2-a.
            If anzMV Mod 2 = 0 Then
                ypos_MV = m_XposMitteBezugsRechteck - m_HightMV - abstandMV / 2
            Else
                ypos_MV = m_XposMitteBezugsRechteck - m_HightMV / 2
            End If
        End If

        ' Rows share the print height equally, and CInt rounds to the nearest integer. For
        ' example, 600 over 3 rows gives 200, and with a string height of 40 that is 5 strings per
        ' row.
        zeilenHoehe = p_DruckeInRechteck.Height / anzahlZeilen
        anzStraengeProZeile = CInt(zeilenHoehe / m_HightStraengeOhneYST)

        anzStringsMV = New List(Of Integer)
        ' In the overflow layout, anzStringsMV gets at most two entries, matching the two rows.
        ' Both scans stop one index below the array's upper bound.
        If p_Verschaltung.ErsteStufe.AnzahlModulverteiler > m_MaxAnzahlModulverteilerErsteStufe Then
            ''erster Modulverteiler mit Strängen
            For i = 0 To p_Verschaltung.ErsteStufe.einModulverteiler.GetUpperBound(0) - 1
                If p_Verschaltung.ErsteStufe.Modulverteiler(i) IsNot Nothing Then
                    ' A distributor counts only when its module count and its string count are
                    ' both nonzero.
                    If p_Verschaltung.ErsteStufe.Modulverteiler(i).AnzahlModule * p_Verschaltung.ErsteStufe.Modulverteiler(i).AnzahlStraenge <> 0 Then
                        anzStringsMV.Add(p_Verschaltung.ErsteStufe.Modulverteiler(i).AnzahlStraenge)
                        Exit For
                    End If
                End If
            Next
            ''letzter Modulverteiler mit Strängen
            For i1 = p_Verschaltung.ErsteStufe.einModulverteiler.GetUpperBound(0) - 1 To 0 Step -1
                If p_Verschaltung.ErsteStufe.Modulverteiler(i1) IsNot Nothing Then
                    If p_Verschaltung.ErsteStufe.Modulverteiler(i1).AnzahlModule * p_Verschaltung.ErsteStufe.Modulverteiler(i1).AnzahlStraenge <> 0 Then
                        anzStringsMV.Add(p_Verschaltung.ErsteStufe.Modulverteiler(i1).AnzahlStraenge)
                        Exit For
                    End If
                End If
            Next
        Else
            ' Otherwise, distributors with strings are taken in array order until
            ' AnzahlModulverteiler of them are collected.
            counter = 0
            For i2 = 0 To p_Verschaltung.ErsteStufe.einModulverteiler.GetUpperBound(0) - 1
                If p_Verschaltung.ErsteStufe.Modulverteiler(i2) IsNot Nothing Then
                    If p_Verschaltung.ErsteStufe.Modulverteiler(i2).AnzahlModule * p_Verschaltung.ErsteStufe.Modulverteiler(i2).AnzahlStraenge <> 0 Then
                        anzStringsMV.Add(p_Verschaltung.ErsteStufe.Modulverteiler(i2).AnzahlStraenge)
                        counter = counter + 1
                        If counter = p_Verschaltung.ErsteStufe.AnzahlModulverteiler Then
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        ''Rechtecke der Modulverteiler abwechselnd nach oben und unten
        mvRechtecke = New List(Of RectangleF)
        upWard = True
        ' In the overflow layout, the second box moves down by 2*(h+a), to c+h/2+a, which leaves a
        ' gap of h+2a around the centre. A node marker is drawn at the centre of that gap.
        For zeilenIndex = 0 To anzahlZeilen - 1
            If m_MaxAnzahlModulverteilerErsteStufe < anzMV Then
                If Not upWard Then
                    ypos_MV += 2 * (m_HightMV + abstandMV)
                    ZeichneKnotenpunkt(CSng(m_HightStraengeOhneYST * 2), m_xPosMV1 + width_MV1 / 2, m_XposMitteBezugsRechteck)
                End If
            Else
                If upWard Then
                    ypos_MV -= zeilenIndex * (m_HightMV + abstandMV)
                Else
                    ypos_MV += zeilenIndex * (m_HightMV + abstandMV)
                End If
            End If
            mvRechtecke.Add(New RectangleF(m_xPosMV1, ypos_MV, width_MV1, m_HightMV))
            upWard = Not upWard
        Next

        ' The rectangles are sorted with CompareRechteckeNachYPosition only when there are more
        ' than two.
        If mvRechtecke.Count > 2 Then
            mvRechtecke.Sort(New Comparison(Of RectangleF)(AddressOf CompareRechteckeNachYPosition))
        End If

        ' Rows stack downward from the top of the print area, and ypos_ErsteZeile is the centre of
        ' row 0. The first merge band is one row tall and is moved down at the end of each pass.
        ' The inverter merge band spans the full height.
        ypos_ErsteZeile = zeilenHoehe / 2 + p_DruckeInRechteck.Y
        hoeheLeitung1 = zeilenHoehe
        rechteckLeitungszusammenfuehrung1 = New RectangleF(m_xPosleitungszusammenFuehrung1, ypos_linienzusammenfuehrung, m_WidthletungszusammenFuehrung, hoeheLeitung1)
        rechteckLeitungszusammenfuehrung3 = New RectangleF(m_xPosleitungszusammenFuehrung3, ypos_leitungszusmmenfuehrung, m_WidthletungszusammenFuehrung, hoeheLeitung3)

        ' Returning here still leaves any node markers drawn by the layout loop.
        If anzStringsMV Is Nothing OrElse anzStringsMV.Count = 0 Then
            Exit Sub
        End If

        WCH3Grafik = New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWR)
        rechteckWRMitDCF = New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWRMitDCF)
        punkteStraenge = New List(Of PointF)
        zeichneAnschluss = True
        anschlussZeichnen = True
        ' The inverter's connector graphic is left out for KLEMME and UNBEKANNT connections.
        If p_Verschaltung.Wechselrichter.Anschluss = Anschluss.KLEMME OrElse p_Verschaltung.Wechselrichter.Anschluss = Anschluss.UNBEKANNT Then
            anschlussZeichnen = False
        End If

        punkteMV = New List(Of PointF)
        ' stringNummerOffset carries the running string number across distributors, so labels
        ' continue from row to row.
        stringNummerOffset = 0
        zaehlerOben = 0
        zaehlerUnten = 0
        anzRestStraenge = 0

        ''Für jeden Modulverteiler
        For mvIndex = 0 To mvRechtecke.Count - 1
            strangRechteckPos = New List(Of RectangleF)
            strangComparerRechteckPos = New List(Of RectangleF)
            ' A single string is centred on the row. Otherwise the first string rectangle ends at
            ' the row centre.
            If anzStringsMV(mvIndex) <= 1 Then
                strangRechteck = New RectangleF(m_XPosStaenge, CSng(ypos_ErsteZeile - m_HightStraengeOhneYST / 2 + mvIndex * zeilenHoehe), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
            Else
                strangRechteck = New RectangleF(m_XPosStaenge, CSng(ypos_ErsteZeile - m_HightStraengeOhneYST + mvIndex * zeilenHoehe), m_WidthStaenge, CSng(m_HightStraengeOhneYST))
            End If
            punkteStraenge = New List(Of PointF)
            upWard = True

            ' When the strings don't fit in the row, only anzStraengeProZeile slots are walked.
            ' Slot 0 draws a node marker, slot 1 draws nothing, and slots from 2 on draw strings
            ' alternately above and below, counted in zaehlerOben and zaehlerUnten.
            If anzStringsMV(mvIndex) > anzStraengeProZeile Then
                ''Mehr Stränge als Platz in der Zeile
                zaehlerOben = 0
                zaehlerUnten = 0
                For strangIndex = 0 To anzStraengeProZeile - 1
                    If upWard Then
                        ' The offsets add up, so the positions fan out as Y0, Y0+h, Y0-h, Y0+2h,
                        ' Y0-2h and so on.
                        strangRechteck.Y = CSng(strangRechteck.Y - strangIndex * m_HightStraengeOhneYST)
                    Else
                        strangRechteck.Y = CSng(strangRechteck.Y + strangIndex * m_HightStraengeOhneYST)
                    End If
                    If strangIndex > 1 Then
                        If upWard Then
                            zaehlerOben = zaehlerOben + 1
                        Else
                            zaehlerUnten = zaehlerUnten + 1
                        End If
                        For Each punkt In zeichenEinenStrangmitAnschluss(strangRechteck, zeichneAnschluss, strangRechteckPos, strangComparerRechteckPos)
                            punkteStraenge.Add(punkt)
                        Next
                    ElseIf strangIndex = 0 Then
                        ZeichneKnotenpunkt(CSng(m_HightStraengeOhneYST * 2), m_XPosStaenge + m_WidthStaenge / 2, ypos_ErsteZeile + mvIndex * zeilenHoehe)
                    End If
                    upWard = Not upWard
                Next
                ' For example, with 10 strings and 5 slots, slots 2 and 4 are upper and slot 3 is
                ' lower. That gives 2+1 drawn strings and 7 strings that are not drawn.
                summeObenUnten = zaehlerOben + zaehlerUnten
                anzRestStraenge = anzStringsMV(mvIndex) - summeObenUnten
                leerrechteckPos = 0
                ' Sorting both label lists the same way keeps the entries of each string paired at
                ' the same index.
                strangRechteckPos.Sort(New Comparison(Of RectangleF)(AddressOf CompareRechteckeNachYPosition))
                strangComparerRechteckPos.Sort(New Comparison(Of RectangleF)(AddressOf CompareRechteckeNachYPosition))
                strangValue = p_Verschaltung.ErsteStufe.Nummer
                ' Each string gets two labels: its number with 1 appended, and its number with
                ' ErsteStufe.Nummer appended. The first zaehlerOben entries in sorted order are
                ' numbered from offset+1. The rest are shifted by anzRestStraenge, so with 10
                ' strings and offset 0 the labels read 1, 2 and then 10.
                For j = 0 To strangRechteckPos.Count - 1
                    If j + 1 <= zaehlerOben Then
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(1), strangRechteckPos(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(strangValue), strangComparerRechteckPos(j), 1, 1, Nothing)
                    Else
                        ZeicheneStringInRechteck(CStr(j + 1 + anzRestStraenge + stringNummerOffset) & "" & CStr(1), strangRechteckPos(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + anzRestStraenge + stringNummerOffset) & "" & CStr(strangValue), strangComparerRechteckPos(j), 1, 1, Nothing)
                    End If
                Next
                ' In the overflow layout, the string counts of distributors 1 through upper bound
                ' minus 2 are added as well. This makes the second row's numbering continue past
                ' the distributors that are not drawn.
                If m_MaxAnzahlModulverteilerErsteStufe < anzMV Then
                    For nummerMV = 1 To p_Verschaltung.ErsteStufe.einModulverteiler.GetUpperBound(0) - 2
                        stringNummerOffset = stringNummerOffset + p_Verschaltung.ErsteStufe.Modulverteiler(nummerMV).AnzahlStraenge
                    Next
                End If
            Else
                ' When the strings fit, every string is drawn using the same fan-out positions.
                ' The split counts are zeroed, so the merge call below gets zero for both.
                zaehlerOben = 0
                anzRestStraenge = 0
                For strangIndex = 0 To anzStringsMV(mvIndex) - 1
                    If upWard Then
                        strangRechteck.Y = CSng(strangRechteck.Y - strangIndex * m_HightStraengeOhneYST)
                    Else
                        strangRechteck.Y = CSng(strangRechteck.Y + strangIndex * m_HightStraengeOhneYST)
                    End If
                    upWard = Not upWard
                    For Each punkt In zeichenEinenStrangmitAnschluss(strangRechteck, zeichneAnschluss, strangRechteckPos, strangComparerRechteckPos)
                        punkteStraenge.Add(punkt)
                    Next
                Next
                strangRechteckPos.Sort(New Comparison(Of RectangleF)(AddressOf CompareRechteckeNachYPosition))
                strangComparerRechteckPos.Sort(New Comparison(Of RectangleF)(AddressOf CompareRechteckeNachYPosition))
                strangValue = p_Verschaltung.ErsteStufe.Nummer
                ' In the overflow layout, the numbering offset skips the distributors that are not
                ' drawn, as in the other branch.
                If m_MaxAnzahlModulverteilerErsteStufe < anzMV Then
                    For j = 0 To strangRechteckPos.Count - 1
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(1), strangRechteckPos(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(strangValue), strangComparerRechteckPos(j), 1, 1, Nothing)
                    Next
                    For nummerMV = 1 To p_Verschaltung.ErsteStufe.einModulverteiler.GetUpperBound(0) - 2
                        stringNummerOffset = stringNummerOffset + p_Verschaltung.ErsteStufe.Modulverteiler(nummerMV).AnzahlStraenge
                    Next
                Else
                    For j = 0 To strangRechteckPos.Count - 1
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(1), strangRechteckPos(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + stringNummerOffset) & "" & CStr(strangValue), strangComparerRechteckPos(j), 1, 1, Nothing)
                    Next
                End If
            End If

            ' Each row's own string count is always added after its labels are written.
            stringNummerOffset = stringNummerOffset + anzStringsMV(mvIndex)
            istSymmetrisch = p_Verschaltung.Modulverteilerebene.Modulverteilertyp.IstSymmetrisch

            ''Leitungen zum Modulverteiler zusammenführen
            If punkteStraenge.Count > 0 Then
                mvRechteck = New RectangleF()
                mvRechteck = mvRechtecke(mvIndex)
                ' The box's Y is replaced here and centred on the current row, whatever position
                ' the layout loop gave it.
                mvRechteck.Y = ypos_ErsteZeile + mvIndex * zeilenHoehe - mvRechtecke(mvIndex).Height / 2
                mvRechtecke(mvIndex) = mvRechteck
                For Each punkt In ZeichneModulverteiler(FuereLeitungenZusammen(punkteStraenge, rechteckLeitungszusammenfuehrung1, mvRechteck, p_Verschaltung.Modulverteilerebene.Modulverteilertyp.AnzahlEingaenge * 2, zaehlerOben * 2, anzRestStraenge * 2), mvRechteck, True, p_Verschaltung.Modulverteilerebene.Modulverteilertyp.AnzahlEingaenge * 2)
                    punkteMV.Add(punkt)
                Next
            End If
            ' The band moves down one row, keeping in step with mvIndex*zeilenHoehe.
            rechteckLeitungszusammenfuehrung1.Y = rechteckLeitungszusammenfuehrung1.Y + zeilenHoehe
        Next

        ' This is twice the number of distributors that are not drawn. For example, 5 distributors
        ' in two rows give 6, and the inverter shift becomes 2 instead of -1.
        differenzMV = (anzMV - mvRechtecke.Count) * 2
        verschiebungWR = -1
        If differenzMV > 0 Then
            verschiebungWR = 2
        End If

        ''Leitungen zum Wechselrichter zusammenführen
        If punkteMV.Count > 0 Then
            ' With a DC disconnector, the lines merge into the taller m_HightWRMitDCF rectangle,
            ' but the inverter itself is still drawn in WCH3Grafik.
            If p_Verschaltung.Wechselrichter.MitDCFreischalter Then
                ZeichneWechselrichter(FuereLeitungenZusammen(punkteMV, rechteckLeitungszusammenfuehrung3, rechteckWRMitDCF, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, verschiebungWR, differenzMV), WCH3Grafik, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, anschlussZeichnen, True)
            Else
                ZeichneWechselrichter(FuereLeitungenZusammen(punkteMV, rechteckLeitungszusammenfuehrung3, WCH3Grafik, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, verschiebungWR, differenzMV), WCH3Grafik, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, anschlussZeichnen, True)
            End If
        End If
    End Sub
#End Region
#End Region

End Class
End Namespace
