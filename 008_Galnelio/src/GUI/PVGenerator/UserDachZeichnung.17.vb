' Works out, for every PV module on the roof, whether the rails under it can be extended toward
' the nearest roof construction element without entering the out-of-roof region, and stores the
' answer in the module's Verlaengerung. The modules are first reset and grouped by an exact edge
' coordinate. Module orientation and construction orientation then select one of four branches.
' Each branch runs a front pass over modules with nothing in front of them and a back pass over
' modules with nothing behind them. Both passes look up a construction element at the free edge,
' widen each distant rail toward it, and test the widened rectangle with IsInDeniedArea.
Option Strict On

Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Reads the modules from Dach.RoofElemente and the module orientation from
    ''' Dach.DatenZeichnung, and returns nothing: every result lands in Verlaengerung.
    ''' DachKonstruktionenAusrichtungVertikal both picks the branch and is forwarded to
    ''' getDachkonstruktionLautPos together with p_artDK. p_SchienenbreiteZweidimensional_m is taken
    ''' in metres and converted to centimetres only for the back-edge lookups.
    ''' </summary>
    Private Sub KlemmenZweiLagigFehlerhafteModuleAufVerlaengernPruefen(ByVal p_artDK As Galnelio.Typ.Dachkonstruktion, ByVal p_SchienenbreiteZweidimensional_m As Decimal, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal outofroof As System.Drawing.Region)
        ' Modules share a list only when their key coordinate is exactly equal, so keys that
        ' differ by a rounding error form separate groups; the SortedList visits the groups in
        ' ascending order.
        Dim reihen = New SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))

        For Each pvModul In DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule
            ' Clears results from any earlier run. A module that no pass writes to stays
            ' UNBESTIMMT: it has neighbours on both sides, no construction element is found, or
            ' every rail is within 3 cm of the element.
            pvModul.Verlaengerung = VerlaengerungsMoeglichkeiten.UNBESTIMMT

            ' Upright modules are grouped by Left_cm, all others by Top_cm.
            If Dach.DatenZeichnung.ModulAusrichtungHochkant Then
                ' ContainsKey is checked first because SortedList.Add throws on a duplicate key.
                If Not reihen.ContainsKey(pvModul.Left_cm) Then
                    reihen.Add(pvModul.Left_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                End If
                reihen(pvModul.Left_cm).Add(pvModul)
            Else
                If Not reihen.ContainsKey(pvModul.Top_cm) Then
                    reihen.Add(pvModul.Top_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                End If
                reihen(pvModul.Top_cm).Add(pvModul)
            End If
        Next

        ' Each branch makes two passes per row: the front end (left or top), then the back end
        ' (right or bottom). The back pass reads what the front pass wrote, so BEIDE can only come
        ' from a front pass that ran first and left VORNE; a second rail of the module keeps it.
        For Each values In reihen.Values
            ' Upright modules on vertical construction compare left and right edges and widen
            ' Modultraeger rails horizontally. Each pass reads and writes only m1's own
            ' Verlaengerung, so the grouping decides the visiting order but not the result.
            If Dach.DatenZeichnung.ModulAusrichtungHochkant AndAlso DachKonstruktionenAusrichtungVertikal Then
                For Each m1 In values
                    ' The neighbour search covers the whole module list, not just this group; a
                    ' module with a left neighbour is not touched by this pass.
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.LINKS, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        ' Front passes look up the construction element at the module's own front
                        ' edge and pass True; back passes pass False.
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Left_cm, True, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        ' With no construction element found, no rail is examined, and the module
                        ' keeps whatever value it already has.
                        If dk IsNot Nothing Then
                            For Each modultraeger In getModultraegerUnterModul(m1)
                                ' A rail whose left edge is 3 cm or less from the construction
                                ' element's left edge already reaches it and is skipped; only
                                ' rails farther away are tested.
                                If Not (Math.Abs(modultraeger.Left_cm - dk.Left_cm) > 3.0F) Then
                                    Continue For
                                End If

                                ' The extension is 90% of the distance from the module edge, not
                                ' the rail edge, to the element. Example: module Left_cm 100 and
                                ' dk.Left_cm 80 give RaumLEFT = 20 × 0.9 = 18. If the rail's X is
                                ' 90, the rail is 10 cm off and is tested from 72.
                                Dim RaumLEFT As Single = CSng(Math.Abs(m1.Left_cm - dk.Left_cm) * 0.9)
                                ' The origin moves left by the extension and the width grows by
                                ' the same amount, so the rail's right end stays fixed; all values
                                ' are scaled by 10 from centimetres.
                                Dim outerSizeMT As New PointF((modultraeger.positionInCM.X - RaumLEFT) * 10.0F, modultraeger.positionInCM.Y * 10.0F)
                                Dim outerSizeMTS As New SizeF((modultraeger.RailSize.Width + RaumLEFT) * 10.0F, modultraeger.RailSize.Height * 10.0F)
                                ' One rail whose widened rectangle is denied marks the whole
                                ' module KEINE, even after an earlier rail set VORNE.
                                If IsInDeniedArea(New RectangleF(outerSizeMT, outerSizeMTS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    ' Once a module is KEINE, a later rail that passes cannot
                                    ' restore VORNE; the rail loop stops, so KEINE sticks for the
                                    ' rest of this pass and the back pass.
                                    Exit For
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.VORNE
                                End If
                            Next
                        End If
                    End If
                Next

                ' The back pass runs only after the front pass for this group has finished,
                ' because it decides between HINTEN and BEIDE from the value left there.
                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.RECHTS, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        ' The lookup position is the right edge minus the rail width in
                        ' centimetres. Example: Right_cm 500 with a rail width of 0.04 m looks up
                        ' at 500 − 4 = 496.
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Right_cm - p_SchienenbreiteZweidimensional_m * 100D, False, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk IsNot Nothing Then
                            For Each modultraeger In getModultraegerUnterModul(m1)
                                ' Back edges are compared right to right, with the same 3 cm
                                ' threshold as the front pass.
                                If Not (Math.Abs(modultraeger.Right_cm - dk.Right_cm) > 3.0F) Then
                                    Continue For
                                End If

                                ' Example: module Right_cm 500 and dk.Right_cm 520 give RaumRight
                                ' = 20 × 0.9 = 18 cm.
                                Dim RaumRight As Single = CSng(Math.Abs(m1.Right_cm - dk.Right_cm) * 0.9)
                                ' The origin is unchanged and only the width grows, so the
                                ' rectangle extends to the right only.
                                Dim outerSizeMT As New PointF(modultraeger.positionInCM.X * 10.0F, modultraeger.positionInCM.Y * 10.0F)
                                Dim outerSizeMTS As New SizeF((modultraeger.RailSize.Width + RaumRight) * 10.0F, modultraeger.RailSize.Height * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeMT, outerSizeMTS), outofroof) Then
                                    ' A denied rail here overwrites a VORNE from the front pass,
                                    ' so the module ends as KEINE, not BEIDE.
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                ElseIf m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.VORNE AndAlso m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.BEIDE Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.HINTEN
                                Else
                                    ' Reached only from VORNE or BEIDE, so a module that passed at
                                    ' both free ends ends as BEIDE.
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.BEIDE
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf Dach.DatenZeichnung.ModulAusrichtungHochkant AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                ' Upright modules on horizontal construction use the same state rules with top and
                ' bottom edges, Grundtraeger rails and the construction element's top_cm(True) and
                ' Bottom_cm(True).
                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.OBEN, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Top_cm, True, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk IsNot Nothing Then
                            For Each grundtraeger In getGrundtraegerUnterModul(m1)
                                ' The 3 cm skip rule is applied vertically: the rail's Top_cm
                                ' against dk.top_cm(True).
                                If Not (Math.Abs(grundtraeger.Top_cm - dk.top_cm(True)) > 3.0F) Then
                                    Continue For
                                End If

                                ' Example: module Top_cm 200 and dk.top_cm(True) 180 give RaumTOP
                                ' = 18. The rectangle's Y moves up by 18 and its height grows by
                                ' 18, so its bottom stays fixed.
                                Dim RaumTOP As Single = CSng(Math.Abs(m1.Top_cm - dk.top_cm(True)) * 0.9)
                                Dim outerSizeG As New PointF(grundtraeger.positionInCM.X * 10.0F, (grundtraeger.positionInCM.Y - RaumTOP) * 10.0F)
                                Dim outerSizeGS As New SizeF(grundtraeger.RailSize.Width * 10.0F, (grundtraeger.RailSize.Height + RaumTOP) * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeG, outerSizeGS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.VORNE
                                End If
                            Next
                        End If
                    End If
                Next

                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.UNTEN, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        ' The bottom edge is shifted up by the rail width before the lookup,
                        ' mirroring the right-edge lookup of the first branch.
                        Dim dk1 = DirectCast(getDachkonstruktionLautPos(m1.Bottom_cm - p_SchienenbreiteZweidimensional_m * 100D, False, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk1 IsNot Nothing Then
                            For Each grundtraeger In getGrundtraegerUnterModul(m1)
                                If Not (Math.Abs(grundtraeger.Bottom_cm - dk1.Bottom_cm(True)) > 3.0F) Then
                                    Continue For
                                End If

                                ' Example: module Bottom_cm 600 and dk1.Bottom_cm(True) 610 give
                                ' RaumBOTTOM = 10 × 0.9 = 9 cm.
                                Dim RaumBOTTOM As Single = CSng(Math.Abs(m1.Bottom_cm - dk1.Bottom_cm(True)) * 0.9)
                                Dim outerSizeG As New PointF(grundtraeger.positionInCM.X * 10.0F, grundtraeger.positionInCM.Y * 10.0F)
                                ' Only the height grows, so the rectangle extends downward from
                                ' the rail's own position.
                                Dim outerSizeGS As New SizeF(grundtraeger.RailSize.Width * 10.0F, (grundtraeger.RailSize.Height + RaumBOTTOM) * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeG, outerSizeGS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                ElseIf m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.VORNE AndAlso m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.BEIDE Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.HINTEN
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.BEIDE
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf Not Dach.DatenZeichnung.ModulAusrichtungHochkant AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                ' Landscape modules on horizontal construction repeat the upright vertical-edge
                ' logic, with Modultraeger rails in place of Grundtraeger.
                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.OBEN, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Top_cm, True, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk IsNot Nothing Then
                            For Each modultraeger In getModultraegerUnterModul(m1)
                                If Not (Math.Abs(modultraeger.Top_cm - dk.top_cm(True)) > 3.0F) Then
                                    Continue For
                                End If

                                ' The extension is measured from the module's top edge, then
                                ' applied upward from the rail's Y.
                                Dim RaumTOP As Single = CSng(Math.Abs(m1.Top_cm - dk.top_cm(True)) * 0.9)
                                Dim outerSizeMMT As New PointF(modultraeger.positionInCM.X * 10.0F, (modultraeger.positionInCM.Y - RaumTOP) * 10.0F)
                                Dim outerSizeMMTS As New SizeF(modultraeger.RailSize.Width * 10.0F, (modultraeger.RailSize.Height + RaumTOP) * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeMMT, outerSizeMMTS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.VORNE
                                End If
                            Next
                        End If
                    End If
                Next

                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.UNTEN, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        ' Same back-edge lookup as the other top/bottom branch: Bottom_cm minus
                        ' the rail width converted from metres.
                        Dim dk1 = DirectCast(getDachkonstruktionLautPos(m1.Bottom_cm - p_SchienenbreiteZweidimensional_m * 100D, False, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk1 IsNot Nothing Then
                            For Each modultraeger In getModultraegerUnterModul(m1)
                                If Not (Math.Abs(modultraeger.Bottom_cm - dk1.Bottom_cm(True)) > 3.0F) Then
                                    Continue For
                                End If

                                Dim RaumBOTTOM As Single = CSng(Math.Abs(m1.Bottom_cm - dk1.Bottom_cm(True)) * 0.9)
                                Dim outerSizeMMT As New PointF(modultraeger.positionInCM.X * 10.0F, modultraeger.positionInCM.Y * 10.0F)
                                ' Height grows by RaumBOTTOM while X, Y and width only scale by
                                ' 10, so the test covers the rail plus the space below it.
                                Dim outerSizeMMTS As New SizeF(modultraeger.RailSize.Width * 10.0F, (modultraeger.RailSize.Height + RaumBOTTOM) * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeMMT, outerSizeMMTS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                ElseIf m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.VORNE AndAlso m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.BEIDE Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.HINTEN
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.BEIDE
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf Not Dach.DatenZeichnung.ModulAusrichtungHochkant AndAlso DachKonstruktionenAusrichtungVertikal Then
                ' Landscape modules on vertical construction repeat the first branch's left/right
                ' logic, with Grundtraeger rails in place of Modultraeger.
                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.LINKS, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Left_cm, True, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk IsNot Nothing Then
                            For Each grundtraeger In getGrundtraegerUnterModul(m1)
                                If Not (Math.Abs(grundtraeger.Left_cm - dk.Left_cm) > 3.0F) Then
                                    Continue For
                                End If

                                ' As in the first branch, the extension is 90% of the
                                ' module-to-element distance, applied leftward from the rail's X.
                                Dim RaumLEFT As Single = CSng(Math.Abs(m1.Left_cm - dk.Left_cm) * 0.9)
                                Dim outerSizeG As New PointF((grundtraeger.positionInCM.X - RaumLEFT) * 10.0F, grundtraeger.positionInCM.Y * 10.0F)
                                Dim outerSizeGS As New SizeF((grundtraeger.RailSize.Width + RaumLEFT) * 10.0F, grundtraeger.RailSize.Height * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeG, outerSizeGS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.VORNE
                                End If
                            Next
                        End If
                    End If
                Next

                For Each m1 In values
                    If RoofElemente.getPVModulLautRichtungVonReferenzModul(Richtung.RECHTS, m1, DirectCast(Dach.RoofElemente, RoofElemente).ListePVModule) Is Nothing Then
                        ' Right edge minus the rail width in centimetres is the lookup position,
                        ' with False for the back end.
                        Dim dk = DirectCast(getDachkonstruktionLautPos(m1.Right_cm - p_SchienenbreiteZweidimensional_m * 100D, False, DachKonstruktionenAusrichtungVertikal, p_artDK), Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                        If dk IsNot Nothing Then
                            For Each grundtraeger In getGrundtraegerUnterModul(m1)
                                If Not (Math.Abs(grundtraeger.Right_cm - dk.Right_cm) > 3.0F) Then
                                    Continue For
                                End If

                                ' Same 90% rule as RaumRight in the first branch, measured between
                                ' the right edges.
                                Dim LRaumRIGHT As Single = CSng(Math.Abs(m1.Right_cm - dk.Right_cm) * 0.9)
                                Dim outerSizeGR As New PointF(grundtraeger.positionInCM.X * 10.0F, grundtraeger.positionInCM.Y * 10.0F)
                                ' Only the width grows, so this tests the rail plus the space to
                                ' its right.
                                Dim outerSizeGRS As New SizeF((grundtraeger.RailSize.Width + LRaumRIGHT) * 10.0F, grundtraeger.RailSize.Height * 10.0F)
                                If IsInDeniedArea(New RectangleF(outerSizeGR, outerSizeGRS), outofroof) Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE
                                ElseIf m1.Verlaengerung = VerlaengerungsMoeglichkeiten.KEINE Then
                                    Exit For
                                ElseIf m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.VORNE AndAlso m1.Verlaengerung <> VerlaengerungsMoeglichkeiten.BEIDE Then
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.HINTEN
                                Else
                                    m1.Verlaengerung = VerlaengerungsMoeglichkeiten.BEIDE
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next

    End Sub

End Class
End Namespace
