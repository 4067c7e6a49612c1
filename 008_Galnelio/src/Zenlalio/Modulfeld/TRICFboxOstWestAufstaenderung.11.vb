' Sorts the modules of a module field into corner (Eck) and edge (Rand) regions and records each
' result through setzeDatenInUebersichtBereiche, keyed by column and row index. Modules count as
' the same column when their Left values are equal, and Top decides whether a module lies above or
' below. The corner check marks a module at the top or bottom end of a corner column and passes
' the marking up to two modules further into that column. The edge check leaves any module already
' marked Eck or Rand alone. It marks modules in edge columns, or at the top or bottom end of any
' other column, together with up to two neighbours.
Imports Zenlalio.Dachzeichnung.Controls
Imports BasisGestellZenlalio = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Zenlalio.Modulfeld
    Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Protected/Private Methods"

        ''' <summary>
        ''' Returns True when the module is, or becomes, a corner module. It can also change the
        ''' Bereich of up to two modules above and up to two below it in the same column.
        ''' </summary>
        Private Function PruefeUndSetzeEckBereich(ByVal p_pvm As PVModulTRICF, ByVal p_Modulfeldaten As BasisGestellZenlalio.Modulfelddaten) As Boolean

            PruefeUndSetzeEckBereich = False

            ' The overview is keyed by (column, row) from the field data, not by pixel position.
            Dim PositionOriginalEckBereich As New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)
            ' A module already marked Eck is only written to the overview again and is not spread
            ' to its neighbours a second time.
            If p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck Then
                PruefeUndSetzeEckBereich = True
                setzeDatenInUebersichtBereiche(PositionOriginalEckBereich, BasisGestellZenlalio.Bereich.Eck, p_pvm.Ausrichtung)
                Exit Function
            End If

            ' Outer and inner corner columns are handled differently below. A column found in the
            ' outer list never reaches the inner branch, because the inner branch is an ElseIf.
            Dim spaltenListe = getSpaltenLinkerUndRechterEckbereichAussen(p_Modulfeldaten.AnzahlModuleWaagrecht)
            Dim spaltenListeInnen = getSpaltenLinkerUndRechterEckbereichInnen(p_Modulfeldaten.AnzahlModuleWaagrecht)

            ' An empty ModuleOben result means the module is the top end of its column, so the
            ' corner marking is spread downwards.
            If ModuleOben(PvModule, p_pvm).Count = 0 AndAlso spaltenListe.Contains(p_Modulfeldaten.IndexSpalte) Then
                ' Sorted by ascending Top, index 0 is the module directly below, index 1 the one
                ' after it, and so on.
                Dim moduleUnterhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top > p_pvm.Top).OrderBy(Function(o) o.Top).ToList
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck
                PruefeUndSetzeEckBereich = True
                setzeDatenInUebersichtBereiche(PositionOriginalEckBereich, BasisGestellZenlalio.Bereich.Eck, p_pvm.Ausrichtung)
                If moduleUnterhalb.Count > 0 Then
                    ' At most two neighbours are visited. The guard below stops early when the
                    ' column holds fewer modules, so the list is never indexed past its end.
                    For index As Integer = 0 To 1
                        ' Abbruchbedingung auffangen
                        If index >= moduleUnterhalb.Count Then Exit For
                        ' Index stays between 0 and 1 here, so in an outer corner column both
                        ' neighbours become Eck.
                        Dim modulBereich As BasisGestellZenlalio.Bereich = If(index = 2, BasisGestellZenlalio.Bereich.Rand, BasisGestellZenlalio.Bereich.Eck)
                        ' A neighbour of another type is skipped, but it still uses up one of the
                        ' two slots.
                        If TypeOf moduleUnterhalb(index) Is PVModulTRICF Then
                            Dim nachbarModul = CType(moduleUnterhalb(index), PVModulTRICF)
                            nachbarModul.Bereich = modulBereich
                            ' The row is derived from the loop index rather than from the
                            ' neighbour itself. For a module in row 0, the neighbours are recorded
                            ' at rows 1 and 2.
                            setzeDatenInUebersichtBereiche(New Point(PositionOriginalEckBereich.X, PositionOriginalEckBereich.Y + (index + 1)), modulBereich, p_pvm.Ausrichtung)
                        End If
                    Next
                End If
            ElseIf ModuleOben(PvModule, p_pvm).Count = 0 AndAlso spaltenListeInnen.Contains(p_Modulfeldaten.IndexSpalte) Then
                Dim moduleUnterhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top > p_pvm.Top).OrderBy(Function(o) o.Top).ToList
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck
                PruefeUndSetzeEckBereich = True
                setzeDatenInUebersichtBereiche(PositionOriginalEckBereich, BasisGestellZenlalio.Bereich.Eck, p_pvm.Ausrichtung)
                If moduleUnterhalb.Count > 0 Then
                    For index As Integer = 0 To 1
                        ' Abbruchbedingung auffangen
                        If index >= moduleUnterhalb.Count Then Exit For
                        ' In an inner corner column only the first neighbour below becomes Eck and
                        ' the second becomes Rand. With three modules below in rows 1, 2 and 3,
                        ' row 1 is Eck, row 2 is Rand, and row 3 is left unchanged.
                        Dim modulBereich As BasisGestellZenlalio.Bereich = If(index >= 1, BasisGestellZenlalio.Bereich.Rand, BasisGestellZenlalio.Bereich.Eck)
                        If TypeOf moduleUnterhalb(index) Is PVModulTRICF Then
                            Dim nachbarModul = CType(moduleUnterhalb(index), PVModulTRICF)
                            nachbarModul.Bereich = modulBereich
                            setzeDatenInUebersichtBereiche(New Point(PositionOriginalEckBereich.X, PositionOriginalEckBereich.Y + (index + 1)), modulBereich, p_pvm.Ausrichtung)
                        End If
                    Next
                End If
            End If

            ' This is checked independently of the top-end check above, so a module with nothing
            ' above and nothing below can pass both.
            If ModuleUnten(PvModule, p_pvm).Count = 0 AndAlso spaltenListe.Contains(p_Modulfeldaten.IndexSpalte) Then
                ' Sorted by descending Top, index 0 is the module directly above.
                Dim moduleOberhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top < p_pvm.Top).OrderByDescending(Function(o) o.Top).ToList
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck
                PruefeUndSetzeEckBereich = True
                setzeDatenInUebersichtBereiche(PositionOriginalEckBereich, BasisGestellZenlalio.Bereich.Eck, p_pvm.Ausrichtung)
                If moduleOberhalb.Count > 0 Then
                    For index As Integer = 0 To 1
                        ' Abbruchbedingung auffangen
                        If index >= moduleOberhalb.Count Then Exit For
                        Dim modulBereich As BasisGestellZenlalio.Bereich = If(index = 2, BasisGestellZenlalio.Bereich.Rand, BasisGestellZenlalio.Bereich.Eck)
                        If TypeOf moduleOberhalb(index) Is PVModulTRICF Then
                            Dim nachbarModul = CType(moduleOberhalb(index), PVModulTRICF)
                            nachbarModul.Bereich = modulBereich
                            ' Rows count upwards here. For a module in row 5, its neighbours are
                            ' recorded at rows 4 and 3.
                            setzeDatenInUebersichtBereiche(New Point(PositionOriginalEckBereich.X, PositionOriginalEckBereich.Y - (index + 1)), modulBereich, p_pvm.Ausrichtung)
                        End If
                    Next
                End If
            ElseIf ModuleUnten(PvModule, p_pvm).Count = 0 AndAlso spaltenListeInnen.Contains(p_Modulfeldaten.IndexSpalte) Then
                Dim moduleOberhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top < p_pvm.Top).OrderByDescending(Function(o) o.Top).ToList
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck
                PruefeUndSetzeEckBereich = True
                setzeDatenInUebersichtBereiche(PositionOriginalEckBereich, BasisGestellZenlalio.Bereich.Eck, p_pvm.Ausrichtung)
                If moduleOberhalb.Count > 0 Then
                    For index As Integer = 0 To 1
                        ' Abbruchbedingung auffangen
                        If index >= moduleOberhalb.Count Then Exit For
                        ' As at the top end, inner columns give Eck and then Rand, while outer
                        ' columns give Eck twice.
                        Dim modulBereich As BasisGestellZenlalio.Bereich = If(index >= 1, BasisGestellZenlalio.Bereich.Rand, BasisGestellZenlalio.Bereich.Eck)
                        If TypeOf moduleOberhalb(index) Is PVModulTRICF Then
                            Dim nachbarModul = CType(moduleOberhalb(index), PVModulTRICF)
                            nachbarModul.Bereich = modulBereich
                            setzeDatenInUebersichtBereiche(New Point(PositionOriginalEckBereich.X, PositionOriginalEckBereich.Y - (index + 1)), modulBereich, p_pvm.Ausrichtung)
                        End If
                    Next
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns True only if this call assigns Rand. A module that already has a corner or edge
        ''' region yields False and stays unchanged.
        ''' </summary>
        Private Function PruefeUndSetzeRandBereichDieErste(ByVal p_pvm As PVModulTRICF, ByVal p_Modulfeldaten As BasisGestellZenlalio.Modulfelddaten) As Boolean

            PruefeUndSetzeRandBereichDieErste = False

            Dim PositionOriginalRandBereich As New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)
            If p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck OrElse p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand Then
                PruefeUndSetzeRandBereichDieErste = False
                Exit Function
            End If

            ' A module in an edge column becomes Rand on its own, and its neighbours are not
            ' touched.
            Dim spaltenListe = getSpaltenLinkerUndRechterRandbereich(p_Modulfeldaten.AnzahlModuleWaagrecht)
            If spaltenListe.Contains(p_Modulfeldaten.IndexSpalte) AndAlso p_pvm.Bereich <> BasisGestellZenlalio.Bereich.Eck Then
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
                PruefeUndSetzeRandBereichDieErste = True
                setzeDatenInUebersichtBereiche(PositionOriginalRandBereich, p_pvm.Bereich, p_pvm.Ausrichtung)
                Exit Function
            End If

            ' Same-column neighbours are collected only for modules outside the edge columns, to
            ' mark the top and bottom ends of the column.
            Dim moduleOberhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top < p_pvm.Top).OrderByDescending(Function(o) o.Top).ToList
            Dim moduleUnterhalb = PvModule.Where(Function(o) o.Left = p_pvm.Left AndAlso o.Top > p_pvm.Top).OrderBy(Function(o) o.Top).ToList

            ' The top end is tested first. A module alone in its column lands here, and the loop
            ' below then does not run.
            If moduleOberhalb.Count = 0 Then
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
                PruefeUndSetzeRandBereichDieErste = True
                setzeDatenInUebersichtBereiche(PositionOriginalRandBereich, p_pvm.Bereich, p_pvm.Ausrichtung)
                ' The upper bound is Math.Min(1, Count - 1): it is -1 with no module below (no
                ' pass), 0 with one, and 1 with two or more. The neighbours become Rand without
                ' checking their current region.
                For index As Integer = 0 To Math.Min(1, moduleUnterhalb.Count - 1)
                    If TypeOf moduleUnterhalb(index) Is PVModulTRICF Then
                        Dim nachbarModul = CType(moduleUnterhalb(index), PVModulTRICF)
                        nachbarModul.Bereich = BasisGestellZenlalio.Bereich.Rand
                        ' Unlike the corner check, neighbours are recorded at the original
                        ' module's position, using each neighbour's own Ausrichtung.
                        setzeDatenInUebersichtBereiche(PositionOriginalRandBereich, nachbarModul.Bereich, nachbarModul.Ausrichtung)
                    End If
                Next
            ElseIf moduleUnterhalb.Count = 0 Then
                ' Reached only when modules lie above but none below. A module with neighbours on
                ' both sides keeps its region, and the function returns False.
                p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand
                PruefeUndSetzeRandBereichDieErste = True
                setzeDatenInUebersichtBereiche(PositionOriginalRandBereich, p_pvm.Bereich, p_pvm.Ausrichtung)
                ' Mirrors the top-end loop, marking up to two modules directly above as Rand.
                For index As Integer = 0 To Math.Min(1, moduleOberhalb.Count - 1)
                    If TypeOf moduleOberhalb(index) Is PVModulTRICF Then
                        Dim nachbarModul = CType(moduleOberhalb(index), PVModulTRICF)
                        nachbarModul.Bereich = BasisGestellZenlalio.Bereich.Rand
                        setzeDatenInUebersichtBereiche(PositionOriginalRandBereich, nachbarModul.Bereich, nachbarModul.Ausrichtung)
                    End If
                Next
            End If
        End Function

#End Region

    End Class
End Namespace
