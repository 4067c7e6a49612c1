' Builds the ground rails of a module field and works out a support grid and an end-clamp count.
' setzeBodenschienen groups the horizontal extent of each connected generator-unit row under two
' vertical rail positions. Positions within 50 mm of each other are snapped together by findeKey.
' For each position it merges spans whose gap is small enough. It then hands the merged spans to
' SchieneNachDehungsfugeBauen, which cuts them at expansion joints into Rail controls. Those
' controls are appended to the inherited Schienen list.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Namespace Zenlalio.Modulfeld
    Partial Public Class TRICFduoOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld


        ''' <summary>
        ''' Turns each span into one or more Rail controls, all marked Selected, placed at
        ''' p_Referenzkante across the span. Millimetre positions are divided by 10 and the metre
        ''' width is multiplied by 100, so both end up in the same unit. When the expansion joint
        ''' for the chosen axis is active and the span is longer than the joint spacing, the span is
        ''' cut into equal pieces plus one remainder piece. Otherwise it yields a single rail.
        ''' </summary>
        Private Function SchieneNachDehungsfugeBauen(p_Referenzkante As Double, p_strecken As List(Of Strecke), p_Dehnungsfuge As Dehnungsfuge, p_Schienenbreite_m As Decimal, p_Skalierungsfaktor As Single, p_RoofElemente As RoofElemente, p_schienenrichtung_quer As Boolean, p_ArtDerSchiene As enumArtDerSchiene) As List(Of Galnelio.Dachzeichnung.Controls.Rail)

            Dim res As New List(Of Galnelio.Dachzeichnung.Controls.Rail)

            ' In the crosswise case the span runs along X and the reference edge gives Y; the Else
            ' branch mirrors this with X and Y swapped and uses the Y joint settings.
            If (p_schienenrichtung_quer) Then

                Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)

                For Each phStrecke As Strecke In strecken
                    ' A span no longer than XAbstandBeginnNach_mm is never split, even when joints
                    ' are active.
                    If p_Dehnungsfuge.istXAktiv AndAlso phStrecke.Laenge > CDbl(p_Dehnungsfuge.XAbstandBeginnNach_mm) Then

                        Dim p_pointOfPvReihe As PointF
                        Dim p_sizeOfPvReihe As SizeF

                        p_pointOfPvReihe = New PointF(CType(phStrecke.Start / 10, Single), CType(p_Referenzkante / 10, Single))
                        p_sizeOfPvReihe = New SizeF(CType(phStrecke.Laenge / 10, Single), CType((p_Schienenbreite_m * 100), Single))
                        ' Die Schiene ist nicht zusammenhängend.  

                        Dim anzahlFelderLinkeDuoReihe As Integer = Math.Ceiling(phStrecke.Laenge / CDbl(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1
                        ' Starts at the full span length and loses one pitch (piece plus joint
                        ' width) per left piece, so after the loop it holds the length of the last
                        ' piece.
                        Dim AbstandLaengsuebrig As Double = phStrecke.Laenge
                        ' Example with length 10000, spacing 4000 and joint width 20: the pitch is
                        ' 4020, Ceiling(2.49) - 1 gives 2 pieces of 4000 at offsets 0 and 4020,
                        ' and the remaining 1960 goes to the piece at 8040. With a length of 4010
                        ' the count is 0, so only the remainder piece covering the whole span is
                        ' made.
                        For i As Integer = 0 To anzahlFelderLinkeDuoReihe - 1

                            ' Linke Seite
                            p_pointOfPvReihe = New PointF(CType((phStrecke.Start + CDbl((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * i)) / 10, Single), CType(p_Referenzkante / 10, Single))
                            ' Every piece except the last has exactly the joint spacing as its
                            ' length; the joint width between pieces stays empty.
                            p_sizeOfPvReihe = New SizeF(CType(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10, Single), CType((p_Schienenbreite_m * 100), Single))

                            Dim Schine As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), p_ArtDerSchiene)
                            Schine.Selected = True
                            res.Add(Schine)

                            AbstandLaengsuebrig -= CDbl(p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)

                        Next

                        ' Rechte Seite
                        p_pointOfPvReihe = New PointF(CType((phStrecke.Start + CDbl((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * anzahlFelderLinkeDuoReihe)) / 10, Single), CType(p_Referenzkante / 10, Single))
                        ' The last piece starts after the full pitches and takes whatever length
                        ' is left over.
                        p_sizeOfPvReihe = New SizeF(CType(AbstandLaengsuebrig / 10, Single), CType((p_Schienenbreite_m * 100), Single))

                        Dim SchineRechts As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), p_ArtDerSchiene)
                        SchineRechts.Selected = True
                        res.Add(SchineRechts)
                    Else

                        Dim p_pointOfPvReihe As PointF
                        Dim p_sizeOfPvReihe As SizeF

                        ' Single unbroken rail over the whole span, used when joints are off or
                        ' the span is short.
                        p_pointOfPvReihe = New PointF(CType(phStrecke.Start / 10, Single), CType(p_Referenzkante / 10, Single))
                        p_sizeOfPvReihe = New SizeF(CType(phStrecke.Laenge / 10, Single), CType((p_Schienenbreite_m * 100), Single))

                        Dim Schine As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), p_ArtDerSchiene)

                        Schine.Selected = True
                        res.Add(Schine)

                    End If
                Next

            Else


                Dim strecken As List(Of Strecke) = Strecke.bildeStrecken(p_strecken)

                For Each phStrecke As Strecke In strecken
                    ' Same splitting as the crosswise branch, but along Y, using the Y joint
                    ' spacing and width.
                    If p_Dehnungsfuge.istYAktiv AndAlso phStrecke.Laenge > CDbl(p_Dehnungsfuge.YAbstandBeginnNach_mm) Then

                        Dim p_pointOfPvReihe As PointF
                        Dim p_sizeOfPvReihe As SizeF

                        p_pointOfPvReihe = New PointF(CType(p_Referenzkante / 10, Single), CType(phStrecke.Start / 10, Single))
                        p_sizeOfPvReihe = New SizeF(CType((p_Schienenbreite_m * 100), Single), CType(phStrecke.Laenge / 10, Single))
                        ' Die Schiene ist nicht zusammenhängend.  


                        ' Linke Seite
                        Dim anzahlFelderLinkeDuoReihe As Integer = Math.Ceiling(phStrecke.Laenge / CDbl(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1
                        Dim AbstandLaengsuebrig As Double = phStrecke.Laenge

                        ' Pieces are stacked downward from phStrecke.Start in steps of
                        ' YAbstandBeginnNach_mm + yBreite_mm.
                        For i As Integer = 0 To anzahlFelderLinkeDuoReihe - 1

                            p_pointOfPvReihe = New PointF(CType(p_Referenzkante / 10, Single), CType((phStrecke.Start + CDbl((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * i)) / 10, Single))
                            p_sizeOfPvReihe = New SizeF(CType((p_Schienenbreite_m * 100), Single), CType(p_Dehnungsfuge.YAbstandBeginnNach_mm / 10, Single))

                            Dim Schine As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), p_ArtDerSchiene)
                            Schine.Selected = True
                            res.Add(Schine)
                            AbstandLaengsuebrig -= CDbl(p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)
                        Next

                        ' Rechte Seite
                        p_pointOfPvReihe = New PointF(CType(p_Referenzkante / 10, Single), CType((phStrecke.Start + CDbl((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * anzahlFelderLinkeDuoReihe)) / 10, Single))
                        ' Remaining length after all full pitches, as in the crosswise branch.
                        p_sizeOfPvReihe = New SizeF(CType((p_Schienenbreite_m * 100), Single), CType(AbstandLaengsuebrig / 10, Single))

                        Dim Schine2 As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), p_ArtDerSchiene)
                        Schine2.Selected = True
                        res.Add(Schine2)
                    Else

                        Dim p_pointOfPvReihe As PointF
                        Dim p_sizeOfPvReihe As SizeF

                        p_pointOfPvReihe = New PointF(CType(p_Referenzkante / 10, Single), CType(phStrecke.Start / 10, Single))
                        p_sizeOfPvReihe = New SizeF(CType((p_Schienenbreite_m * 100), Single), CType(phStrecke.Laenge / 10, Single))

                        ' In this unsplit lengthwise case the rail type is always LangsSchiene,
                        ' whatever p_ArtDerSchiene says.
                        Dim Schine3 As New Galnelio.Dachzeichnung.Controls.Rail(p_pointOfPvReihe, p_Skalierungsfaktor, p_RoofElemente, p_sizeOfPvReihe, New List(Of Integer), enumArtDerSchiene.LangsSchiene)
                        Schine3.Selected = True
                        res.Add(Schine3)

                    End If

                Next
            End If


            Return res

        End Function

        ''' <summary>
        ''' Entry point that reads the rail width and vertical spacing from the mounting system and
        ''' passes them, with the field's roof elements and scale, to the private overload.
        ''' </summary>
        Protected Sub setzeBodenschienen()
            setzeBodenschienen(
                    Me.Gestellsystem.Modulmontagesystem.getHorizontalenAbstandUeberModuleSchiene_m(True),
                    Me.Gestellsystem.Modulmontagesystem.VertikalerAbstand_m,
                Me.RoofElemente, Me.Skalierungsfaktor)
        End Sub

        ''' <summary>
        ''' Collects spans per vertical rail position, merges neighbouring spans and appends the
        ''' crosswise rails to Me.Schienen, in ascending order of position.
        ''' </summary>
        Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, VertikalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)

            'Erst einmal die Kantenpositionen der Schienen ermitteln

            Dim Überstand_mm As Double

            Dim PVBreite_m As SizeF = Gestellsystem.Modulmontagesystem.getModulbreiteBreiteNachGestellung(Gestellsystem)
            Überstand_mm = PVBreite_m.Width / 5 * 1000

            ' Half the rail width and half the vertical spacing, rounded to whole millimetres.
            ' They place two rails per row: both are shifted up by OffsetX, one above and one
            ' below that by OffsetY.
            Dim OffsetXvonKante_mm As Double = Math.Round(SchienenbreiteEindimensional_m * 1000 / 2, 0)
            Dim OffsetYvonKante_mm As Double = Math.Round(VertikalAbstand_m * 1000 / 2, 0)

            'Erst ermitteln, welche generatoreinheitreihen zusammen hängen.
            'zusammenhänge haben das selbe X (Top) und aneinandergereihte Y-Koordinaten

            Dim ZusammenhaengendePvReihen As New SortedDictionary(Of Double, List(Of Strecke))

            ' Every row of every connected group contributes spans, so rows at nearly the same
            ' height share one rail line.
            For Each ZusammenhaengendeEinheiten As List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitReihe) In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values

                For Each ph_pvreihe As PvGeneratorEinheitReihe In ZusammenhaengendeEinheiten

                    'Lege eine Strecke LinksReihe1 an, wenn es noch keine gibt.
                    Dim key1 As Double = findeKey(ZusammenhaengendePvReihen.Keys.ToList, Math.Round(ph_pvreihe.Y_Oben_mm - OffsetXvonKante_mm - OffsetYvonKante_mm, 0), 50)
                    ' Both keys are looked up against the keys present before this row adds any,
                    ' so the two may become separate new keys in the same pass.
                    Dim key2 As Double = findeKey(ZusammenhaengendePvReihen.Keys.ToList, Math.Round(ph_pvreihe.Y_Oben_mm - OffsetXvonKante_mm + OffsetYvonKante_mm, 0), 50)

                    ' A new key gets an empty span list first, so the Add calls below always find
                    ' an entry.
                    If Not ZusammenhaengendePvReihen.ContainsKey(key1) Then

                        ZusammenhaengendePvReihen.Add(key1, New List(Of Strecke))

                    End If

                    If Not ZusammenhaengendePvReihen.ContainsKey(key2) Then

                        ZusammenhaengendePvReihen.Add(key2, New List(Of Strecke))

                    End If

                    ' Each span reaches 100 mm past the row's left and right edge.
                    ZusammenhaengendePvReihen(key1).Add(New Strecke(ph_pvreihe.X_Links_mm - 100, ph_pvreihe.X_Rechts_mm + 100))
                    ZusammenhaengendePvReihen(key2).Add(New Strecke(ph_pvreihe.X_Links_mm - 100, ph_pvreihe.X_Rechts_mm + 100))

                Next

            Next

            Dim strecken As List(Of Strecke)
            Dim zusammengefassteStrecken As List(Of Strecke)
            Dim aktuelleStrecke As Strecke

            For Each eintrag As KeyValuePair(Of Double, List(Of Strecke)) In ZusammenhaengendePvReihen

                ' Spans are sorted by start so that only consecutive neighbours need comparing
                ' when merging.
                strecken = Strecke.bildeStrecken(eintrag.Value).OrderBy(Function(x) x.Start).ToList
                zusammengefassteStrecken = New List(Of Strecke)

                ' Bodenschienen anbinden z. B. in Querrichtung
                If strecken.Count > 0 Then

                    ' Walks the sorted spans, growing the current one while the next begins close
                    ' to its end, and emitting it when a larger gap appears.
                    aktuelleStrecke = strecken(0)

                    For i As Integer = 1 To strecken.Count - 1

                        Dim ph_Strecke As Strecke = strecken(i)

                        ' The tolerance is the rail width between modules in millimetres. For
                        ' example, with 0.02 m a span ending at 5100 merges with one starting at
                        ' 5115, but not with one starting at 5130.
                        If Math.Abs(ph_Strecke.Start - aktuelleStrecke.Ende) <= CDbl(Me.Gestellsystem.Modulmontagesystem.getSchienenbreiteZwischenModulenInM(False) * 1000) Then
                            aktuelleStrecke = New Strecke(aktuelleStrecke.Start, ph_Strecke.Ende)
                        Else
                            zusammengefassteStrecken.Add(aktuelleStrecke)
                            aktuelleStrecke = ph_Strecke
                        End If

                    Next

                    ' The span still open after the loop must be added here or the last rail of
                    ' each line would be lost.
                    zusammengefassteStrecken.Add(aktuelleStrecke)

                End If

                ' The key, a snapped Y position in millimetres, becomes the reference edge; rails
                ' are built crosswise as QuerSchiene.
                Me.Schienen.AddRange(SchieneNachDehungsfugeBauen(eintrag.Key, zusammengefassteStrecken, Dehnungsfugen, SchienenbreiteEindimensional_m, skalierungsFaktor, RoofElemente, True, enumArtDerSchiene.QuerSchiene))

            Next


        End Sub

        ''' <summary>
        ''' Returns sorted support positions: the field's top and bottom plus evenly spaced points
        ''' between them, so that no spacing exceeds the given span.
        ''' </summary>
        Public Function getStuetzenRaster(p_SpannweiteSchiene_m As Double, p_YPosModulfeldOben_m As Double, p_YPosModulfeldUnten_m As Double, p_FeldHoehe_m As Double) As List(Of Double)

            'Ermittele die Stützen
            Dim res As New List(Of Double)

            ' The field count is one more than the whole spans that fit. For example, height 5 and
            ' span 2 give 3 fields of 1.667, so supports sit at top, top+1.667, top+3.333 and
            ' bottom. Height 4 and span 2 also give 3 fields, of 1.333.
            Dim anzFelder As Integer = Math.Floor(p_FeldHoehe_m / p_SpannweiteSchiene_m) + 1
            Dim SpannweiteC As Double = p_FeldHoehe_m / anzFelder

            res.Add(p_YPosModulfeldOben_m)
            res.Add(p_YPosModulfeldUnten_m)

            ' Index 0 is skipped because the top is already in the list; the bottom comes from
            ' p_YPosModulfeldUnten_m, not from the computed steps.
            For i As Integer = 0 To anzFelder - 1
                If i > 0 Then
                    res.Add(p_YPosModulfeldOben_m + SpannweiteC * i)
                End If
            Next

            ' Sorting puts the bottom value after the inner points, as the list was filled top,
            ' bottom, then the inner points.
            res.Sort()

            Return res

        End Function

        ''' <summary>
        ''' Splits the generator units by LinksOben, but both groups together cover every unit. The
        ''' result is the unit count times four; for example, 3 units give 12. An item that is not a
        ''' GeneratorEinheitControl makes the cast throw.
        ''' </summary>
        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Dim links As List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                Dim rechts As List(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)

                links = (From item In Me.PVGeneratorEinheiten Where CType(item, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl).LinksOben Select CType(item, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)).ToList
                rechts = (From item In Me.PVGeneratorEinheiten Where Not CType(item, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl).LinksOben Select CType(item, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)).ToList

                Return (links.Count + rechts.Count) * 2 * 2 'Bei der Duooptimierten anlage set zwei Reihen hintereinander liegund hat somit 4 Endklemmen

            End Get
        End Property


        ''' <summary>
        ''' Snaps a position to the first existing key within p_tol (inclusive), or returns p_ref
        ''' itself when none is close. With keys 1000 and 2000 and a tolerance of 50, a ref of 1040
        ''' yields 1000, while 1060 yields 1060 as a new key.
        ''' </summary>
        Private Function findeKey(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double

            ' Double.MinValue marks that no key matched; the check after the loop then falls back
            ' to p_ref.
            Dim res As Double = Double.MinValue

            For Each key As Double In p_Keys

                If Math.Abs(key - p_ref) <= p_tol Then

                    res = key

                    Exit For

                End If

            Next

            If res = Double.MinValue Then

                res = p_ref

            End If


            Return res

        End Function

    End Class

End Namespace
