' Manages the roof construction members held in ListeDachkonstruktion on this roof panel. It can
' hide, show or redraw all of them, reorder and renumber them by position, test whether a moved
' member would overlap another, delete one by ID, clear every selection, and filter members by
' matching edges, by vertical overlap or by their own construction type. DachkonstruktionSortieren
' chooses its sort key from the parent roof's ArtDerDachkonstruktion. The type filters instead
' read each member's own ArtDerDachkonstruktion. Nummer matches list position only after
' DachkonstruktionSortieren has run.
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage



    ''' <summary>
    ''' Steps outward from m_MousePositionOnRoof in clipboard-object-sized strides plus spacing,
    ''' asking SolarCalc.isDachkonstruktionFrei at each point. The axis flags choose a single row, a
    ''' single column or a grid. When both flags are False, no branch runs.
    ''' </summary>
    Private Sub multicopyPeriodischOhneSelektiertesObjekt(ByVal p_abstandX_px As Single, ByVal p_abstandY_px As Single, _
                                                          ByVal periodischAufXAchse As Boolean, ByVal periodischAufYAchse As Boolean)

        Dim hoehe_cm As Decimal
        Dim breite_cm As Decimal

        Dim lastBreite_cm As Decimal

        Dim weitereZeile As Boolean

        ' Do...Loop While adds a stride before the first test, so the start point itself is never
        ' checked. Example: start X 0, width 50 and spacing 10 test X 60, 120 and so on, and
        ' breite_cm stops at the first point that is not free.
        If (periodischAufXAchse = True And periodischAufYAchse = False) Then
            breite_cm = m_MousePositionOnRoof.X
            Do
                breite_cm += m_zwischenablageDachobjekt.Width + p_abstandX_px
            Loop While SolarCalc.isDachkonstruktionFrei(Me, New PointF(breite_cm, m_MousePositionOnRoof.Y))

        ElseIf (periodischAufXAchse = False And periodischAufYAchse = True) Then

            hoehe_cm = m_MousePositionOnRoof.Y
            Do
                hoehe_cm += m_zwischenablageDachobjekt.Height + p_abstandY_px
            Loop While SolarCalc.isDachkonstruktionFrei(Me, New PointF(m_MousePositionOnRoof.X, hoehe_cm))

        ElseIf (periodischAufXAchse = True And periodischAufYAchse = True) Then

            weitereZeile = True
            breite_cm = m_MousePositionOnRoof.X
            hoehe_cm = m_MousePositionOnRoof.Y
            lastBreite_cm = breite_cm

            ' Each pass walks one row to the right while points are free. weitereZeile becomes
            ' True only if that row had at least one free point. The grid therefore ends at the
            ' first row whose starting point is not free.
            Do While weitereZeile

                weitereZeile = False

                Do While SolarCalc.isDachkonstruktionFrei(Me, New PointF(breite_cm, hoehe_cm))
                    breite_cm += m_zwischenablageDachobjekt.Width + p_abstandX_px
                    weitereZeile = True
                Loop

                hoehe_cm += m_zwischenablageDachobjekt.Height + p_abstandY_px
                ' lastBreite_cm still holds the starting X, so every row restarts in the same
                ' column after hoehe_cm moves down by one height plus spacing.
                breite_cm = lastBreite_cm
            Loop

        End If

    End Sub

    Public Sub HideAllDachkonstruktion()

        For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1
            Me.ListeDachkonstruktion(i).Visible = False
        Next

    End Sub

    Public Sub ShowAllDachkonstruktion()

        For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1
            Me.ListeDachkonstruktion(i).Visible = True
        Next

    End Sub


    Public Sub UpdateDachkonstruktion()

        For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1
            Me.ListeDachkonstruktion(i).DachkonstruktionZeichnen()
        Next

    End Sub


    ''' <summary>
    ''' Rebuilds ListeDachkonstruktion in ascending key order, because SortedList keeps its values
    ''' sorted by key. Sparrendach members are keyed by Left_cm, Pfettendach members by Left_cm or
    ''' Oben_cm, and Betondach members by Location_cm.Y.
    ''' </summary>
    Public Sub DachkonstruktionSortieren()
        Dim sortierteListeDachkonstruktionen As SortedList(Of Decimal, Dachkonstruktion)
        Dim artDk As Galnelio.Typ.Dachkonstruktion

        If (Not ListeDachkonstruktion Is Nothing) Then

            sortierteListeDachkonstruktionen = New SortedList(Of Decimal, Dachkonstruktion)

            For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1

                artDk = Me.parentRoof.ArtDerDachkonstruktion

                If (artDk = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then

                    ' When a key already exists, the later member is not added, and it is then
                    ' missing from the rebuilt list. Example: two rafters both at Left_cm 120
                    ' leave only the one that came first.
                    If (Not sortierteListeDachkonstruktionen.ContainsKey(CDec(Me.ListeDachkonstruktion(i).Left_cm))) Then
                        sortierteListeDachkonstruktionen.Add(CDec(Me.ListeDachkonstruktion(i).Left_cm), Me.ListeDachkonstruktion(i))
                    End If

                ElseIf (artDk = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then

                    ' With vertical purlins the members run top to bottom, so the left edge orders
                    ' them. Otherwise the top edge does.
                    If (Me.parentRoof.DatenZeichnung.PfettenVertikal) Then

                        If (Not sortierteListeDachkonstruktionen.ContainsKey(CDec(Me.ListeDachkonstruktion(i).Left_cm))) Then
                            sortierteListeDachkonstruktionen.Add(CDec(Me.ListeDachkonstruktion(i).Left_cm), Me.ListeDachkonstruktion(i))
                        End If

                    Else

                        If (Not sortierteListeDachkonstruktionen.ContainsKey(CDec(Me.ListeDachkonstruktion(i).Oben_cm))) Then
                            sortierteListeDachkonstruktionen.Add(CDec(Me.ListeDachkonstruktion(i).Oben_cm), Me.ListeDachkonstruktion(i))
                        End If

                    End If

                ElseIf (artDk = Galnelio.Typ.Dachkonstruktion.BETONDACH) Then

                    If (Not sortierteListeDachkonstruktionen.ContainsKey(CDec(Me.ListeDachkonstruktion(i).Location_cm.Y))) Then
                        sortierteListeDachkonstruktionen.Add(CDec(Me.ListeDachkonstruktion(i).Location_cm.Y), Me.ListeDachkonstruktion(i))
                    End If

                End If

            Next

            ' For a roof type other than the three handled, nothing was added, so the list is
            ' left in its current order.
            If (sortierteListeDachkonstruktionen.Count > 0) Then
                ListeDachkonstruktion.Clear()
                ListeDachkonstruktion.AddRange(sortierteListeDachkonstruktionen.Values)
            End If

        End If


        ' Renumbering runs even when the list was not reordered, so Nummer always equals the
        ' member's current index.
        For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1
            Me.ListeDachkonstruktion(i).Nummer = i
        Next

    End Sub


    ''' <summary>
    ''' Überprüft, ob ein verschiedenes Dachrechteck über einem vorhandeben Rechteck liegt
    ''' </summary>
    Public Function LiegtDachkonstruktionAufAnderenDachkonstruktion(ByRef p_Dachkonstruktion As Dachkonstruktion, ByVal p_NeuLocation As Point) As Boolean

        Dim arrDk As Galnelio.Typ.Dachkonstruktion

        Dim i As Int32

        For i = 0 To Me.ListeDachkonstruktion.Count - 1

            ' Comparing by ID skips the member being moved, so its own old position never counts
            ' as a collision.
            If (ListeDachkonstruktion(i).ID = p_Dachkonstruktion.ID) Then
                Continue For
            End If

            ' Only Sparrendach and Pfettendach are tested. For any other roof type, the loop finds
            ' nothing and the function returns False.
            arrDk = parentRoof.ArtDerDachkonstruktion

            If (arrDk = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then

                ' The spans are compared with inclusive bounds, so touching counts. Example: an
                ' existing member spans 100–110 and the new X is 90 with width 10. The right edge
                ' is 100, which gives True.
                If (ListeDachkonstruktion(i).Left <= (p_NeuLocation.X + p_Dachkonstruktion.Width)) Then
                    If (ListeDachkonstruktion(i).Right >= p_NeuLocation.X) Then

                        Return True
                    End If
                End If

                If (ListeDachkonstruktion(i).Left <= (p_NeuLocation.X + p_Dachkonstruktion.Width)) Then
                    If (ListeDachkonstruktion(i).Right >= (p_NeuLocation.X + p_Dachkonstruktion.Width)) Then

                        Return True
                    End If
                End If

            ElseIf (arrDk = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then

                ' Uses the same inclusive span test as the Sparrendach branch, but on the vertical
                ' axis with Top, Bottom and the moved member's Height.
                If (ListeDachkonstruktion(i).Top <= (p_NeuLocation.Y + p_Dachkonstruktion.Height)) Then
                    If (ListeDachkonstruktion(i).Bottom >= p_NeuLocation.Y) Then

                        Return True
                    End If
                End If

                If (ListeDachkonstruktion(i).Top <= (p_NeuLocation.Y + p_Dachkonstruktion.Height)) Then
                    If (ListeDachkonstruktion(i).Bottom >= (p_NeuLocation.Y + p_Dachkonstruktion.Height)) Then

                        Return True
                    End If
                End If

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Removes only the first member whose ID matches, then refreshes the delete button and the
    ''' member display. An unknown ID changes nothing.
    ''' </summary>
    Public Sub DeleteDachkonstruktion(ByVal id As Int32)

        'Dachkonstruktion aus Liste löschen
        If (Not Me.m_ListeDachkonstruktion Is Nothing) Then

            For i As Int32 = 0 To Me.ListeDachkonstruktion.Count - 1

                If (Me.m_ListeDachkonstruktion(i).ID = id) Then
                    Me.m_ListeDachkonstruktion.RemoveAt(i)
                    Me.ButtonDACHLoeschen(True)
                    Me.DachkonstruktionenAktualisieren(True, True)
                    ' The For bound was fixed at the old Count. Continuing after RemoveAt would
                    ' shift later items down and read past the shortened list.
                    Exit For
                End If

            Next

        End If

    End Sub

    Public Sub DeselectAlleDachkonstruktion()
        Dim i As Int32

        For i = 0 To Me.ListeDachkonstruktion.Count - 1

            If (Me.ListeDachkonstruktion(i).IsSelected) Then
                Me.ListeDachkonstruktion(i).IsSelected = False
            End If

        Next

        ' Runs after every flag is cleared, so the grid update sees no selected member.
        Me.setVertikalOderHorizontalGridOnSelectedDachkonstruktion()

    End Sub

    ''' <summary>
    ''' Gibt die Anzahl der Dachkonstruktionen wieder.
    ''' </summary>
    Public Function GetAnzahlDachkonstruktion() As Int32
        Return Me.ListeDachkonstruktion.Count
    End Function

    ''' <summary>
    ''' Gibt alle Elemente des Daches bei denen eine der angelegten Dachkante übereinstimmt
    ''' </summary>
    Private Function getVertikaleDk(ByVal p_Links_cm As Double, ByVal p_Rechts_cm As Double) As List(Of Dachkonstruktion)

        ' Uses exact Double equality on either edge. Example: with p_Links_cm 100, a member at
        ' Left_cm 100.0 matches and one at 100.0001 does not.
        Return Me.m_ListeDachkonstruktion.FindAll(New Predicate(Of Dachkonstruktion)(Function(dk As Dachkonstruktion)

                                                                                         Return (dk.Left_cm = p_Links_cm) Or (dk.Right_cm = p_Rechts_cm)

                                                                                     End Function))

    End Function

    Private Function getHorizontaleDk(ByVal p_Oben_cm As Double, ByVal p_Unten_cm As Double) As List(Of Dachkonstruktion)
        Dim liste As New List(Of Dachkonstruktion)

        Dim dk As Dachkonstruktion

        For Each dk In Me.m_ListeDachkonstruktion

            ' Strict comparisons mean that merely touching the range does not count. Example: a
            ' member spanning 100 to 150 with range 150 to 200 has Bottom 150, which is not
            ' greater than 150, so it is excluded.
            If (dk.Bottom_cm(True) > p_Oben_cm AndAlso dk.Top_cm(True) < p_Unten_cm) Then
                liste.Add(dk)
            End If

        Next

        Return liste

    End Function

    ''' <summary>
    ''' Filters on each member's own type. The flag selects Blechdach members when set and
    ''' Sparrendach members otherwise, and the input order is kept.
    ''' </summary>
    Private Function getVertikaleDk(ByVal p_DKs As List(Of Dachkonstruktion), ByVal p_HochsickenAnzeigen As Boolean) As List(Of Dachkonstruktion)

        Dim liste As New List(Of Dachkonstruktion)
        Dim dk As Dachkonstruktion

        For Each dk In p_DKs

            If (p_HochsickenAnzeigen) Then

                If (dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH) Then
                    liste.Add(dk)
                End If

            Else

                If (dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                    liste.Add(dk)
                End If

            End If

        Next

        Return liste
    End Function

    ''' <summary>
    ''' Keeps only the members whose own type is Pfettendach, in input order.
    ''' </summary>
    Private Function getHorizontaleDk(ByVal p_DKs As List(Of Dachkonstruktion)) As List(Of Dachkonstruktion)

        Dim liste As New List(Of Dachkonstruktion)
        Dim dk As Dachkonstruktion

        For Each dk In p_DKs

            If (dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH) Then
                liste.Add(dk)
            End If

        Next

        Return liste

    End Function

End Class
