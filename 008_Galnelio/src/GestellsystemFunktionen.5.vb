' Decides for PV modules at the edges of a layout whether their supporting rails could be
' lengthened toward the roof construction beneath them, and stores the result in each module's
' VerlaengernMoeglich state. The modules are first grouped by a shared coordinate. Each group then
' runs through one of four pairs of passes, chosen by the module orientation and the construction
' orientation: two pairs test module carrier rails and two test base rails. In every pair, the
' start-side pass (left or top edge) covers the whole group before the end-side pass (right or
' bottom edge) begins, and the end-side pass reads the state the start-side pass left. Each test
' grows a rail rectangle toward the construction edge and asks LiegtObjektOutOfRoofOrOnObject
' whether the grown rectangle is blocked.
Imports Galnelio.Lastberechnung
Imports Galnelio.Verschattung
Imports System.Math
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.Practices
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung
Imports System.Drawing

Partial Module GestellsystemFunktionen

    ''' <summary>
    ''' The state is not reset here, so the VerlaengernMoeglich value each module brings in takes
    ''' part in the transitions below. An empty module list returns without changing anything.
    ''' Within this method only the modules' VerlaengernMoeglich is assigned.
    ''' </summary>
    Public Sub fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(ByVal p_ListeModule As List(Of PVModul), ByVal GrundtraegerSchienen As List(Of Rail), ByVal ModultraegerSchienen As List(Of Rail), ByVal GesamteDachkonstruktionAufDach As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion), ByVal ModulausrichtungHochkant As Boolean, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ArtDerDachkonstruktion As Object, ByVal Schienenbreite_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As Object, ByVal outofroof As Object)

        ' The key is an exact Double coordinate, so two modules share a group only when their
        ' coordinates match exactly. The SortedList runs the groups in ascending coordinate order.
        Dim ListeModulZeilen As New SortedList(Of Double, List(Of PVModul))

        For Each Modul1 As PVModul In p_ListeModule

            ' Upright modules are grouped by left edge, giving columns with one x position. All
            ' other modules are grouped by top edge, giving rows with one y position.
            If ModulausrichtungHochkant Then
                If Not ListeModulZeilen.ContainsKey(Modul1.Left_cm) Then
                    ListeModulZeilen.Add(Modul1.Left_cm, New List(Of PVModul))
                End If
                ListeModulZeilen.Item(Modul1.Left_cm).Add(Modul1)
            Else
                If Not ListeModulZeilen.ContainsKey(Modul1.Top_cm) Then
                    ListeModulZeilen.Add(Modul1.Top_cm, New List(Of PVModul))
                End If
                ListeModulZeilen.Item(Modul1.Top_cm).Add(Modul1)
            End If

        Next

        ' Both orientation flags are fixed for the whole call, so exactly one of the four branches
        ' below does work, and it is the same branch for every group.
        For Each key As List(Of PVModul) In ListeModulZeilen.Values

            'Werden die Grundträgerschienen vertikal zu den Modulen angeordnet, so muss die horizontale Ausdehnung 
            'auf dem Dach überprüft werden.
            If ModulausrichtungHochkant Then
                If DachKonstruktionenAusrichtungVertikal Then

                    ' Start-side pass for upright modules on a vertical construction. Only modules
                    ' reporting no left neighbour are tested. Their construction is looked up at
                    ' the module's left edge, with True marking the start side. If no construction
                    ' is found, the module keeps its state.
                    For Each curMod As PVModul In key
                        If Not curMod.hatLinkenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' Every module carrier rail under the module is tested in turn.
                                ' The state after the loop follows the last rail tested: a free
                                ' rail gives Moeglich_aber_unkritischerFall and a blocked one
                                ' gives NichtMoeglich. The exception is a module still holding
                                ' Moeglich when it reaches a free rail; the loop then stops and
                                ' Moeglich stays. For example, a blocked rail followed by a free
                                ' one goes NichtMoeglich, then Moeglich_aber_unkritischerFall.
                                For Each curModultraegerSchiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, curMod)
                                    If Abs(curModultraegerSchiene.Left_cm - curDachkontruktion.left_cm) >= 0 Then
                                        ' The rail is grown by 90 percent of the gap between the
                                        ' module edge and the construction edge. A module left
                                        ' edge of 120 and a construction left edge of 100 give 18.
                                        Dim diffX As Single = Abs(curMod.Left_cm - curDachkontruktion.left_cm) * 0.9
                                        ' The rectangle moves 18 toward the construction and
                                        ' widens by the same 18, so its right end stays where it
                                        ' was. All values are scaled by 10: a rail at X 130 with
                                        ' width 200 becomes X 1120 with width 2180.
                                        Dim newPosition As PointF = New PointF((curModultraegerSchiene.positionInCM.X - diffX) * 10, curModultraegerSchiene.positionInCM.Y * 10)
                                        Dim newSize As SizeF = New SizeF((curModultraegerSchiene.RailSize.Width + diffX) * 10, curModultraegerSchiene.RailSize.Height * 10)
                                        ' A False result from LiegtObjektOutOfRoofOrOnObject
                                        ' counts as a free rectangle throughout this method.
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall
                                        Else
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' End-side pass for the same group. It runs after the start-side pass, so a
                    ' module with neither neighbour arrives carrying the state that pass set.
                    For Each curMod As PVModul In key
                        If Not curMod.hatRechtenNachbar Then
                            ' The lookup position is the right edge moved left by the rail width.
                            ' Schienenbreite_m is multiplied by 100 to match the centimetre
                            ' coordinate: a right edge of 300 and a width of 0.04 give 296. False
                            ' marks the end side.
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Right_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                For Each curModultraegerSchiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, curMod)
                                    If Abs(curModultraegerSchiene.Right_cm - curDachkontruktion.right_cm) >= 0 Then
                                        ' Same 90 percent rule, measured from the right edges. A
                                        ' module right edge of 300 and a construction right edge
                                        ' of 320 give 18.
                                        Dim diffX As Single = Abs(curMod.Right_cm - curDachkontruktion.right_cm) * 0.9
                                        ' Unlike the start side, the rectangle keeps its position
                                        ' and only gains the extra width, so it extends toward the
                                        ' right.
                                        Dim newPosition As PointF = New PointF((curModultraegerSchiene.positionInCM.X) * 10, curModultraegerSchiene.positionInCM.Y * 10)
                                        Dim newSize As SizeF = New SizeF((curModultraegerSchiene.RailSize.Width + diffX) * 10, curModultraegerSchiene.RailSize.Height * 10)
                                        ' Free rectangle: Moeglich stops the loop.
                                        ' Moeglich_aber_unkritischerFall or
                                        ' NichtMoeglichAberNaechsterCheck becomes
                                        ' NichtMoeglichAberNaechsterCheck. Any other state becomes
                                        ' NichtMoeglich.
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall OrElse curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            End If
                                        Else
                                            ' Blocked rectangle: NichtMoeglich stops the loop,
                                            ' NichtMoeglichAberNaechsterCheck becomes
                                            ' NichtMoeglich, and any other state becomes Moeglich.
                                            ' Trace: a module with no neighbours left at
                                            ' Moeglich_aber_unkritischerFall by the start side
                                            ' becomes NichtMoeglichAberNaechsterCheck if its first
                                            ' end-side rail is free. A second free rail keeps that
                                            ' value, and a following blocked rail turns it into
                                            ' NichtMoeglich.
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                End If
            End If

            If ModulausrichtungHochkant Then
                If Not DachKonstruktionenAusrichtungVertikal Then

                    ' Upright modules on a horizontal construction. Here base rails are tested,
                    ' and the growth runs along Y instead of X. Modules reporting no upper
                    ' neighbour are looked up by their top edge, with True for the start side.
                    For Each curMod As PVModul In key
                        If Not curMod.hatOberenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' The base rails come from getGrundtraegerUnterModul called with
                                ' direction OBEN and 1.1. The last-rail rule of the left-edge pass
                                ' applies unchanged.
                                For Each curGrundTraeger As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, curMod, Richtung.OBEN, 1.1)
                                    If Abs(curGrundTraeger.Top_cm - curDachkontruktion.top_cm(True)) >= 0 Then
                                        Dim diffY As Single = Abs(curMod.Top_cm - curDachkontruktion.top_cm(True)) * 0.9
                                        ' The rectangle moves up by diffY and grows taller by the
                                        ' same amount. A module top of 50 and a construction top
                                        ' of 40 give 9, so a rail at Y 60 with height 100 becomes
                                        ' Y 510 with height 1090.
                                        Dim newPosition As PointF = New PointF((curGrundTraeger.positionInCM.X) * 10, (curGrundTraeger.positionInCM.Y - diffY) * 10)
                                        Dim newSize As SizeF = New SizeF((curGrundTraeger.RailSize.Width) * 10, (curGrundTraeger.RailSize.Height + diffY) * 10)
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall
                                        Else
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' Bottom-edge counterpart, run after the top-edge pass over the same group so
                    ' it can read the state that pass set.
                    For Each curMod As PVModul In key
                        If Not curMod.hatUnterenNachbar Then
                            ' As on the right edge, the lookup point is the bottom edge minus the
                            ' rail width in centimetres, and False marks the end side.
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Bottom_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' This uses direction UNTEN, with the same 1.1 as the top pass.
                                For Each curGrundTraeger As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, curMod, Richtung.UNTEN, 1.1)
                                    If Abs(curGrundTraeger.Bottom_cm - curDachkontruktion.Bottom_cm(True)) >= 0 Then
                                        Dim diffY As Single = Abs(curMod.Bottom_cm - curDachkontruktion.Bottom_cm(True)) * 0.9
                                        Dim newPosition As PointF = New PointF((curGrundTraeger.positionInCM.X) * 10, (curGrundTraeger.positionInCM.Y) * 10)
                                        ' The rectangle keeps its Y and only gains height, so it
                                        ' extends downward toward the construction's bottom edge.
                                        Dim newSize As SizeF = New SizeF((curGrundTraeger.RailSize.Width) * 10, (curGrundTraeger.RailSize.Height + diffY) * 10)
                                        ' The transition table is the one used on the right edge:
                                        ' a free rectangle moves toward
                                        ' NichtMoeglichAberNaechsterCheck or NichtMoeglich, and a
                                        ' blocked one toward Moeglich.
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall OrElse curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            End If
                                        Else
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next


                End If
            End If

            If Not ModulausrichtungHochkant Then
                If Not DachKonstruktionenAusrichtungVertikal Then

                    ' Landscape modules on a horizontal construction. The geometry matches the
                    ' upright/horizontal branch, growing along Y from the top edge, but module
                    ' carrier rails are tested instead of base rails.
                    For Each curMod As PVModul In key
                        If Not curMod.hatOberenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' getModultraegerUnterModul takes no direction, so the same set of
                                ' carrier rails is tested on the top and bottom sides.
                                For Each curModultraegerSchiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, curMod)
                                    If Abs(curModultraegerSchiene.Top_cm - curDachkontruktion.top_cm(True)) >= 0 Then
                                        Dim diffY As Single = Abs(curMod.Top_cm - curDachkontruktion.top_cm(True)) * 0.9
                                        ' With the same numbers as before (gap 9, rail Y 60,
                                        ' height 100), the rectangle becomes Y 510 with height
                                        ' 1090. Only a free last rail leaves
                                        ' Moeglich_aber_unkritischerFall.
                                        Dim newPosition As PointF = New PointF((curModultraegerSchiene.positionInCM.X) * 10, (curModultraegerSchiene.positionInCM.Y - diffY) * 10)
                                        Dim newSize As SizeF = New SizeF((curModultraegerSchiene.RailSize.Width) * 10, (curModultraegerSchiene.RailSize.Height + diffY) * 10)
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall
                                        Else
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' Bottom-edge pass for landscape rows. It follows the top-edge pass, so a
                    ' module with neither neighbour is judged on both sides in that order.
                    For Each curMod As PVModul In key
                        If Not curMod.hatUnterenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Bottom_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                For Each curModultraegerSchiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, curMod)
                                    If Abs(curModultraegerSchiene.Bottom_cm - curDachkontruktion.Bottom_cm(True)) >= 0 Then
                                        Dim diffY As Single = Abs(curMod.Bottom_cm - curDachkontruktion.Bottom_cm(True)) * 0.9
                                        Dim newPosition As PointF = New PointF((curModultraegerSchiene.positionInCM.X) * 10, (curModultraegerSchiene.positionInCM.Y) * 10)
                                        ' The rectangle grows downward only. The state changes
                                        ' then follow the end-side table, with NichtMoeglich
                                        ' stopping the loop on a blocked rectangle and Moeglich
                                        ' stopping it on a free one.
                                        Dim newSize As SizeF = New SizeF((curModultraegerSchiene.RailSize.Width) * 10, (curModultraegerSchiene.RailSize.Height + diffY) * 10)
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall OrElse curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            End If
                                        Else
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                End If
            End If

            If Not ModulausrichtungHochkant Then
                If DachKonstruktionenAusrichtungVertikal Then

                    ' Landscape modules on a vertical construction. This tests base rails, growing
                    ' along X from the left edge, and mirrors the geometry of the first branch.
                    For Each curMod As PVModul In key
                        If Not curMod.hatLinkenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' Direction LINKS with 1.1 selects the base rails. As on every
                                ' start side, each tested rail overwrites the previous outcome
                                ' unless Moeglich is still held at a free rail.
                                For Each curGrundTraeger As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, curMod, Richtung.LINKS, 1.1)
                                    If Abs(curGrundTraeger.Left_cm - curDachkontruktion.left_cm) >= 0 Then
                                        Dim diffX As Single = Abs(curMod.Left_cm - curDachkontruktion.left_cm) * 0.9
                                        ' The rectangle shifts left by diffX and widens by it,
                                        ' keeping its right end in place.
                                        Dim newPosition As PointF = New PointF((curGrundTraeger.positionInCM.X - diffX) * 10, (curGrundTraeger.positionInCM.Y) * 10)
                                        Dim newSize As SizeF = New SizeF((curGrundTraeger.RailSize.Width + diffX) * 10, (curGrundTraeger.RailSize.Height) * 10)
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall
                                        Else
                                            curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' Right-edge pass for the same landscape rows, run after the left-edge pass.
                    For Each curMod As PVModul In key
                        If Not curMod.hatRechtenNachbar Then
                            Dim curDachkontruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, curMod.Right_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                            If curDachkontruktion IsNot Nothing Then
                                ' Direction RECHTS with 1.1. The lookup point is again the right
                                ' edge minus the rail width, with False for the end side.
                                For Each curGrundTraeger As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, curMod, Richtung.RECHTS, 1.1)
                                    If Abs(curGrundTraeger.Right_cm - curDachkontruktion.right_cm) >= 0 Then
                                        Dim diffX As Single = Abs(curMod.Right_cm - curDachkontruktion.right_cm) * 0.9
                                        Dim newPosition As PointF = New PointF((curGrundTraeger.positionInCM.X) * 10, (curGrundTraeger.positionInCM.Y) * 10)
                                        ' Only the width grows, so the rectangle reaches
                                        ' rightward. A gap of 20 gives diffX 18 and 180 more
                                        ' scaled width.
                                        Dim newSize As SizeF = New SizeF((curGrundTraeger.RailSize.Width + diffX) * 10, (curGrundTraeger.RailSize.Height) * 10)
                                        If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(newPosition, newSize), outofroof) Then
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich_aber_unkritischerFall OrElse curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            End If
                                        Else
                                            ' The blocked-rectangle rule matches the other end
                                            ' sides. For example, a module entering this pass as
                                            ' NichtMoeglich stops at its first blocked rail and
                                            ' keeps that value.
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich Then Exit For
                                            If curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglichAberNaechsterCheck Then
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.NichtMoeglich
                                            Else
                                                curMod.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Moeglich
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                End If
            End If
        Next

    End Sub

End Module
