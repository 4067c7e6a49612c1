' Decides which rafter fastening points are selected along a set of mounting rails, and which edge
' modules may have their rails lengthened to reach the nearest roof construction member. The first
' routine groups rails into rows and points into columns, then sets Selected on points. Outer rows
' get every point, inner rows get a staggered pattern, and each column keeps its two ends. The
' second routine resets each module's VerlaengernMoeglich value, then tests the rails under
' modules that lack a neighbour on a side. It folds the per-side results into one value: links,
' rechts, beide or keine. Both routines take the orientation from the first rail only and report
' results only through flags on the passed objects.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio
Partial Module GestellsystemFunktionen


    ''' <summary>
    ''' Only ever sets Selected to True and never clears it, so points selected before the call stay
    ''' selected. A caller that wants a fresh zigzag pattern has to reset the flags first.
    ''' </summary>
    Public Sub selectiereBfpZickZack(ByRef BefestigungsPunkte As List(Of RafterPoint), _
                                     ByVal Schienen As List(Of Rail), ByVal DachKonstruktionen As List(Of Dachkonstruktion), _
                                     ByVal p_jedeXDK As Integer)
        ' Positions of the rail rows whose points are all selected; only the lowest and the
        ' highest row positions go in here.
        Dim SelectedSchienen As New List(Of Single)
        ' Points grouped by the coordinate across the rails, one group per column; these are used
        ' in the last step to secure the column ends.
        Dim verwendeteBfPs As New Dictionary(Of Single, List(Of RafterPoint))
        Dim SchienenNachPosition As New Dictionary(Of Single, List(Of Rail))
        ' p_jedeXDK = 1 means every point, so all points are selected without any grouping.
        If Schienen.Count > 0 AndAlso p_jedeXDK = 1 Then
            For Each bfp In BefestigungsPunkte
                bfp.Selected = True
            Next
            Return
        ElseIf Schienen.Count <= 0 OrElse p_jedeXDK <= 1 Then
            Return
        End If
        ' Orientation is read from the first rail only; a rail that is neither horizontal nor
        ' vertical leaves both dictionaries empty, so nothing further is selected.
        If Schienen(0).istHorizontal = True Then
            ' Rails at the same Top_cm form one row; rows are keyed by that position in ascending
            ' order.
            SchienenNachPosition = (From schiene In Schienen Order By schiene.Top_cm _
                Group schiene By key = schiene.Top_cm Into auswahl = Group Order By key).ToDictionary(Function(a) a.key, Function(a) a.auswahl.ToList)
            verwendeteBfPs = (From bfp In BefestigungsPunkte Order By bfp.Left_cm _
                Group bfp By key = bfp.Left_cm Into auswahl = Group Order By key).ToDictionary(Function(a) a.key, Function(a) a.auswahl.ToList)
        ElseIf Schienen(0).IstVertikal = True Then
            SchienenNachPosition = (From schiene In Schienen Order By schiene.Left_cm _
                Group schiene By key = schiene.Left_cm Into auswahl = Group Order By key).ToDictionary(Function(a) a.key, Function(a) a.auswahl.ToList)
            verwendeteBfPs = (From bfp In BefestigungsPunkte Order By bfp.Top_cm _
                Group bfp By key = bfp.Top_cm Into auswahl = Group Order By key).ToDictionary(Function(a) a.key, Function(a) a.auswahl.ToList)
        End If

        ' The smallest and the largest row position are both added; with a single row the same key
        ' is added twice, which Contains below treats the same as once.
        SelectedSchienen.AddRange(SchienenNachPosition.Keys.OrderBy(Function(a) a).Take(1).Select(Function(a) a))

        SelectedSchienen.AddRange(SchienenNachPosition.Keys.OrderByDescending(Function(a) a).Take(1).Select(Function(a) a))
        ' r is the row index, and its parity decides which offset the zigzag uses in that row.
        For r As Integer = 0 To SchienenNachPosition.Keys.Count - 1
            Dim position = SchienenNachPosition.Keys(r)
            For Each schiene In SchienenNachPosition(position)
                ' Points come in BefestigungsPunkte order, and index i below counts only the
                ' points lying on this rail.
                Dim gefundene As List(Of RafterPoint) = (From bfp In BefestigungsPunkte Where schiene.IsPointInLine(bfp.positionInCM)).ToList 'platziere Befestigungspunkte standardmäßig zickzack
                ' Outer rows are fully fastened.
                If SelectedSchienen.Contains(position) Then
                    For i = 0 To gefundene.Count - 1
                        Dim bfp = gefundene(i)
                        bfp.Selected = True
                    Next
                Else
                    For i = 0 To gefundene.Count - 1
                        Dim bfp = gefundene(i)
                        ' Whatever the spacing, the first and the last point on each inner rail
                        ' are always selected.
                        If i = 0 Or i = gefundene.Count - 1 Then
                            bfp.Selected = True
                        Else
                            ' Example with p_jedeXDK = 2 and 6 points: even rows pick i = 1 and 3
                            ' plus the ends 0 and 5, while odd rows pick 0, 2 and 4 plus the end
                            ' 5. The chosen points alternate from row to row.
                            If r Mod 2 = 0 Then
                                If i Mod p_jedeXDK = 1 Then
                                    bfp.Selected = True
                                End If
                            Else
                                If i Mod p_jedeXDK = 0 Then
                                    bfp.Selected = True
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Next
        ' Selects the first and last point of each column in list order, so every column is held
        ' at both ends even where the zigzag skipped it.
        For Each v In verwendeteBfPs
            If v.Value.Count > 0 Then
                v.Value(0).Selected = True
                v.Value(v.Value.Count - 1).Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one VerlaengernMoeglich result per edge module: links, rechts, beide or keine. For
    ''' vertical rails, links stands for the top edge and rechts for the bottom edge.
    ''' </summary>
    Public Sub fehlerhafteModuleAufVerlaengernPruefenEinlagig(ByRef PvModule As List(Of PVModul), _
                                                  ByVal BefestigungsPunkte As List(Of RafterPoint), _
                                                  ByVal Schienen As List(Of Rail), _
                                                  ByVal GesamteDachkonstruktionAufDach As List(Of Dachkonstruktion), _
                                                  ByVal ModulausrichtungHochkant As Boolean, _
                                                  ByVal DachKonstruktionenAusrichtungVertikal As Boolean, _
                                                  ByVal ArtDerDachkonstruktion As Object, _
                                                  ByVal SchienenbreiteEindimensional_m As Decimal, _
                                                  ByVal roofelemente As Object, ByVal outofroof As Object, _
                                                  ByVal schienenRichtungQuer As Boolean, ByVal p_endklemmenabstand_cm As Double)
        ' Returning here happens before the reset below, so with no rails the modules keep
        ' whatever VerlaengernMoeglich values they had.
        If Schienen.Count = 0 Then
            Return
        End If

        ' Modules are grouped by Left_cm for cross rails, else by Top_cm; the SortedList processes
        ' the groups in ascending position.
        Dim ModuleNachZeile As New SortedList(Of Double, List(Of PVModul))
        For Each modul As PVModul In PvModule
            ' Every module starts as nichtPrüfen, and only modules missing a neighbour on a tested
            ' side are changed afterwards.
            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.nichtPrüfen
            If schienenRichtungQuer Then

                If ModuleNachZeile.ContainsKey(modul.Left_cm) = False Then
                    ModuleNachZeile.Add(modul.Left_cm, New List(Of PVModul))
                End If
                ModuleNachZeile(modul.Left_cm).Add(modul)
            Else

                If ModuleNachZeile.ContainsKey(modul.Top_cm) = False Then
                    ModuleNachZeile.Add(modul.Top_cm, New List(Of PVModul))
                End If
                ModuleNachZeile(modul.Top_cm).Add(modul)
            End If
        Next

        For Each ModulListe In ModuleNachZeile.Values
            If Schienen(0).istHorizontal Then
                For Each modul In ModulListe
                    'Linken Modulrand an erste Unterkonstruktion angleichen
                    If Not modul.hatLinkenNachbar Then
                        ' Looks up the construction member matching the free left edge of the
                        ' module.
                        Dim NächsteDachKonstruktion As Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, _
                                                                                                         modul.Left_cm, True, _
                                                                                                         DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)

                        If NächsteDachKonstruktion IsNot Nothing Then
                            ' Each rail under the module is checked; a single rail that cannot be
                            ' lengthened ends the loop for this module.
                            For Each Schiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                ' A rail end within 1.5 cm of the member is treated as already
                                ' aligned and leaves the state unchanged.
                                If Math.Abs(Schiene.Left_cm - Convert.ToSingle(NächsteDachKonstruktion.left_cm)) >= 1.5 Then
                                    ' Example: module Left 100, member left 80, end clamp distance
                                    ' 5 gives differenz = 20 − 5 = 15 cm. If the gap is smaller
                                    ' than the clamp distance, differenz is negative and the test
                                    ' area shrinks.
                                    Dim differenz_cm As Single = Math.Abs(modul.Left_cm - NächsteDachKonstruktion.left_cm) - p_endklemmenabstand_cm
                                    ' The test rectangle starts differenz further left and is
                                    ' widened by the same amount, so it covers the rail plus its
                                    ' extension. Coordinates are scaled by 10 and the length by
                                    ' 9.9.
                                    Dim position As New PointF((Schiene.positionInCM.X - differenz_cm) * 10, Schiene.positionInCM.Y * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(roofelemente, New RectangleF(position, New SizeF((Schiene.RailSize.Width + differenz_cm) * 9.9, Schiene.RailSize.Height * 10)), outofroof) Then
                                        ' In this left-edge pass keine is never set, so a passing
                                        ' rail moves the module to links.
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine Then
                                            Exit For
                                        End If
                                        modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links
                                    Else
                                        ' A blocked left extension leaves only the right side
                                        ' open, and no further rails are checked.
                                        modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.rechts
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If

                Next
                'Rechten Modulrand an erste Unterkonstruktion angleichen
                For Each modul In ModulListe
                    If Not modul.hatRechtenNachbar Then
                        ' The lookup point is the right edge minus the rail width converted from
                        ' metres to centimetres. Example: Right 300 and width 0.04 m give 296.
                        Dim NächsteDachKonstruktion As Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, _
                                                                                                         modul.Right_cm - SchienenbreiteEindimensional_m * 100, False, _
                                                                                                     DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)

                        If NächsteDachKonstruktion IsNot Nothing Then
                            For Each Schiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                If Math.Abs(Schiene.Right_cm - Convert.ToSingle(NächsteDachKonstruktion.right_cm)) >= 1.5 Then
                                    Dim differenz_cm As Single = Math.Abs(modul.Right_cm - NächsteDachKonstruktion.right_cm) - p_endklemmenabstand_cm
                                    ' The rectangle starts at the rail's own origin and grows
                                    ' rightwards by differenz.
                                    Dim position As New PointF(Schiene.positionInCM.X * 10, Schiene.positionInCM.Y * 10)

                                    If Not LiegtObjektOutOfRoofOrOnObject(roofelemente, New RectangleF(position, New SizeF((Schiene.RailSize.Width + differenz_cm) * 9.9, Schiene.RailSize.Height * 10)), outofroof) Then
                                        ' Pass transitions: links or beide become beide, keine
                                        ' stops, and nichtPrüfen or rechts become rechts.
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine Then
                                            Exit For
                                        ElseIf modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links OrElse modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide Then
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide
                                        Else
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.rechts
                                        End If
                                    Else
                                        ' Fail transitions: links stays links, beide drops to
                                        ' links, and anything else becomes keine. For example, a
                                        ' module that failed left (rechts) and fails right ends as
                                        ' keine.
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links Then
                                            Exit For
                                        ElseIf modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide Then
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links
                                        Else
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next

                        End If
                    End If

                Next
            ElseIf Schienen(0).IstVertikal Then
                'Oberen Modulrand an erste Unterkonstruktion angleichen
                For Each modul In ModulListe
                    If Not modul.hatOberenNachbar Then
                        ' Same pattern as the left edge, with top coordinates instead; a top
                        ' result is stored as links.
                        Dim NächsteDachKonstruktion As Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, _
                                                                                                         modul.Top_cm, True, _
                                                                                                         DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)

                        If NächsteDachKonstruktion IsNot Nothing Then
                            For Each Schiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                If Math.Abs(Schiene.Top_cm - Convert.ToSingle(NächsteDachKonstruktion.top_cm(True))) >= 1.5 Then
                                    Dim differenz_cm As Single = Math.Abs(modul.Top_cm - NächsteDachKonstruktion.top_cm(True)) - p_endklemmenabstand_cm
                                    ' The rectangle is shifted up by differenz and made taller by
                                    ' the same amount, so it covers the upward extension.
                                    Dim position As New PointF(Schiene.positionInCM.X * 10, (Schiene.positionInCM.Y - differenz_cm) * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(roofelemente, New RectangleF(position, New SizeF(Schiene.RailSize.Width * 10, (Schiene.RailSize.Height + differenz_cm) * 9.9)), outofroof) Then
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine Then
                                            Exit For
                                        End If
                                        modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links
                                    Else
                                        modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.rechts
                                        Exit For
                                    End If
                                End If
                            Next

                        End If
                    End If

                Next
                'Unteren Modulrand an erste Unterkonstruktion angleichen
                For Each modul In ModulListe
                    If Not modul.hatUnterenNachbar Then
                        ' The lookup is at the bottom edge minus the rail width in centimetres,
                        ' mirroring the right-edge pass.
                        Dim NächsteDachKonstruktion As Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, _
                                                                                                         modul.Bottom_cm - SchienenbreiteEindimensional_m * 100, False, _
                                                                                                     DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)

                        If NächsteDachKonstruktion IsNot Nothing Then
                            For Each Schiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                If Math.Abs(Schiene.Bottom_cm - Convert.ToSingle(NächsteDachKonstruktion.Bottom_cm(True))) >= 1.5 Then
                                    Dim differenz_cm As Single = Math.Abs(modul.Bottom_cm - NächsteDachKonstruktion.Bottom_cm(True)) - p_endklemmenabstand_cm
                                    Dim position As New PointF(Schiene.positionInCM.X * 10, Schiene.positionInCM.Y * 10)
                                    ' The rectangle starts at the rail origin and grows downwards;
                                    ' the outcomes follow the same transitions as the right edge,
                                    ' with rechts standing for bottom.
                                    If Not LiegtObjektOutOfRoofOrOnObject(roofelemente, New RectangleF(position, New SizeF(Schiene.RailSize.Width * 10, (Schiene.RailSize.Height + differenz_cm) * 9.9)), outofroof) Then
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine Then
                                            Exit For
                                        ElseIf modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links OrElse modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide Then
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide
                                        Else
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.rechts
                                        End If
                                    Else
                                        If modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links Then
                                            Exit For
                                        ElseIf modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.beide Then
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.links
                                        Else
                                            modul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.keine
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next
    End Sub

End Module
