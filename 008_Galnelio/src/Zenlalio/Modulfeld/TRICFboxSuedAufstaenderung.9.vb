' Builds and maintains south-facing module fields for this mounting system. Loose modules are
' first linked to their left, right, upper and lower neighbours when the gaps between them are
' small enough. The linked modules are then split into fields, one TRICFboxSuedAufstaenderung per
' field, and each neighbour list is cut down to the single nearest module. Within a field,
' PruefeUndSetzeStoerBereich marks modules that lack a side or upper neighbour as Stoer and
' extends their rails. Each marking is recorded in the shared UebersichtBereiche map, keyed by
' (column, row).
Imports PVscout
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio
Imports Galnelio.Typ
Imports Galnelio.Interface

Imports Galnelio.Dachzeichnung


Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Returns True when the module is already Stoer or is marked Stoer here because it lacks a
    ''' right, left or upper neighbour. Eck and Rand modules return False at once and keep their
    ''' area unchanged.
    ''' </summary>
    Private Function PruefeUndSetzeStoerBereich(p_pvm As Dachzeichnung.Controls.PVModulTRICF, p_Modulfeldaten As Modulfelddaten) As Boolean
        Dim getestet As Boolean = False
        Dim zusatzPosition As Point

        If p_pvm.Bereich = Bereich.Stoer Then
            getestet = True
        End If

        ' The map key is (IndexSpalte, IndexReihe), so X holds the column and Y the row.
        zusatzPosition = New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)

        Rem wenn es ein Eck- oder Randbereich ist, dann nix machen
        If p_pvm.Bereich = Bereich.Eck OrElse p_pvm.Bereich = Bereich.Rand Then
            getestet = False
            Return getestet
        End If

        ' A missing right or left neighbour extends the rails toward that side before marking. If
        ' several sides are missing, the same key is written again with the same values, so the
        ' result does not change.
        If Not p_pvm.hatRechtenNachbar Then
            schienenVerlaengern(p_pvm, Richtung.RECHTS)
            p_pvm.Bereich = Bereich.Stoer
            getestet = True
            setzeDatenInUebersichtBereiche(zusatzPosition, p_pvm.Bereich, p_pvm.Id)
        End If

        If Not p_pvm.hatLinkenNachbar Then
            schienenVerlaengern(p_pvm, Richtung.LINKS)
            p_pvm.Bereich = Bereich.Stoer
            getestet = True
            setzeDatenInUebersichtBereiche(zusatzPosition, p_pvm.Bereich, p_pvm.Id)
        End If

        ' A missing upper neighbour only marks the module; no rails are extended for it.
        If Not p_pvm.hatOberenNachbar Then
            p_pvm.Bereich = Bereich.Stoer
            getestet = True
            setzeDatenInUebersichtBereiche(zusatzPosition, p_pvm.Bereich, p_pvm.Id)
        End If

        Return getestet
    End Function

    ''' <summary>
    ''' Returns 1-based column numbers: the four outermost columns on each side, or every column
    ''' when the row is too narrow to hold both blocks.
    ''' </summary>
    Public Function getSpaltenLinkerUndRechterEckRandbereich(p_AnzahlModuleWaagrecht As Integer) As List(Of Integer)

        Dim Spalten As New List(Of Integer)

        ' With 8 columns or fewer the two four-column blocks would touch or overlap, so all
        ' columns 1..n are returned. A count of 0 or less gives an empty list, because the loop
        ' runs from 1 to a smaller bound.
        If p_AnzahlModuleWaagrecht <= 2 * 4 Then
            For i As Integer = 1 To p_AnzahlModuleWaagrecht
                Spalten.Add(i)
            Next
        Else
            For i As Integer = 1 To 2 * 2
                Spalten.Add(i)
            Next
            ' Example: 10 columns gives 1,2,3,4 from the loop above plus 7,8,9,10 from this loop.
            For i As Integer = p_AnzahlModuleWaagrecht - 3 To p_AnzahlModuleWaagrecht
                Spalten.Add(i)
            Next
        End If


        Return Spalten
    End Function

    ''' <summary>
    ''' Creates the map on first use. A later call for the same position replaces the earlier area
    ''' and module id.
    ''' </summary>
    Private Sub setzeDatenInUebersichtBereiche(p_Koordinate As Point, p_Bereich As Bereich, p_ModulID As Integer)
        If UebersichtBereiche Is Nothing Then
            UebersichtBereiche = New Dictionary(Of Point, Tuple(Of Bereich, Integer))
        End If
        If UebersichtBereiche.ContainsKey(p_Koordinate) Then
            UebersichtBereiche(p_Koordinate) = New Tuple(Of Bereich, Integer)(p_Bereich, p_ModulID)
        Else
            UebersichtBereiche.Add(p_Koordinate, New Tuple(Of Bereich, Integer)(p_Bereich, p_ModulID))
        End If
    End Sub

    ''' <summary>
    ''' Links neighbours by geometry, groups the modules into fields, and then trims each neighbour
    ''' list to its nearest module. It returns Nothing when the module collection is empty.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                                    p_AbstandHorizontal_mm As Double, p_AbstandVertikal_mm As Double,
                                                    ByRef r_dach As UserRoofComplete,
                                                    p_ToleranzDehnfugeHorizontal_mm As Double,
                                                    p_ToleranzDehnfugeVertikal_mm As Double) As ICollection(Of IModulFeld)


        Dim toleranzProzent As Double = 0.01  '= 1%

        ' Both gaps are widened by the joint tolerance and then by 1%. Example: a gap of 20 mm
        ' with 5 mm tolerance becomes 25 × 1.01 = 25.25 mm. The parameters are ByVal, so the
        ' caller's values stay unchanged.
        p_AbstandHorizontal_mm = (p_AbstandHorizontal_mm + p_ToleranzDehnfugeHorizontal_mm) * (1 + toleranzProzent)
        p_AbstandVertikal_mm = (p_AbstandVertikal_mm + p_ToleranzDehnfugeVertikal_mm) * (1 + toleranzProzent)


        ' All lists are reset in a separate pass first, because the pairwise loop below writes
        ' into pvm2's lists before pvm2 is itself visited.
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            pvm.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            pvm.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim Pnt As Point
            Dim p_links_mm As Double
            Dim p_rechts_mm As Double
            Dim p_oben_mm As Double
            Dim p_unten_mm As Double


            ' Y grows downward here: oben is Y and unten is Y + Height.
            Pnt = pvm.PositionInMM
            p_links_mm = Pnt.X
            p_rechts_mm = Pnt.X + pvm.sizeInMM.Width
            p_oben_mm = Pnt.Y
            p_unten_mm = Pnt.Y + pvm.sizeInMM.Height

            ' Each pair is visited in both orders. The Contains checks stop the symmetric links
            ' from being added twice.
            For Each pvm2 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If pvm Is pvm2 Then Continue For

                Pnt = pvm2.PositionInMM
                Dim x_links_mm As Double = Pnt.X
                Dim x_rechts_mm As Double = Pnt.X + pvm2.sizeInMM.Width
                Dim x_oben_mm As Double = Pnt.Y
                Dim x_unten_mm As Double = Pnt.Y + pvm2.sizeInMM.Height

                ' pvm2 is a left neighbour when its right edge lies strictly left of pvm's left
                ' edge and within the widened gap. Example: pvm's left edge is at 1000 and the gap
                ' is 25.25; a right edge at 980 qualifies, while edges at 970 or 1000 do not.
                If x_rechts_mm + p_AbstandHorizontal_mm >= p_links_mm AndAlso x_rechts_mm < p_links_mm Then

                    ' The spans overlap when pvm2's top or bottom edge falls inside pvm's vertical
                    ' span, edges included.
                    If (x_oben_mm >= p_oben_mm AndAlso x_oben_mm <= p_unten_mm) OrElse (x_unten_mm >= p_oben_mm AndAlso x_unten_mm <= p_unten_mm) Then

                        If pvm.LinkeNachbarn.Contains(pvm2) = False Then
                            pvm.LinkeNachbarn.Add(pvm2)
                        End If

                        If pvm2.RechteNachbarn.Contains(pvm) = False Then
                            pvm2.RechteNachbarn.Add(pvm)
                        End If
                    End If
                End If

                If x_links_mm - p_AbstandHorizontal_mm <= p_rechts_mm AndAlso x_links_mm > p_rechts_mm Then

                    If (x_oben_mm >= p_oben_mm AndAlso x_oben_mm <= p_unten_mm) OrElse (x_unten_mm >= p_oben_mm AndAlso x_unten_mm <= p_unten_mm) Then

                        If pvm.RechteNachbarn.Contains(pvm2) = False Then
                            pvm.RechteNachbarn.Add(pvm2)
                        End If

                        If pvm2.LinkeNachbarn.Contains(pvm) = False Then
                            pvm2.LinkeNachbarn.Add(pvm)
                        End If
                    End If

                End If


                ' pvm2 lies above pvm when its bottom edge is strictly above pvm's top edge. An
                ' exactly touching pair still gets linked through the test below when the roles
                ' are swapped, because that test uses >=.
                If x_unten_mm + p_AbstandVertikal_mm >= p_oben_mm AndAlso x_unten_mm < p_oben_mm Then

                    If (x_links_mm >= p_links_mm AndAlso x_links_mm <= p_rechts_mm) OrElse (x_rechts_mm >= p_links_mm AndAlso x_rechts_mm <= p_rechts_mm) Then
                        If pvm.ObereNachbarn.Contains(pvm2) = False Then
                            pvm.ObereNachbarn.Add(pvm2)
                        End If
                        If pvm2.UntereNachbarn.Contains(pvm) = False Then
                            pvm2.UntereNachbarn.Add(pvm)
                        End If
                    End If
                End If

                ' pvm2 lies below pvm when its top edge is at or below pvm's bottom edge and
                ' within the vertical gap.
                If x_oben_mm - p_AbstandVertikal_mm <= p_unten_mm AndAlso x_oben_mm >= p_unten_mm Then
                    If (x_links_mm >= p_links_mm AndAlso x_links_mm <= p_rechts_mm) OrElse (x_rechts_mm >= p_links_mm AndAlso x_rechts_mm <= p_rechts_mm) Then
                        If pvm.UntereNachbarn.Contains(pvm2) = False Then
                            pvm.UntereNachbarn.Add(pvm2)
                        End If
                        If pvm2.ObereNachbarn.Contains(pvm) = False Then
                            pvm2.ObereNachbarn.Add(pvm)
                        End If
                    End If
                End If
            Next
        Next

        ' A working copy is used so that p_ListeModule itself is not shrunk.
        Dim quelle As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        quelle.AddRange(p_ListeModule)

        Dim modulfelder As ICollection(Of IModulFeld) = Nothing

        While quelle.Count > 0
            Dim modulfeld As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            ' Builds a field starting from the first remaining module. The modules of that field
            ' are then removed, so the next pass starts with a module not yet covered.
            modulfeld = erzeugeZusammenhaengendesFeld(quelle.Item(0), modulfeld)

            If modulfelder Is Nothing Then modulfelder = New List(Of IModulFeld)

            ' Each field is built with the roof elements and drawing data of r_dach.
            modulfelder.Add(New TRICFboxSuedAufstaenderung(modulfeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In modulfeld
                quelle.Remove(pvm)
            Next
        End While

        ' Pruning runs only after every field has been built, so field construction still sees the
        ' full neighbour lists.
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If pvm.hatLinkenNachbar Then
                ' Take 1 runs before grouping, so at most one module is kept: the left neighbour
                ' with the largest X, which is the nearest one. Example: left neighbours at X 0
                ' and 1700 leave only the one at 1700. On ties the first one in list order wins.
                Dim groupby = From modul In pvm.LinkeNachbarn
                              Order By modul.PositionInMM.X Descending
                              Take 1
                              Group By key = modul.PositionInMM.X Into g = Group
                              Order By key

                Dim dic = groupby.ToDictionary(Function(wa) wa.key, Function(wa) wa.g.ToList)


                Dim lst2 As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                For Each item In dic
                    lst2.AddRange(item.Value)
                Next
                pvm.LinkeNachbarn = lst2
            End If


            If pvm.hatRechtenNachbar Then
                ' Keeps the right neighbour with the smallest X, which is the nearest on the
                ' right.
                Dim groupby = From modul In pvm.RechteNachbarn
                              Order By modul.PositionInMM.X
                              Take 1
                              Group By key = modul.PositionInMM.X Into g = Group
                              Order By key

                Dim dic = groupby.ToDictionary(Function(wa) wa.key, Function(wa) wa.g.ToList)

                Dim neueAuswertungsliste As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)


                For Each item In dic
                    ' Each group already holds at most one module, so this adds that one module.
                    neueAuswertungsliste.AddRange((From s In item.Value
                                                   Order By s.PositionInMM.X
                                                   Take 1
                                                   Select s).ToList)
                Next
                pvm.RechteNachbarn = neueAuswertungsliste
            End If

            If pvm.hatOberenNachbar Then
                ' Keeps the upper neighbour with the largest Y. Since Y grows downward, this is
                ' the one closest above.
                Dim groupby = From modul In pvm.ObereNachbarn
                              Order By modul.PositionInMM.Y Descending
                              Take 1
                              Group By key = modul.PositionInMM.Y Into g = Group
                              Order By key

                Dim dic = groupby.ToDictionary(Function(wa) wa.key, Function(wa) wa.g.ToList)


                Dim lst2 As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                For Each item In dic
                    lst2.AddRange(item.Value)
                Next
                pvm.ObereNachbarn = lst2
            End If

            If pvm.hatUnterenNachbar Then
                ' Keeps the lower neighbour with the smallest Y, which is the one closest below.
                Dim groupby = From modul In pvm.UntereNachbarn
                              Order By modul.PositionInMM.Y
                              Take 1
                              Group By key = modul.PositionInMM.Y Into g = Group
                              Order By key

                Dim dic = groupby.ToDictionary(Function(wa) wa.key, Function(wa) wa.g.ToList)


                Dim lst2 As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                For Each item In dic
                    lst2.AddRange(item.Value)
                Next

                pvm.UntereNachbarn = lst2
            End If
        Next
        Return modulfelder
    End Function



End Class
End Namespace
