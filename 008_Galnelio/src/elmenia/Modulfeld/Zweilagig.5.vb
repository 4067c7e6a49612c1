' Groups photovoltaic modules on a roof into fields of connected modules and wraps each field in a
' Zweilagig instance. The public override splits the modules by their Hochkant flag and passes
' each group, with its own gap distances, to the private overload. That overload rebuilds the four
' neighbour lists on every module from bounding boxes in millimetres. It then repeatedly takes the
' first ungrouped module and lets the recursive helper collect every module reachable through
' neighbours whose direction flags allow it. The neighbour lists live on the PVModul objects
' themselves, so they must be rebuilt before the helper walks them.
Imports PVscout.Dachzeichnung
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace elmenia.Modulfeld
Partial Public Class Zweilagig
    Inherits StatischesModulfeld


    ''' <summary>
    ''' ermittelt die Nachbarn aller Module und fasst die zusammenhängenden Module zu Modulfeldern zusammen
    ''' </summary>
    ''' <remarks></remarks>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), _
                                                                        ByVal p_AbstandHorizontal_mm As Double, _
                                                                        ByVal p_AbstandVertikal_mm As Double, _
                                                                        ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

        'etwas Toleranz auf die Abstände
        Dim Toleranz As Double = 0.01
        ' The gaps are widened by 1 % so that spacing slightly above the nominal value still
        ' qualifies, e.g. 20 mm becomes 20.2 mm. The parameters are ByVal, so the caller's values
        ' stay unchanged.
        p_AbstandHorizontal_mm *= 1 + Toleranz
        p_AbstandVertikal_mm *= 1 + Toleranz

        ' Each module's lists are replaced before any pair is tested, because the pair loop
        ' appends to both sides of a pair and would otherwise keep links left over from an earlier
        ' call.
        For Each Modul As PVModul In p_ListeModule
            Modul.LinkeNachbarn = New List(Of PVModul)
            Modul.RechteNachbarn = New List(Of PVModul)
            Modul.ObereNachbarn = New List(Of PVModul)
            Modul.UntereNachbarn = New List(Of PVModul)
        Next

        ' Every ordered pair is tested, so each pair is visited from both sides. The cost grows
        ' with the square of the module count.
        For Each Modul As PVModul In p_ListeModule
            ' Oben holds the smaller Y and Unten the larger, so a lower neighbour has a larger Y.
            Dim Links As Double = Modul.PositionInMM.X
            Dim Rechts As Double = Modul.PositionInMM.X + Modul.sizeInMM.Width
            Dim Oben As Double = Modul.PositionInMM.Y
            Dim Unten As Double = Modul.PositionInMM.Y + Modul.sizeInMM.Height

            For Each Nachbar As PVModul In p_ListeModule
                If Modul IsNot Nachbar Then
                    Dim NachbarLinks As Double = Nachbar.PositionInMM.X
                    Dim NachbarRechts As Double = Nachbar.PositionInMM.X + Nachbar.sizeInMM.Width
                    Dim NachbarOben As Double = Nachbar.PositionInMM.Y
                    Dim NachbarUnten As Double = Nachbar.PositionInMM.Y + Nachbar.sizeInMM.Height

                    'linker Nachbar
                    If NachbarRechts + p_AbstandHorizontal_mm >= Links AndAlso NachbarRechts < Links Then
                        ' A vertical overlap counts only if the neighbour's top or bottom edge
                        ' lies within this module's span, bounds included. Example: this module
                        ' has X 1000, and a neighbour at X 0 has width 980. Its right edge, 980
                        ' plus 20.2, reaches 1000 while 980 stays below 1000, so it becomes a left
                        ' neighbour.
                        If (NachbarOben >= Oben AndAlso NachbarOben <= Unten) OrElse (NachbarUnten >= Oben AndAlso NachbarUnten <= Unten) Then
                            ' The link is stored on both modules at once. The Contains checks stop
                            ' the same pair from being added again when it is visited from the
                            ' other side.
                            If Not Modul.LinkeNachbarn.Contains(Nachbar) Then
                                Modul.LinkeNachbarn.Add(Nachbar)
                            End If
                            If Not Nachbar.RechteNachbarn.Contains(Modul) Then
                                Nachbar.RechteNachbarn.Add(Modul)
                            End If
                        End If
                    End If

                    'rechter Nachbar
                    If NachbarLinks - p_AbstandHorizontal_mm <= Rechts AndAlso NachbarLinks > Rechts Then
                        ' This mirrors the left test. The neighbour's left edge must lie beyond
                        ' this module's right edge, and within the gap.
                        If (NachbarOben >= Oben AndAlso NachbarOben <= Unten) OrElse (NachbarUnten >= Oben AndAlso NachbarUnten <= Unten) Then
                            If Not Modul.RechteNachbarn.Contains(Nachbar) Then
                                Modul.RechteNachbarn.Add(Nachbar)
                            End If
                            If Not Nachbar.LinkeNachbarn.Contains(Modul) Then
                                Nachbar.LinkeNachbarn.Add(Modul)
                            End If
                        End If
                    End If

                    'oberer Nachbar
                    If NachbarUnten + p_AbstandVertikal_mm >= Oben AndAlso NachbarUnten < Oben Then
                        ' For upper and lower neighbours the overlap test uses the horizontal
                        ' edges instead, with the same inclusive bounds.
                        If (NachbarLinks >= Links AndAlso NachbarLinks <= Rechts) OrElse (NachbarRechts >= Links AndAlso NachbarRechts <= Rechts) Then
                            If Not Modul.ObereNachbarn.Contains(Nachbar) Then
                                Modul.ObereNachbarn.Add(Nachbar)
                            End If
                            If Not Nachbar.UntereNachbarn.Contains(Modul) Then
                                Nachbar.UntereNachbarn.Add(Modul)
                            End If
                        End If
                    End If

                    'unterer Nachbar
                    If NachbarOben - p_AbstandVertikal_mm <= Unten AndAlso NachbarOben >= Unten Then
                        ' Unlike the other three tests, this one uses >=. A module whose top edge
                        ' coincides exactly with this bottom edge therefore counts as a lower
                        ' neighbour, and through the mirrored entry this module becomes its upper
                        ' neighbour.
                        If (NachbarLinks >= Links AndAlso NachbarLinks <= Rechts) OrElse (NachbarRechts >= Links AndAlso NachbarRechts <= Rechts) Then
                            If Not Modul.UntereNachbarn.Contains(Nachbar) Then
                                Modul.UntereNachbarn.Add(Nachbar)
                            End If
                            If Not Nachbar.ObereNachbarn.Contains(Modul) Then
                                Nachbar.ObereNachbarn.Add(Modul)
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' The working copy shrinks as fields are formed, and the caller's collection is left
        ' untouched.
        Dim RestModule As New List(Of PVModul)
        RestModule.AddRange(p_ListeModule)

        ' This stays Nothing when the input is empty, so callers must handle a Nothing result, as
        ' the public override does.
        Dim Modulfelder As List(Of IModulFeld) = Nothing

        While RestModule.Count > 0
            Dim FeldModule As New List(Of PVModul)
            ' The helper always includes its start module, so each pass removes at least one
            ' module and the loop ends.
            FeldModule = erzeugeZusammenhaengendesFeld(RestModule(0), FeldModule)

            If Modulfelder Is Nothing Then
                Modulfelder = New List(Of IModulFeld)
            End If
            ' Every field receives the roof's elements and the drawing data cast to
            ' DatenDachzeichnung. CType throws if DatenZeichnung cannot be converted to that type.
            Modulfelder.Add(New Zweilagig(FeldModule, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, DatenDachzeichnung)))

            For Each FeldModul As PVModul In FeldModule
                RestModule.Remove(FeldModul)
            Next
        End While

        Return Modulfelder
    End Function

    ''' <summary>
    ''' sammelt rekursiv alle Module, die mit dem Modul exakt in der Flucht verbunden sind
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As PVModul, _
                                                           ByVal p_ZusamemnHaengendeModule As List(Of PVModul)) As List(Of PVModul)

        ' The start module is added first, so an isolated module still yields a one-element field.
        If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then
            p_ZusamemnHaengendeModule.Add(p_PVMdul)
        End If

        ' Each direction is followed only when the module's flag for it is true. Otherwise those
        ' linked neighbours stay out of this field unless another path reaches them, and they can
        ' start later fields from the remaining list.
        If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
            For Each linkerNachbar As PVModul In p_PVMdul.LinkeNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(linkerNachbar) Then
                    ' Adding the neighbour before recursing marks it as visited, so modules that
                    ' list each other do not loop. The same list is passed down and returned, so
                    ' every level sees all additions, and the recursion depth can grow to the
                    ' field size.
                    p_ZusamemnHaengendeModule.Add(linkerNachbar)
                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(linkerNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then
            For Each rechterNachbar As PVModul In p_PVMdul.RechteNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(rechterNachbar) Then
                    p_ZusamemnHaengendeModule.Add(rechterNachbar)
                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(rechterNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
            For Each obererNachbar As PVModul In p_PVMdul.ObereNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(obererNachbar) Then
                    p_ZusamemnHaengendeModule.Add(obererNachbar)
                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(obererNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
            For Each untererNachbar As PVModul In p_PVMdul.UntereNachbarn
                If Not p_ZusamemnHaengendeModule.Contains(untererNachbar) Then
                    p_ZusamemnHaengendeModule.Add(untererNachbar)
                    p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(untererNachbar, p_ZusamemnHaengendeModule)
                End If
            Next
        End If

        Return p_ZusamemnHaengendeModule
    End Function

    ''' <summary>
    ''' Hochkant und quer montierte Module werden getrennt zu Modulfeldern zusammengefasst.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), _
                                                                         ByVal p_HochkantAbstandHorizontal_mm As Double, _
                                                                         ByVal p_HochkantAbstandVertikal_mm As Double, _
                                                                         ByVal p_QuerAbstandHorizontal_mm As Double, _
                                                                         ByVal p_QuerAbstandVertikal_mm As Double, _
                                                                         ByRef r_Dach As UserRoofComplete, _
                                                                         ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)

        Dim QuerModule As New List(Of PVModul)
        Dim HochkantModule As New List(Of PVModul)

        For Each Modul As PVModul In p_ListeModule
            ' Portrait and landscape modules go to separate lists, so they never share a field and
            ' each group uses its own gaps.
            If Modul.Hochkant Then
                HochkantModule.Add(Modul)
            Else
                QuerModule.Add(Modul)
            End If
        Next

        Dim Modulfelder As New List(Of IModulFeld)

        ' The two subsets are disjoint, so rebuilding the neighbour lists for one group leaves no
        ' links to modules of the other.
        Dim HochkantFelder As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(HochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        ' The private overload returns Nothing for an empty group, so this check is required
        ' before AddRange.
        If HochkantFelder IsNot Nothing Then
            Modulfelder.AddRange(HochkantFelder)
        End If

        Dim QuerFelder As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(QuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If QuerFelder IsNot Nothing Then
            Modulfelder.AddRange(QuerFelder)
        End If

        ' Portrait fields come before landscape fields, and an empty list is returned when there
        ' are no modules.
        Return Modulfelder
    End Function

End Class
End Namespace
