' Builds mounting rails for a module field from the positions of its generator columns, and
' derives roof zone lengths from the current installation. The parameterless setzeModulschienen
' takes the field's own columns, rail width, roof elements and scale and hands them to the
' overload, which appends new Rail objects to the given list. Rails come in two families: those at
' module edges and those at module centres, each grouped by x position. getL1_m and getL2_m pass
' installation values to calc_L1_m and calc_L2_m, and calc_L2_m reuses calc_L1_m.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.PointF
Imports Galnelio.Dachzeichnung.enumArtDerSchiene


Namespace LANDANEX.Modulfeld

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Versioning
    ' 19.01.2015 Pfusch on demand (am Tag nach der Installation)
    ' 01.12.2017 Performance verbessern
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Partial Public Class FlexOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld


        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Versioning
        ' 20.01.2015 Pfusch on demand (am Tag nach der Installation)
        ' 08.05.2015 Anzahl und Position der Schienen ermitteln, HorizontalAbstand_m aus Gestell ermitteln
        ' 24.03.2016 Verarbeitung von Strecken anstelle von Schnittpunkten für Schienen auf gleicher Höhe
        ' 29.07.2016 Setzen der Schienen an Modulposition in der Waagrechten 
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Sub setzeModulschienen()
            ' The overload only adds to Schienen, so rails already in the list stay, and calling
            ' this twice adds a second set.
            setzeModulschienen(Me.Schienen, Me.ZusammenhaengendePvGeneratorEinheitenVonLinks, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(Me.ModulausrichtungHochkant), CType(Me.RoofElemente, RoofElemente), Me.skalierungsFaktor)
        End Sub

        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Versioning
        ' 10.08.2016 Schienenabmaße lang wegen Kastenprofile
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Sub setzeModulschienen(ByRef Schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), GenSpaltenVonLinks As SortedDictionary(Of Double, List(Of LANDANEX.Gestellsystem.GeneratorEinheitSpalte)), SchienenbreiteEindimensional_m As Single, HorizontalAbstand_m As Single, RoofElemente As RoofElemente, skalierungsFaktor As Single)

            ' Keys are x positions in mm. Each key gathers the vertical spans of every module
            ' whose edge falls exactly on that x, so modules in different columns share a rail
            ' line only when their Double values are equal.
            Dim StreckenVonLinks As New SortedDictionary(Of Double, List(Of Strecke))
            ' Works the same way for centre lines, with one key per distinct module centre x,
            ' shifted left by half a rail width so the rail sits centred.
            Dim StreckenVonOben As New SortedDictionary(Of Double, List(Of Strecke))

            Dim rXSchienenStart_mm As Double
            Dim rXSchienenEnde_mm As Double
            Dim rXSchienenMitte_mm As Double

            For Each currReihe As List(Of LANDANEX.Gestellsystem.GeneratorEinheitSpalte) In GenSpaltenVonLinks.Values


                rXSchienenStart_mm = currReihe(0).X_Links_mm
                rXSchienenEnde_mm = currReihe(0).X_Rechts_mm - SchienenbreiteEindimensional_m * 1000

                rXSchienenMitte_mm = currReihe(0).X_Links_mm + currReihe(0).Breite_mm * 0.5 - SchienenbreiteEindimensional_m * 500

                For Each currMod As LANDANEX.Gestellsystem.GeneratorEinheitSpalte In currReihe

                    ' Example with a rail width of 0.04 m, X_Links 1000, X_Rechts 2000 and Breite
                    ' 1000: start is 1000, end is 2000 - 40 = 1960 so the rail ends flush with the
                    ' right edge, and middle is 1000 + 500 - 20 = 1480.
                    rXSchienenStart_mm = currMod.X_Links_mm
                    rXSchienenEnde_mm = currMod.X_Rechts_mm - SchienenbreiteEindimensional_m * 1000

                    rXSchienenMitte_mm = currMod.X_Links_mm + currMod.Breite_mm * 0.5 - SchienenbreiteEindimensional_m * 500

                    ' A list is created the first time a key is used; later modules with the same
                    ' x append to it rather than replacing it.
                    If Not StreckenVonLinks.ContainsKey(rXSchienenStart_mm) Then StreckenVonLinks.Add(rXSchienenStart_mm, New List(Of Strecke))
                    If Not StreckenVonLinks.ContainsKey(rXSchienenEnde_mm) Then StreckenVonLinks.Add(rXSchienenEnde_mm, New List(Of Strecke))
                    If Not StreckenVonOben.ContainsKey(rXSchienenMitte_mm) Then StreckenVonOben.Add(rXSchienenMitte_mm, New List(Of Strecke))

                    '24.03.2016 Existierende Schnittpunkte zwischen Reihen nicht glätten
                    StreckenVonLinks(rXSchienenStart_mm).Add(New Strecke(currMod.Y_Oben_mm - 35, currMod.Y_Unten_mm + 35))
                    ' Each span runs 35 mm past the module (Y_Oben - 35 to Y_Unten + 35, taking
                    ' Y_Oben as the smaller value), so 500..1500 becomes 465..1535. The edge and
                    ' centre rails of one module get the same span.
                    StreckenVonLinks(rXSchienenEnde_mm).Add(New Strecke(currMod.Y_Oben_mm - 35, currMod.Y_Unten_mm + 35))
                    StreckenVonOben(rXSchienenMitte_mm).Add(New Strecke(currMod.Y_Oben_mm - 35, currMod.Y_Unten_mm + 35))
                Next
            Next

            ' SortedDictionary enumerates keys in ascending x, so rails are appended from left to
            ' right.
            For Each currStreckenReihe As KeyValuePair(Of Double, List(Of Strecke)) In StreckenVonLinks
                ' Strecke.bildeStrecken turns all spans gathered on one x line into the spans to
                ' build, and each resulting span becomes one rail.
                Dim tmpGepfuselt_Strecken As List(Of Strecke) = Strecke.bildeStrecken(currStreckenReihe.Value)
                For Each tmpS As Strecke In tmpGepfuselt_Strecken
                    ' Dividing mm values by 10 and multiplying the width in metres by 100 both
                    ' give centimetres, so position and size share one unit. For example, x 1960
                    ' and start 465 give the point (196, 46.5), and a width of 0.04 gives 4.
                    Dim tmpRail As New Rail(New System.Drawing.PointF(currStreckenReihe.Key / 10, tmpS.Start / 10), skalierungsFaktor, RoofElemente, New System.Drawing.SizeF(SchienenbreiteEindimensional_m * 100, tmpS.Laenge / 10), New List(Of Integer), enumArtDerSchiene.MontageSchieneVonLinks)
                    ' Each new rail is marked selected through its Item base type before it is
                    ' added.
                    CType(tmpRail, Item).Selected = True
                    Schienen.Add(tmpRail)
                Next
            Next

            ' Centre rails repeat the edge-rail pass using the centre keys and the
            ' MontageSchieneVonOben kind, and are appended after all edge rails.
            For Each currStreckenReihe As KeyValuePair(Of Double, List(Of Strecke)) In StreckenVonOben

                Dim tmpGepfuselt_Strecken As List(Of Strecke) = Strecke.bildeStrecken(currStreckenReihe.Value)

                For Each tmpS As Strecke In tmpGepfuselt_Strecken
                    Dim tmpRail As New Rail(New System.Drawing.PointF(currStreckenReihe.Key / 10, tmpS.Start / 10), skalierungsFaktor, RoofElemente, New System.Drawing.SizeF(SchienenbreiteEindimensional_m * 100, tmpS.Laenge / 10), New List(Of Integer), enumArtDerSchiene.MontageSchieneVonOben)
                    CType(tmpRail, Item).Selected = True
                    Schienen.Add(tmpRail)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Returns the first key, in list order, that lies within p_tol of p_ref, and falls back to
        ''' p_ref itself when none does. For example, keys {100, 102}, ref 101 and tol 1 return 100.
        ''' </summary>
        Private Function findeKey(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double

            Dim tmp_RetValue As Double = Double.MinValue

            For Each currKey As Double In p_Keys
                If Math.Abs(currKey - p_ref) <= p_tol Then
                    tmp_RetValue = currKey
                    Exit For
                End If
            Next

            If tmp_RetValue = Double.MinValue Then
                tmp_RetValue = p_ref
            End If

            Return tmp_RetValue
        End Function

        ''' <summary>
        ''' Performs the same lookup as findeKey, with the same first-match order and the same
        ''' fallback to p_ref.
        ''' </summary>
        Private Function findeKeyLinks(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double

            Dim tmp_RetValue As Double = Double.MinValue

            For Each currKey As Double In p_Keys
                If Math.Abs(currKey - p_ref) <= p_tol Then
                    tmp_RetValue = currKey
                    Exit For
                End If
            Next

            If tmp_RetValue = Double.MinValue Then
                tmp_RetValue = p_ref
            End If

            Return tmp_RetValue
        End Function

        ''' <summary>
        ''' L1 is the smaller of three times the height and half the depth. Height 2 and depth 10
        ''' give 6 &gt; 5, so 5; height 1 and depth 10 give 3.
        ''' </summary>
        Private Function calc_L1_m(p_dachHoehe_m As Double, p_dachTiefe_m As Double) As Double
            If ((3 * p_dachHoehe_m) > (p_dachTiefe_m / 2)) Then
                Return p_dachTiefe_m / 2
            Else
                Return 3 * p_dachHoehe_m
            End If
        End Function

        ''' <summary>
        ''' L2 is the depth left after taking L1 at both ends, floored at 0. Height 1 and depth 10
        ''' give 10 - 2*3 = 4; height 2 gives 10 - 2*5 = 0.
        ''' </summary>
        Private Function calc_L2_m(p_dachHoehe_m As Double, p_dachTiefe_m As Double) As Double
            'in Abhängigkeit L1, L2 = Dachtiefe - 2*L1
            If ((p_dachTiefe_m - 2 * Me.calc_L1_m(p_dachHoehe_m, p_dachTiefe_m)) < 0) Then
                Return 0
            Else
                Return p_dachTiefe_m - 2 * Me.calc_L1_m(p_dachHoehe_m, p_dachTiefe_m)
            End If
        End Function



        ''' <summary>
        ''' L5 is the width passed in, returned unchanged.
        ''' </summary>
        Private Function calc_L5_m(p_dachBreite_m As Double) As Double
            Return p_dachBreite_m
        End Function

        Private Function getL1_m() As Double
            ' Installation values are divided by 1000 to match the _m parameters, and
            ' ModulLöcherProModul1Richtung serves as the depth.
            Return Me.calc_L1_m(Me.getAktuellePvAnlage.getDachhoehe / 1000, (Me.getAktuellePvAnlage.ModulLöcherProModul1Richtung / 1000))
        End Function

        Private Function getL2_m() As Double
            ' Uses the same inputs as getL1_m, so L2 always matches the L1 that getL1_m returns
            ' for the same installation state.
            Return Me.calc_L2_m(Me.getAktuellePvAnlage.getDachhoehe / 1000, (Me.getAktuellePvAnlage.ModulLöcherProModul1Richtung / 1000))
        End Function


        Private Function getL5_m() As Double
            ' MaxWidth, divided by 1000, becomes L5.
            Return Me.calc_L5_m((Me.getAktuellePvAnlage.MaxWidth / 1000))
        End Function


    End Class


End Namespace
