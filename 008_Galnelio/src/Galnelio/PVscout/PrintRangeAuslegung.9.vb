Imports Galnelio.Auslegung
Imports Galnelio.Typ
Imports Galnelio.[Interface].Elektrik

Namespace Galnelio.PVscout

    Partial Public Class PrintRangeAuslegung
        Inherits PrintRange

#Region "Properties"
#End Region

#Region "Methods"

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom PVGenerator zum Wechselrichter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        ''' <remarks>
        ''' bei dieser Strecke gibt es einen PV Generator
        ''' </remarks>
        Private Sub druckeVerkabelungAnzahlStraengePVGeneratorWechselrichter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            ' The offset is half the segment width, negated. For example, a factor of 0.2 on a 500
            ' wide diagram gives width 100 and an offset of -50.
            Dim width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth
            Dim anzahlStraenge As Integer = 0

            ' Without wiring or generator the count stays 0, and the 0 is still drawn.
            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.PVGenerator IsNot Nothing Then
                ' Sums AnzahlParallel over the first dimension of Straenge. Null entries add
                ' nothing, so a generator without strings prints 0.
                For i As Integer = 0 To p_verschaltung.PVGenerator.Straenge.GetLength(0) - 1
                    If p_verschaltung.PVGenerator.GibStrang(i) IsNot Nothing Then
                        anzahlStraenge += p_verschaltung.PVGenerator.GibStrang(i).AnzahlParallel
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraenge)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Modulverteiler 1 zum Wechselrichter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengModulverteiler1Wechselrichter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentModulverteiler1DCTrennschalterWidth * m_AuslegungSchaltbildWidth
            Dim anzahlStraengeMV1WR As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.Modulverteiler1 IsNot Nothing Then
                ' A missing Modulverteiler1 leaves 0, and that 0 is still printed.
                anzahlStraengeMV1WR = p_verschaltung.Modulverteiler1.AnzahlAusgaenge
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraengeMV1WR)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Generator bis zum Y Stecker
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        ''' <remarks>
        ''' bei dieser Strecke gibt es einen PV Generator
        ''' </remarks>
        Private Sub druckeVerkabelungAnzahlStraengPVGeneratorYStecker(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentPVGeneratorYSteckerverteiler1Width * m_AuslegungSchaltbildWidth
            Dim height As Single = BerechneHoeheAusProzent(m_AuslegungProcentPVGeneratorWidth)
            ' The two labels are drawn at -disAb and +disAb, symmetric around the line. Each
            ' offset is half the gap between fields plus half the small-to-large field size, both
            ' scaled by the field height.
            Dim disAb As Single = height * m_AusleungProcentAbstandZwischenPVFelderSize / 2
            disAb += height * m_AuslegungProcentKleinesFeldZuGrossenFeldSize / 2

            ' Defaults of 2 strings, 1 above and 1 below, are drawn when the wiring is missing,
            ' the generator is missing or the generator has zero strings.
            Dim anzahlStraenge As Integer = 2
            Dim anzahlOben As Integer = 1
            Dim anzahlUnten As Integer = 1

            If p_verschaltung IsNot Nothing Then
                If Not p_verschaltung.PVGenerator Is Nothing AndAlso p_verschaltung.PVGenerator.AnzahlStraenge > 0 Then
                    anzahlStraenge = p_verschaltung.PVGenerator.AnzahlStraenge
                    ' VB "/" divides as Double, so Floor and Ceiling split an odd count with the
                    ' larger half below. For example, 5 strings give 2 above and 3 below. Both
                    ' halves always add up to the total.
                    anzahlOben = CInt(Math.Floor(anzahlStraenge / 2))
                    anzahlUnten = CInt(Math.Ceiling(anzahlStraenge / 2))
                End If
            End If

            ' The count is printed as two numbers, above and below, instead of one total.
            ZeichneAbstandZwischenPunktenFarbigBeschriften(-width / 2, anzahlOben, anzahlUnten, -disAb, disAb)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Ystecker zu Modulverteiler 1
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengYSteckerModulverteiler1(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth
            Dim anzahlStraengeYSMV1 As Integer = 0

            ' Any null link from the wiring to its route list leaves the count at 0, and it is
            ' still drawn.
            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.Verkabelung IsNot Nothing AndAlso p_verschaltung.Verkabelung.ModulverteilerKabelStrecke IsNot Nothing Then
                ' Each element is cast to Artikel.KabelStrecke as the loop runs, so the MV1 route
                ' list must hold only that type, or InvalidCastException is thrown.
                For Each kurve As Global.PVscout.Artikel.KabelStrecke In CType(p_verschaltung.Verkabelung.ModulverteilerKabelStrecke.GibStrecken(PerepherieIndex.MV1.ToString()).ToArray(), IStrecke())
                    ' A connection lead counts only when its connector type is STECKER. Every
                    ' other route type counts once per route, whatever its connector.
                    If kurve.Streckentyp.Equals(Strecke.ANSCHLUSSLEITUNG) Then
                        If kurve.Stecker.Equals(Stecker.STECKER) Then
                            anzahlStraengeYSMV1 += 1
                        End If
                    Else
                        anzahlStraengeYSMV1 += 1
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraengeYSMV1)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom PVGenerator zum Modulverteiler 2
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        ''' <remarks>
        ''' bei dieser Strecke gibt es einen PV Generator
        ''' </remarks>
        Private Sub druckeVerkabelungAnzahlStraengPVGeneratorModulverteiler2(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentYSteckerModulverteiler2Width * m_AuslegungSchaltbildWidth
            Dim anzahlStraenge As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.PVGenerator IsNot Nothing Then
                ' Same sum of parallel strings as for the generator-to-inverter route.
                For j As Integer = 0 To p_verschaltung.PVGenerator.Straenge.GetLength(0) - 1
                    If p_verschaltung.PVGenerator.GibStrang(j) IsNot Nothing Then
                        anzahlStraenge += p_verschaltung.PVGenerator.GibStrang(j).AnzahlParallel
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraenge)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Modulverteiler 2 zum Modulverteiler 1
        ''' </summary>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengModulverteiler2Modulverteiler1(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth
            Dim anzahlstraengeMV2MV1 As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.Modulverteiler2 IsNot Nothing Then
                ' A missing Modulverteiler2 leaves 0, and that 0 is still printed.
                anzahlstraengeMV2MV1 = p_verschaltung.Modulverteiler2.AnzahlAusgaenge
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlstraengeMV2MV1)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom PVGenerator zum eDCTrennschalter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        ''' <remarks>
        ''' bei dieser Strecke gibt es einen PV Generator
        ''' </remarks>
        Private Sub druckeVerkabelungAnzahlStraengePVGeneratoreDCTrennschalter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentYSteckerModulverteiler2Width * m_AuslegungSchaltbildWidth
            Dim anzahlStraenge As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.PVGenerator IsNot Nothing Then
                ' Same sum of parallel strings as for the generator-to-inverter route.
                For j As Integer = 0 To p_verschaltung.PVGenerator.Straenge.GetLength(0) - 1
                    If p_verschaltung.PVGenerator.GibStrang(j) IsNot Nothing Then
                        anzahlStraenge += p_verschaltung.PVGenerator.GibStrang(j).AnzahlParallel
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraenge)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Y Stecker zum Wechselrichter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengeYSteckerWechselrichter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth
            Dim anzahlstraengeYStecWR As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.Verkabelung IsNot Nothing AndAlso p_verschaltung.Verkabelung.ModulverteilerKabelStrecke IsNot Nothing Then
                ' Same counting rule as for the MV1 routes, applied to the routes stored under the
                ' WR key.
                For Each kurve As Global.PVscout.Artikel.KabelStrecke In CType(p_verschaltung.Verkabelung.ModulverteilerKabelStrecke.GibStrecken(PerepherieIndex.WR.ToString()).ToArray(), IStrecke())
                    If kurve.Streckentyp.Equals(Strecke.ANSCHLUSSLEITUNG) Then
                        If kurve.Stecker.Equals(Stecker.STECKER) Then
                            anzahlstraengeYStecWR += 1
                        End If
                    Else
                        anzahlstraengeYStecWR += 1
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlstraengeYStecWR)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom eDCTrennschalter zum Wechselrichter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengeDCTrennschalterWechselrichter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentDCTrennschalterWechselrichterWidth * m_AuslegungSchaltbildWidth
            Dim anzahlStraengeMV As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.DCFreischalter IsNot Nothing Then
                ' A missing DCTrennschalter leaves 0, and that 0 is still printed.
                anzahlStraengeMV = p_verschaltung.DCFreischalter.AnzahlAusgaenge
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraengeMV)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub

        ''' <summary>
        ''' druckt die Anzahl der verwendeten parallelen Kabelstränge bei der Strecke vom Y Stecker zum DCTrennschalter
        ''' </summary>
        ''' <param name="p_kabelstreckeStr">Die Beschriftung der Kabelstrecke</param>
        ''' <param name="p_verschaltung">Die Verschaltung der PV Anlage</param>
        Private Sub druckeVerkabelungAnzahlStraengeYSteckerDCTrennschalter(ByVal p_kabelstreckeStr As String, ByVal p_verschaltung As Verschaltung)
            Dim width As Single = m_AuslegungProcentModulverteiler2Modulverteiler1Width * m_AuslegungSchaltbildWidth
            Dim anzahlStraengeMV As Integer = 0

            If p_verschaltung IsNot Nothing AndAlso p_verschaltung.Verkabelung IsNot Nothing AndAlso p_verschaltung.Verkabelung.ModulverteilerKabelStrecke IsNot Nothing Then
                ' Same counting rule as for the MV1 routes, applied to the routes stored under the
                ' DCF key.
                For Each kurve As Global.PVscout.Artikel.KabelStrecke In CType(p_verschaltung.Verkabelung.ModulverteilerKabelStrecke.GibStrecken(PerepherieIndex.DCF.ToString()).ToArray(), IStrecke())
                    If kurve.Streckentyp.Equals(Strecke.ANSCHLUSSLEITUNG) Then
                        If kurve.Stecker.Equals(Stecker.STECKER) Then
                            anzahlStraengeMV += 1
                        End If
                    Else
                        anzahlStraengeMV += 1
                    End If
                Next
            End If

            ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(-width / 2, anzahlStraengeMV)
            ZeichneKabelstrangNachRechtsUntenAmLinierten(-width / 2, p_kabelstreckeStr)
        End Sub
#End Region
    End Class
End Namespace
