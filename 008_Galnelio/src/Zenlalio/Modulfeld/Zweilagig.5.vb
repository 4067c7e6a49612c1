' Places the base rails of a two-layer mounting field and appends them to the given rail list. For
' upright modules it lays a regular grid of vertical rails across the field width; otherwise it
' lays horizontal rails down the height. For each rail it records the segments where the rail
' crosses modules. It then adds rails at outer module edges that have no neighbour, or extends an
' existing rail that lies within the cantilever distance of that edge. Finally each rail's
' segments are scaled by 10 and built into rail objects by SchieneNachDehungsfugeBauen, using the
' expansion-joint setting of Gestellsystem.
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung

Namespace Zenlalio.Modulfeld

    Partial Public Class Zweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Setzt die Schienen für das Zweilagig Raster
        ''' </summary>
        ''' <param name="Schienen">Die Rails die in der Zeichnung gesetzt werden</param>
        ''' <param name="PvModule">Die Module auf dem Dachzeichnung</param>
        ''' <param name="DachKonstruktionen">Die Dachkonstruktionen auf dem Dach</param>
        ''' <param name="MaximaleBreite_m">Die Breite des Montagefeldes</param>
        ''' <param name="MaximaleHoehe_m">Die Höhe des Montagefeldes</param>
        ''' <param name="Links_m">Der linke Rand der Zeichnungsfläche in Metern</param>
        ''' <param name="Oben_m">Der obere Rand der Zeichnungsfläche in Metern</param>
        ''' <param name="BreiteDachkonstruktion_m">Die Breite der Dachkonstruktion</param>
        ''' <param name="RoofElemente">Die Properties eines Picture Boxes und Graphic Elementes</param>
        ''' <param name="DachKonstruktionenAusrichtungVertikal">Die vertikale Ausrichtung der Dachkonstruktionen</param>
        ''' <param name="ModulausrichtungHochkant">Die Modulorientierung (hochkant oder quer)</param>
        ''' <param name="p_JedeXDK">Die Anzahl der Dachsparren, bzw. Pfetten die für die Befestigung verwendet werden.
        ''' 1 = Jeder Sparren bzw .Pfette
        ''' 2 = Jeder zweite,
        ''' 3 = Jeder dritte
        ''' n = Jeder n-te</param>
        ''' <param name="p_abstandGrundtraeger_cm">Der Abstand der Grundtraeger</param>
        ''' <param name="p_Kragarm_m">Der Kragarm</param>
        Public Sub setzeGrundSchienenFrei(ByRef Schienen As List(Of Rail), ByVal PvModule As List(Of PVModul),
                                           ByVal DachKonstruktionen As List(Of Dachkonstruktion),
                                           ByVal MaximaleBreite_m As Decimal, ByVal MaximaleHoehe_m As Decimal,
                                           ByVal GeneratorFlaeche_m2 As Decimal, ByVal schienenbreite_m As Decimal,
                                           ByVal Links_m As Decimal, ByVal Oben_m As Decimal,
                                           ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single,
                                           ByVal RoofElemente As RoofElemente,
                                           ByVal DachKonstruktionenAusrichtungVertikal As Boolean,
                                           ByVal ModulausrichtungHochkant As Boolean, ByVal p_JedeXDK As Integer,
                                           ByVal p_abstandGrundtraeger_cm As Decimal, ByVal p_Kragarm_m As Decimal, ByVal p_OffsetEinlegeschienen_cm As Double)

            Dim AbstandGrundtraeger As Double = CDbl(p_abstandGrundtraeger_cm)
            Dim Anzahl_Ein_oder_Zweilagig_Sparren_Pfetten As Integer = 0

            ' Number of rafters or purlins used for fastening: all of them when p_JedeXDK is 1,
            ' otherwise Count / p_JedeXDK rounded up. For example, 7 with every second one gives
            ' 3.5, so 4.
            If p_JedeXDK = 1 Then
                Anzahl_Ein_oder_Zweilagig_Sparren_Pfetten = DachKonstruktionen.Count
            Else
                Anzahl_Ein_oder_Zweilagig_Sparren_Pfetten = Math.Ceiling(DachKonstruktionen.Count / p_JedeXDK)
            End If

            ' Upright modules get vertical rails whose grid is spread across the field width; the
            ' Else branch mirrors this with horizontal rails spread down the height.
            If ModulausrichtungHochkant Then
                ' Count of grid rails. Example: width 5 m = 500 cm and spacing 120 cm give 500 /
                ' 120 = 4.17, rounded up 5, plus one 6; then 5 * 120 = 600 exceeds 500, so 5 rails
                ' remain. At 480 cm the quotient is exactly 4, giving 5 rails with 4 * 120 = 480
                ' not above 480, so the outer rails sit on the field edges.
                Dim AnzahlGrundtraeger_quer As Integer = Math.Ceiling(MaximaleBreite_m * 100 / AbstandGrundtraeger) + 1
                If (AnzahlGrundtraeger_quer - 1) * AbstandGrundtraeger > (MaximaleBreite_m * 100) Then
                    AnzahlGrundtraeger_quer = AnzahlGrundtraeger_quer - 1
                End If

                ' Both dictionaries are keyed by a rail's x position in cm. Strecken collects the
                ' vertical segments each rail carries and later also receives the rails placed at
                ' module edges.
                Dim Strecken As New Dictionary(Of Double, List(Of Strecke))
                Dim Strecken_Mod As New Dictionary(Of Double, List(Of Strecke))
                ' The leftover width is split evenly on both sides to centre the grid. In the 500
                ' cm example, 4 * 120 = 480 gives (500 - 480) / 2 = 10 cm, so the first rail lies
                ' at Links_m * 100 + 10.
                Dim Abstand_erster_Grundtraeger_von_Links As Single = ((MaximaleBreite_m * 100) - ((AnzahlGrundtraeger_quer - 1) * AbstandGrundtraeger)) / 2
                Dim ErsterGrundtraeger_X As Single = Links_m * 100 + Abstand_erster_Grundtraeger_von_Links

                For i As Integer = 0 To AnzahlGrundtraeger_quer - 1
                    Dim Grundtraeger_pos_x As Single = ErsterGrundtraeger_X + i * AbstandGrundtraeger
                    Dim Strecken_ As New List(Of Strecke)
                    Dim Strecken_Modul As New List(Of Strecke)

                    'Module sortieren, um nur Strecken zu bekommen, oberhalb von der ShowModule

                    Dim ModuleIncludingDK As List(Of PVModul) = PvModule.FindAll(Function(p) _
                                                                                     p.Left_cm <= Grundtraeger_pos_x +
                                                                                         BreiteDachkonstruktion_m * 100 AndAlso p.Right_cm >=
                                                                                         Grundtraeger_pos_x)
                    ' The selection keeps modules whose horizontal extent overlaps the strip from
                    ' x to x plus the construction width. A rail position that crosses no module
                    ' gets no dictionary entry.
                    If ModuleIncludingDK.Count = 0 Then
                        Continue For
                    End If

                    ' Strecken_Modul keeps each module's own top-to-bottom span. Strecken_
                    ' stretches the span down to the bottom of the first lower neighbour that is
                    ' also selected, so one segment covers both modules and whatever lies between
                    ' them.
                    For Each m In ModuleIncludingDK
                        Dim Top_Pos = m.Top_cm
                        Dim Bottom_Pos = m.Bottom_cm
                        Strecken_Modul.Add(New Strecke(Top_Pos, Bottom_Pos))

                        For Each weitererNachbar In m.UntereNachbarn
                            ' Neighbours outside the selection are skipped; only the first
                            ' selected lower neighbour extends the span.
                            If Not ModuleIncludingDK.Contains(weitererNachbar) Then Continue For
                            Bottom_Pos = weitererNachbar.Bottom_cm
                            Exit For
                        Next
                        Strecken_.Add(New Strecke(Top_Pos, Bottom_Pos))
                    Next

                    ' Both lists are replaced by the result of Strecke.bildeStrecken before being
                    ' stored under the rail position. With positive spacing each position differs
                    ' from the previous one by the spacing, so Add meets no duplicate key.
                    Strecken_ = Strecke.bildeStrecken(Strecken_)
                    Strecken_Modul = Strecke.bildeStrecken(Strecken_Modul)
                    Strecken.Add(Grundtraeger_pos_x, Strecken_)
                    Strecken_Mod.Add(Grundtraeger_pos_x, Strecken_Modul)

                Next

                Dim Strecken_Libre_de_Travers As New Dictionary(Of Double, List(Of Strecke))
                ' IDs of modules whose left or right edge has already been handled. A module
                ' listed here is skipped, and the matching list is handed to streckenSetzenX with
                ' each call.
                Dim ModuleAdded_Link As New List(Of Integer)
                Dim ModuleAdded_Right As New List(Of Integer)

                For Each Module_ As PVModul In PvModule
                    Dim LeftDachKontextRotation As Double = Module_.Left_cm
                    ' Edge positions used as rail x. The left edge is taken as it is; the right
                    ' edge is moved left by the construction width so that the strip from x to x
                    ' plus that width ends at the module's right edge.
                    Dim RightDachKontextRotation As Double = Module_.Right_cm - (BreiteDachkonstruktion_m * 100)

                    ' Only modules without a left neighbour are handled here, so each outer left
                    ' edge of a module group is handled once.
                    If Not Module_.hatLinkenNachbar AndAlso Not ModuleAdded_Link.Contains(Module_.ID) Then
                        ' -1 marks that no rail was found. The search takes the first key within
                        ' the reach p_Kragarm_m * 100 cm in enumeration order, which is not
                        ' necessarily the nearest. Example: with a 30 cm reach, an edge at 212 cm
                        ' and a rail at 190 cm are 22 cm apart, so the edge joins that rail.
                        Dim NeueStreckeCloseTo As Double = -1
                        'Finden ob es schon eine Strecke gibt in der Nähe
                        For Each grundtraeare_LeftRight_DKKontex As KeyValuePair(Of Double, List(Of Strecke)) In Strecken
                            If Math.Abs(grundtraeare_LeftRight_DKKontex.Key - LeftDachKontextRotation) <=
                                p_Kragarm_m * 100 Then
                                NeueStreckeCloseTo = grundtraeare_LeftRight_DKKontex.Key
                                Exit For
                            End If
                        Next
                        ' With no rail within reach, a new rail is keyed at the edge itself. With
                        ' a non-negative reach, a key equal to the edge would already have matched
                        ' at distance 0, so Add finds no duplicate.
                        If NeueStreckeCloseTo = -1 Then

                            Strecken.Add(LeftDachKontextRotation,
                                         GestellsystemFunktionen.streckenSetzenX(PvModule, LeftDachKontextRotation, True,
                                                                                 ModuleAdded_Link))
                        Else

                            ' Within reach, the edge's segments are appended to the existing rail
                            ' and the combined list goes through bildeStrecken again. The rail
                            ' therefore keeps its position instead of moving to the edge.
                            Strecken(NeueStreckeCloseTo).AddRange(
                                GestellsystemFunktionen.streckenSetzenX(PvModule, LeftDachKontextRotation, True,
                                                                        ModuleAdded_Link))
                            Strecken(NeueStreckeCloseTo) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(
                                Strecken(NeueStreckeCloseTo))
                        End If

                    End If
                    ' Outer right edges are handled the same way, using the shifted position and
                    ' False for streckenSetzenX.
                    If Not Module_.hatRechtenNachbar AndAlso Not ModuleAdded_Right.Contains(Module_.ID) Then
                        Dim NeueStreckeCloseTo As Double = -1
                        'Finden ob es schon eine Strecke gibt in der Nähe
                        For Each grundtraeare_LeftRight_DKKontex As KeyValuePair(Of Double, List(Of Strecke)) In Strecken
                            If Math.Abs(grundtraeare_LeftRight_DKKontex.Key - RightDachKontextRotation) <=
                                p_Kragarm_m * 100 Then
                                NeueStreckeCloseTo = grundtraeare_LeftRight_DKKontex.Key
                                Exit For
                            End If
                        Next
                        If NeueStreckeCloseTo = -1 Then


                            Strecken.Add(RightDachKontextRotation,
                                         GestellsystemFunktionen.streckenSetzenX(PvModule, RightDachKontextRotation,
                                                                                 False, ModuleAdded_Right))
                        Else

                            Strecken(NeueStreckeCloseTo).AddRange(
                                GestellsystemFunktionen.streckenSetzenX(PvModule, RightDachKontextRotation, False,
                                                                        ModuleAdded_Right))
                            Strecken(NeueStreckeCloseTo) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(
                                Strecken(NeueStreckeCloseTo))

                        End If

                    End If

                Next

                'Einzellstrecken bilden in kopie

                Dim BreiteDKpos_cm As Double = BreiteDachkonstruktion_m * 100

                ' Each rail's key and segment ends are multiplied by 10 into new Strecke objects,
                ' so the values stored in Strecken stay unchanged. The built rails are appended to
                ' Schienen, which is not cleared, so rails already in it remain. The orientation
                ' flag passed is Not ModulausrichtungHochkant, which is False in this branch.
                For Each Stre In Strecken

                    Dim Strecken_In_Relation_DK As New List(Of Strecke)
                    For Each Str As Galnelio.Dachzeichnung.Strecke In Stre.Value
                        Strecken_In_Relation_DK.Add(New Strecke(Str.Start * 10, Str.Ende * 10))
                    Next

                    'Hinzufügen von die Schienen
                    Schienen.AddRange(SchieneNachDehungsfugeBauen(Stre.Key * 10, Strecken_In_Relation_DK,
                                                                  Me.Gestellsystem.Dehnungsfuge, schienenbreite_m,
                                                                  skalierungsFaktor, RoofElemente,
                                                                  (Not ModulausrichtungHochkant),
                                                                  Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene))
                Next

            Else

                ' Same count rule applied to the height. Example: 3 m with 100 cm spacing gives
                ' 300 / 100 = 3, plus one 4; 3 * 100 = 300 is not above 300, so all 4 rails stay.
                Dim AnzahlGrundtraeger_hoch As Integer = Math.Ceiling(MaximaleHoehe_m * 100 / AbstandGrundtraeger) + 1
                If (AnzahlGrundtraeger_hoch - 1) * AbstandGrundtraeger > (MaximaleHoehe_m * 100) Then
                    AnzahlGrundtraeger_hoch = AnzahlGrundtraeger_hoch - 1
                End If

                ' Keyed by each rail's y position in cm; holds the horizontal segments per rail
                ' and later the rails at top and bottom edges.
                Dim Strecken_Dk As New Dictionary(Of Double, List(Of Strecke))

                Dim Abstand_erster_Grundtraeger_von_OBEN As Single = ((MaximaleHoehe_m * 100) -
                                                                      ((AnzahlGrundtraeger_hoch - 1) *
                                                                        AbstandGrundtraeger)) / 2
                ' The grid is moved up by half the rail width (schienenbreite_m * 100 / 2).
                ' Example: 0.04 m gives 2 cm, so with zero margin the rails lie at Oben_m * 100 -
                ' 2, then + 98, + 198 and + 298.
                Dim ErsterGrundtraeger_Y As Single = Oben_m * 100 + Abstand_erster_Grundtraeger_von_OBEN -
                                                     schienenbreite_m * 50

                For i As Integer = 0 To AnzahlGrundtraeger_hoch - 1
                    Dim Grundtraeare_sortiert As Single = ErsterGrundtraeger_Y + i * AbstandGrundtraeger
                    Dim Strecken_ As New List(Of Strecke)

                    'Module sortieren, um nur Strecken zu bekommen, oberhalb von der ShowModule

                    Dim ModuleIncludingDK As List(Of PVModul) = PvModule.FindAll(Function(p) _
                                                                                     p.Top_cm <=
                                                                                         Grundtraeare_sortiert +
                                                                                         BreiteDachkonstruktion_m * 100 AndAlso p.Bottom_cm >=
                                                                                         Grundtraeare_sortiert)
                    ' The list from FindAll is emptied here, and the following loop builds the
                    ' selection that is used. It takes modules whose vertical extent meets the
                    ' band from y to y + 10 cm, independent of the construction width.
                    ModuleIncludingDK.Clear()
                    For Each m In PvModule
                        If m.Top_cm <= Grundtraeare_sortiert + 10 AndAlso m.Bottom_cm >= Grundtraeare_sortiert Then _
                            ModuleIncludingDK.Add(m)
                    Next
                    ' A rail position that meets no module gets no entry in Strecken_Dk.
                    If ModuleIncludingDK.Count = 0 Then
                        Continue For
                    End If

                    ' Each segment runs from the module's left edge to the right edge of its first
                    ' selected right neighbour, or to its own right edge if it has none.
                    For Each m In ModuleIncludingDK
                        Dim Left_Pos = m.Left_cm
                        Dim Right_Pos = m.Right_cm
                        For Each weitererNachbar In m.RechteNachbarn
                            If Not ModuleIncludingDK.Contains(weitererNachbar) Then Continue For
                            Right_Pos = weitererNachbar.Right_cm
                            Exit For
                        Next
                        Strecken_.Add(New Strecke(Left_Pos, Right_Pos))

                    Next

                    ' Processed by bildeStrecken and stored under the rail's y position. With
                    ' positive spacing the y values are distinct, so Add does not collide.
                    Strecken_ = Strecke.bildeStrecken(Strecken_)
                    Strecken_Dk.Add(Grundtraeare_sortiert, Strecken_)

                Next

                Dim Strecken_Libre_de_Travers_ As New Dictionary(Of Double, List(Of Strecke))
                ' IDs of modules whose top or bottom edge has been handled, passed to
                ' streckenSetzenY with each call.
                Dim ModuleAdded_Oben As New List(Of Integer)
                Dim ModuleAdded_Unten As New List(Of Integer)

                For Each Module_ As PVModul In PvModule
                    Dim TopDachKontextRotation As Double = Module_.Top_cm
                    ' The bottom edge is moved up by the construction width so that the strip from
                    ' y to y plus that width ends at the module's bottom.
                    Dim BottomDachKontextRotation As Double = Module_.Bottom_cm -
                                                              (BreiteDachkonstruktion_m * 100)

                    ' Outer top edges join the first rail within the cantilever reach or start a
                    ' new rail at the module top, exactly as the left edges do above.
                    If Not Module_.hatOberenNachbar AndAlso Not ModuleAdded_Oben.Contains(Module_.ID) Then
                        Dim NeueStreckeCloseTo As Double = -1
                        'Finden ob es schon eine Strecke gibt in der Nähe
                        For Each grundtraeare_TopBottom_DKKontex As KeyValuePair(Of Double, List(Of Strecke)) In _
                            Strecken_Dk
                            If Math.Abs(grundtraeare_TopBottom_DKKontex.Key - TopDachKontextRotation) <=
                                p_Kragarm_m * 100 Then
                                NeueStreckeCloseTo = grundtraeare_TopBottom_DKKontex.Key
                                Exit For
                            End If
                        Next
                        If NeueStreckeCloseTo = -1 Then


                            Strecken_Dk.Add(TopDachKontextRotation,
                                            GestellsystemFunktionen.streckenSetzenY(PvModule, TopDachKontextRotation,
                                                                                    True, ModuleAdded_Oben))

                        Else

                            Strecken_Dk(NeueStreckeCloseTo).AddRange(
                                GestellsystemFunktionen.streckenSetzenY(PvModule, TopDachKontextRotation, True,
                                                                        ModuleAdded_Oben))
                            Strecken_Dk(NeueStreckeCloseTo) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(
                                Strecken_Dk(NeueStreckeCloseTo))

                        End If
                    End If
                    ' Outer bottom edges are handled the same way, using the shifted position and
                    ' False for streckenSetzenY.
                    If Not Module_.hatUnterenNachbar AndAlso Not ModuleAdded_Unten.Contains(Module_.ID) Then
                        Dim NeueStreckeCloseTo As Double = -1

                        'Finden ob es schon eine Strecke gibt in der Nähe
                        For Each grundtraeare_TopBottom_DKKontex As KeyValuePair(Of Double, List(Of Strecke)) In _
                            Strecken_Dk
                            If Math.Abs(grundtraeare_TopBottom_DKKontex.Key - BottomDachKontextRotation) <=
                                p_Kragarm_m * 100 Then
                                NeueStreckeCloseTo = grundtraeare_TopBottom_DKKontex.Key
                                Exit For
                            End If
                        Next
                        If NeueStreckeCloseTo = -1 Then


                            Strecken_Dk.Add(BottomDachKontextRotation,
                                            GestellsystemFunktionen.streckenSetzenY(PvModule, BottomDachKontextRotation,
                                                                                    False, ModuleAdded_Unten))


                        Else

                            Strecken_Dk(NeueStreckeCloseTo).AddRange(
                                GestellsystemFunktionen.streckenSetzenY(PvModule, BottomDachKontextRotation, False,
                                                                        ModuleAdded_Unten))
                            Strecken_Dk(NeueStreckeCloseTo) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(
                                Strecken_Dk(NeueStreckeCloseTo))
                        End If
                    End If
                Next

                'Einzellstrecken bilden in kopie

                For Each Stre In Strecken_Dk

                    ' Same output step as in the upright branch, with key and segment ends scaled
                    ' by 10 into copies. Here the orientation flag passed to
                    ' SchieneNachDehungsfugeBauen is True.
                    Dim Strecken_In_Relation_DK As New List(Of Strecke)
                    For Each Str As Galnelio.Dachzeichnung.Strecke In Stre.Value
                        Strecken_In_Relation_DK.Add(New Strecke(Str.Start * 10, Str.Ende * 10))
                    Next

                    'Hinzufügen von die Schienen
                    Schienen.AddRange(SchieneNachDehungsfugeBauen(Stre.Key * 10, Strecken_In_Relation_DK,
                                                                  Me.Gestellsystem.Dehnungsfuge, schienenbreite_m,
                                                                  skalierungsFaktor, RoofElemente,
                                                                  (Not ModulausrichtungHochkant),
                                                                  Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene))
                Next
            End If

        End Sub

    End Class

End Namespace
