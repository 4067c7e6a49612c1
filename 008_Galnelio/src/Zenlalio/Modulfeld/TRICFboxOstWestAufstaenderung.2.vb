' Builds the floor rails and their supports for the module field, working in millimetres. For
' every PV column it collects two half-length vertical segments at the column's left edge, at a
' shifted right edge and at each interior bolt position. These segments are kept in a sorted
' dictionary keyed by X. Per key, touching segments are merged and passed to
' SchieneNachDehungsfugeBauen, while each unmerged half becomes a selectable support rail. Each
' support is then linked to one module lying on it, chosen by area priority, and that module goes
' to testmodulsetzen.
Imports Galnelio
Imports PVscout
Imports PVscout.Gestellsystem.Zenlalio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Imports System.Linq
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Schienen"

#Region "Allgemein"

    ''' <summary>
    ''' Fills Schienen and Stuetzen from the PV columns and sets Stuetze on the chosen modules, so
    ''' PvModule and the columns must already be laid out before it is called.
    ''' </summary>
    Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, VertikalAbstand_m As Single, ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente,
                           ByVal skalierungsFaktor As Single, ByVal Modulfeldhoehe_m As Double)

        Dim Versatz As Double
        ' Math.Round here uses banker's rounding, so 0.005 m gives 2.5 and then 2, not 3.
        Versatz = Math.Round(VertikalAbstand_m * 1000 / 2, 0)


        Dim BoltLocations As New List(Of Double)

        Dim SchienenbreiteAlle As SizeF

        Dim SchienenX As Double
        Dim SchienenY As Double


        Dim Randabstand As Double
        ' For example, a 0.04 m rail width and 0.01 m vertical spacing give 20 + 5 = 25, so the
        ' right-edge key sits 50 mm inside X_Rechts_mm.
        Randabstand = Math.Round(SchienenbreiteEindimensional_m * 1000 / 2, 0) + Versatz

        ' Keys are X positions in mm, and each value holds Y segments. Sorting makes rails come
        ' out from left to right.
        Dim SchienenDictionary As New SortedDictionary(Of Double, List(Of Strecke))

        ' Interior bolt rows only: with AnzahlSchienen = 4, Versatz_m = 0.1 and SchienenAbstand_m
        ' = 0.5, i runs 1..2 and yields 600 and 1100. With two or fewer rails no positions are
        ' added.
        For i = 1 To ContainingErzeugendesElement.AnzahlSchienen(Modulfeldhoehe_m + 0.025) - 2
            BoltLocations.Add(Me.Versatz_m * 1000 + ContainingErzeugendesElement.SchienenAbstand_m(Modulfeldhoehe_m + 0.025) * 1000 * i)
        Next


        ' Columns from all connected generator units are flattened into one sequence. Identical
        ' edges from different columns share one key and one list.
        For Each PvSpalte In ZusammenhaengendePvGeneratorEinheitenVonLinks.Values.SelectMany(Function(x) x)

            Dim linkeKante As Double = 0
            Dim rechteKante As Double = 0
            linkeKante = PvSpalte.X_Links_mm
            rechteKante = PvSpalte.X_Rechts_mm - Randabstand * 2.0

            If Not SchienenDictionary.ContainsKey(linkeKante) Then SchienenDictionary.Add(linkeKante, New List(Of Strecke))
            If Not SchienenDictionary.ContainsKey(rechteKante) Then SchienenDictionary.Add(rechteKante, New List(Of Strecke))


            ' Every key gets the column split at half its length. This yields two support pieces
            ' per column, while the rail itself is merged again later.
            SchienenDictionary(linkeKante).Add(New Strecke(PvSpalte.Y_Oben_mm, PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5))
            SchienenDictionary(linkeKante).Add(New Strecke(PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5, PvSpalte.Y_Unten_mm))

            SchienenDictionary(rechteKante).Add(New Strecke(PvSpalte.Y_Oben_mm, PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5))
            SchienenDictionary(rechteKante).Add(New Strecke(PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5, PvSpalte.Y_Unten_mm))


            ' Only bolt positions strictly inside the column are used. A position equal to an edge
            ' reuses that edge's list.
            For Each y_1 In From simSchienenY In BoltLocations Where PvSpalte.X_Links_mm < simSchienenY AndAlso simSchienenY < PvSpalte.X_Rechts_mm Select simSchienenY
                If y_1 > 0 Then
                    If Not SchienenDictionary.ContainsKey(y_1) Then
                        SchienenDictionary.Add(y_1, New List(Of Strecke))
                    End If
                    SchienenDictionary(y_1).Add(New Strecke(PvSpalte.Y_Oben_mm, PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5))
                    SchienenDictionary(y_1).Add(New Strecke(PvSpalte.Y_Oben_mm + PvSpalte.Laenge_mm * 0.5, PvSpalte.Y_Unten_mm))
                End If
            Next


        Next


        For Each kvp In SchienenDictionary

            ' Sorting by Start is needed so the merge below only has to compare each segment with
            ' the running one.
            Dim OhneFugen = kvp.Value.OrderBy(Function(x) x.Start).ToList

            Dim Sorted_OhneFugen = New List(Of Strecke)


            If OhneFugen.Count > 0 Then
                Dim ersteStrecke = OhneFugen(0)
                For i = 1 To OhneFugen.Count - 1
                    Dim m = OhneFugen(i)
                    ' Segments whose gap to the running segment is within the tolerance are
                    ' joined. Otherwise the running segment is closed and a new one starts.
                    If Math.Abs(m.Start - ersteStrecke.Ende) <= (ContainingErzeugendesElement.SchienenAbstand_mm.nicht0.half / 1000) Then
                        ersteStrecke = New Strecke(ersteStrecke.Start, m.Ende)
                    Else
                        Sorted_OhneFugen.Add(ersteStrecke)
                        ersteStrecke = m
                    End If

                Next
                ' The last running segment is never closed inside the loop, so it is added here.
                Sorted_OhneFugen.Add(ersteStrecke)
            End If


            ' The merged segments form the continuous floor rail for this X key.
            Schienen.AddRange(SchieneNachDehungsfugeBauen(kvp.Key, Sorted_OhneFugen, ContainingErzeugendesElement.ContainingRoofElement.Dehnungsfuge, SchienenbreiteEindimensional_m, skalierungsFaktor, RoofElemente, True, enumArtDerSchiene.eindimensionalerBodenSchiene))

            ' Supports use the unmerged halves, so each column contributes its own two supports
            ' per key.
            For Each localstrecke In OhneFugen


                ' The segment start becomes the drawing X and the key becomes the drawing Y, both
                ' scaled by 1/10. For example, Start 1200 and key 500 give (120, 40).
                SchienenX = (localstrecke.Start) / 10
                SchienenY = (kvp.Key / 10) - 10


                ' Height is the rail width times 300, so 0.04 m gives 12.
                SchienenbreiteAlle = New SizeF(localstrecke.Laenge / 10, SchienenbreiteEindimensional_m * 300)

                Dim aktuelleStuetze = New Rail(New PointF(SchienenX, SchienenY), skalierungsFaktor, RoofElemente, SchienenbreiteAlle, New List(Of Integer), enumArtDerSchiene.eindimensionaleStuetze)
                aktuelleStuetze.Selectable = True
                Stuetzen.Add(aktuelleStuetze)
                Schienen.Add(aktuelleStuetze)
                ' Groups the modules lying on this support by their Bereich, so one group can be
                ' chosen below.
                Dim ModuleDieAufLocalstreckeLiegen As Dictionary(Of BasisGestellZenlalio.Bereich, List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)) = convert(PvModule).
                                                                                                          Where(Function(x) x.ZeileIstAufLocalStrecke(localstrecke, aktuelleStuetze)).
                                                                                                          GroupBy(Function(x) x.Bereich).
                                                                                                          ToDictionary(Function(x) x.Key, Function(x) x.ToList())

                ' With a single area, several candidates are sorted by y_mm and resolved by
                ' FindeModulWelchesMehrAufStuezteLiegt. A lone module is taken directly. An empty
                ' result leaves the support unassigned.
                If ModuleDieAufLocalstreckeLiegen.Count() = 1 Then
                    For Each ModuleMitSeltsamerLage In ModuleDieAufLocalstreckeLiegen
                        If ModuleMitSeltsamerLage.Value.Count >= 2 Then
                            Dim modul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = FindeModulWelchesMehrAufStuezteLiegt(ModuleMitSeltsamerLage.Value.OrderBy(Function(x) x.y_mm).ToList, aktuelleStuetze)
                            If modul IsNot Nothing Then
                                modul.Stuetze = aktuelleStuetze
                                testmodulsetzen(modul)
                            End If
                        Else
                            For Each M In ModuleMitSeltsamerLage.Value
                                M.Stuetze = aktuelleStuetze
                                testmodulsetzen(M)
                                Exit For
                            Next
                        End If

                    Next
                ElseIf ModuleDieAufLocalstreckeLiegen.Count() = 0 Then

                ElseIf ModuleDieAufLocalstreckeLiegen.ContainsKey(BasisGestellZenlalio.Bereich.Eck) Then
                    ' Across several areas the priority is Eck, then Rand, then Stoer, then
                    ' Normal. Only the first module of the winning group is used.
                    For Each modul In ModuleDieAufLocalstreckeLiegen(BasisGestellZenlalio.Bereich.Eck)
                        modul.Stuetze = aktuelleStuetze
                        testmodulsetzen(modul)
                        Exit For
                    Next

                ElseIf ModuleDieAufLocalstreckeLiegen.ContainsKey(BasisGestellZenlalio.Bereich.Rand) Then
                    For Each Modul In ModuleDieAufLocalstreckeLiegen(BasisGestellZenlalio.Bereich.Rand)
                        Modul.Stuetze = aktuelleStuetze
                        testmodulsetzen(Modul)
                        Exit For
                    Next

                ElseIf ModuleDieAufLocalstreckeLiegen.ContainsKey(BasisGestellZenlalio.Bereich.Stoer) Then
                    ' Exit For takes the first Stoer module, as the other branches do.
                    Dim StoerModul As Dachzeichnung.Controls.PVModulTRICF
                    For Each modul In ModuleDieAufLocalstreckeLiegen(BasisGestellZenlalio.Bereich.Stoer)
                        StoerModul = modul
                        Exit For
                    Next
                    StoerModul.Stuetze = aktuelleStuetze
                    testmodulsetzen(StoerModul)

                Else
                    ' Reached only when none of Eck, Rand or Stoer is present among two or more
                    ' groups.
                    For Each modul In ModuleDieAufLocalstreckeLiegen(BasisGestellZenlalio.Bereich.Normal)
                        modul.Stuetze = aktuelleStuetze
                        testmodulsetzen(modul)
                        Exit For
                    Next
                End If


            Next


        Next
    End Sub

#End Region


#End Region
End Class
End Namespace
