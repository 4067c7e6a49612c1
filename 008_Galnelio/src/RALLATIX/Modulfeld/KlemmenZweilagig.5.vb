' Lengthens rails at the overhanging edges of a two-layer clamped module field and creates new
' base rails along a given coordinate. UeberkragungKoriegieren groups the modules into columns or
' rows by a shared edge, finds a roof structure near the first module of each group for the
' requested direction, and stretches the carriers under that group so they reach it. Each
' corrected group is recorded in a per-direction list. setzeGrundSchienenFrei collects the modules
' crossing one coordinate, turns their edges into spans, and adds a selected GrundSchiene for each
' span. Both routines read ModulausrichtungHochkant to choose between vertical and horizontal
' work.
Imports PVscout.Gestellsystem.RALLATIX
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace RALLATIX.Modulfeld
Partial Public Class KlemmenZweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Handles only the side named by p_Richtung. Which carrier family is stretched depends on the
    ''' pairing of module orientation and roof-structure orientation: module carriers (tolerance 3
    ''' cm) where the two run the same way, base carriers (tolerance 1 cm) where they cross.
    ''' </summary>
    Private Sub UeberkragungKoriegieren(ByVal p_ListeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                        ByVal p_Richtung As Galnelio.Typ.Richtung)

        ' Upright modules are keyed by Left_cm, so each list is one column; landscape modules are
        ' keyed by Top_cm, so each list is one row. The keys are exact Double values, so 100.0 and
        ' 100.01 form separate groups. SortedList visits the groups in ascending coordinate order.
        Dim grupiertenModule = New SortedList(Of Double, List(Of PVModul))

        For Each mod1 In p_ListeModule

            If ModulausrichtungHochkant Then

                If Not grupiertenModule.ContainsKey(mod1.Left_cm) Then
                    grupiertenModule.Add(mod1.Left_cm, New List(Of PVModul))
                End If

                grupiertenModule(mod1.Left_cm).Add(mod1)
            Else
                If Not grupiertenModule.ContainsKey(mod1.Top_cm) Then
                    grupiertenModule.Add(mod1.Top_cm, New List(Of PVModul))
                End If

                grupiertenModule(mod1.Top_cm).Add(mod1)
            End If

        Next


        For Each listeModule In grupiertenModule.Values
            ' Only this first module of the group is tested for a missing neighbour and used to
            ' locate the roof structure; every module of the group is then stretched to that one
            ' structure.
            Dim module0 = listeModule(0)

            ' Ueberkragungsseite Hochkant, DK-Ausrichtung Vertikal Module hochkant , DK senkrecht orientiert  
            If ModulausrichtungHochkant AndAlso Me.DachKonstruktionenAusrichtungVertikal Then
                ' links
                '   DK-Ausrichtung Vertikal
                'Module hochkant
                'linke Überkragungsseite
                If Not module0.hatLinkenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.LINKS Then
                    ' The lookup starts at the group's left edge. The second argument is True for
                    ' the left and top sides and False for the right and bottom sides. Every
                    ' branch passes the kind of the first entry in DachKonstruktionen, so that
                    ' list must not be empty.
                    Dim dk = getDachkonstruktionLautPos(module0.Left_cm, True, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        ' The base rails are aligned to the found structure before the module
                        ' carriers under each module are stretched.
                        setzeGrundSchienenParalellZurDk(dk, listeModule)


                        For Each modul In listeModule
                            For Each traeger_ In getModultraegerUnterModul(modul)

                                ' Carriers already within 3 cm of the structure's left edge are
                                ' left as they are.
                                If Math.Abs((traeger_.Left_cm - dk.left_cm)) > 3 Then
                                    ' The amount is taken from the module's edge, not the
                                    ' carrier's. Example: module Left_cm 52, dk.left_cm 40 gives
                                    ' posDiff 12.
                                    Dim posDiff = Math.Abs(modul.Left_cm - dk.left_cm)

                                    ' X drops by posDiff and the width grows by the same amount,
                                    ' so the left end moves outward and the right end stays put.
                                    ' With posDiff 12, a carrier at X 50 and width 200 becomes X
                                    ' 38 and width 212.
                                    traeger_.positionInCM = New PointF(traeger_.positionInCM.X - posDiff, traeger_.positionInCM.Y)
                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width + posDiff, traeger_.RailSize.Height)

                                End If
                            Next
                        Next

                        ' Records which modules were lengthened to the left, kept in instance
                        ' state beyond this call.
                        Me.nachLinksVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

                ' rechte Überkragungsseite
                '   DK-Ausrichtung Vertikal
                'Module hochkant
                If Not module0.hatRechtenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.RECHTS Then
                    ' The lookup point is the module's right edge moved inward by the
                    ' two-dimensional rail width, converted from m to cm (×100).
                    Dim dk = getDachkonstruktionLautPos(module0.Right_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        setzeGrundSchienenParalellZurDk(dk, listeModule)

                        For Each modul In listeModule
                            For Each traeger_ In getModultraegerUnterModul(modul)
                                ' This side only widens the carrier; position X stays, so just the
                                ' right end moves outward by posDiff.
                                If Math.Abs((traeger_.Right_cm - dk.right_cm)) > 3 Then
                                    Dim posDiff = Math.Abs(modul.Right_cm - dk.right_cm)

                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width + posDiff, traeger_.RailSize.Height)

                                End If
                            Next
                        Next

                        Me.nachRechtsVerlaengertePvms.AddRange(listeModule)

                    End If


                End If


            ElseIf ModulausrichtungHochkant AndAlso Not Me.DachKonstruktionenAusrichtungVertikal Then
                'DK-Ausrichtung horizontal
                'Module hochkant
                If p_Richtung = Galnelio.Typ.Richtung.OBEN Then
                    ' In this branch no neighbour check is made, so every column is searched for a
                    ' structure above its top edge.
                    Dim dk = getDachkonstruktionLautPos(module0.Top_cm, True, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then


                        For Each modul In listeModule
                            ' Here the base carriers are stretched, and the tolerance is 1 cm
                            ' instead of 3 cm.
                            For Each traeger_ In getGrundtraegerUnterModul(modul)
                                If Math.Abs((traeger_.Top_cm - dk.top_cm)) > 1 Then
                                    Dim posDiff = Math.Abs((modul.Top_cm - dk.top_cm))

                                    ' The same move-and-grow step as on the left side, applied on
                                    ' the Y axis: Y falls by posDiff and the height rises by
                                    ' posDiff, so the bottom end stays fixed.
                                    traeger_.positionInCM = New PointF(traeger_.positionInCM.X, traeger_.positionInCM.Y - posDiff)
                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width, traeger_.RailSize.Height + posDiff)

                                End If
                            Next
                        Next


                        Me.nachObenVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

                ' unten
                If p_Richtung = Galnelio.Typ.Richtung.UNTEN Then
                    ' The bottom lookup subtracts the one-dimensional rail width, whereas the
                    ' landscape bottom case subtracts the two-dimensional width.
                    Dim dk = getDachkonstruktionLautPos(module0.Bottom_cm - Me.Gestellsystem.SchienenbreiteEindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        For Each modul In listeModule
                            For Each traeger_ In getGrundtraegerUnterModul(modul)

                                ' Only the height changes, so the lower end extends by posDiff
                                ' while the top end stays.
                                If Math.Abs(traeger_.Bottom_cm - dk.Bottom_cm) > 1 Then
                                    Dim posDiff = Math.Abs((modul.Bottom_cm - dk.Bottom_cm))

                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width, traeger_.RailSize.Height + posDiff)

                                End If
                            Next
                        Next


                        Me.nachUntenVerlaengertePvms.AddRange(listeModule)

                    End If

                End If


            ElseIf Not ModulausrichtungHochkant AndAlso Not Me.DachKonstruktionenAusrichtungVertikal Then

                ' Überkragungsseite oben DK-Ausrichtung Horizontal, Module waagerecht
                If Not module0.hatOberenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.OBEN Then
                    ' Landscape modules with horizontal structures: only a row whose first module
                    ' has no upper neighbour is treated.
                    Dim dk = getDachkonstruktionLautPos(module0.Top_cm, True, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        setzeGrundSchienenParalellZurDk(dk, listeModule)

                        For Each modul In listeModule
                            For Each traeger_ In getModultraegerUnterModul(modul)
                                ' Same 3 cm tolerance as the upright/vertical case, since module
                                ' carriers are stretched here too.
                                If Math.Abs((traeger_.Top_cm - dk.top_cm)) > 3 Then
                                    Dim posDiff = Math.Abs((modul.Top_cm - dk.top_cm))

                                    traeger_.positionInCM = New PointF(traeger_.positionInCM.X, traeger_.positionInCM.Y - posDiff)
                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width, traeger_.RailSize.Height + posDiff)

                                End If
                            Next
                        Next

                        Me.nachObenVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

                ' Überkragungsseite unten
                If Not module0.hatUnterenNachbar AndAlso p_Richtung = Galnelio.Typ.Richtung.UNTEN Then
                    ' Mirrors the upright right-side lookup on the Y axis, using the bottom edge
                    ' minus the two-dimensional rail width in cm.
                    Dim dk = getDachkonstruktionLautPos(module0.Bottom_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        setzeGrundSchienenParalellZurDk(dk, listeModule)

                        For Each modul In listeModule
                            For Each traeger_ In getModultraegerUnterModul(modul)
                                If Math.Abs((traeger_.Bottom_cm - dk.Bottom_cm)) > 3 Then
                                    Dim posDiff = Math.Abs((modul.Bottom_cm - dk.Bottom_cm))

                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width, traeger_.RailSize.Height + posDiff)

                                End If
                            Next
                        Next

                        Me.nachUntenVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

                'DK-Ausrichtung Vertikal, Module waagerecht, DK senkrecht orientiert
            ElseIf Not ModulausrichtungHochkant AndAlso Me.DachKonstruktionenAusrichtungVertikal Then

                ' linke Überkragungsseite
                'Module waagerecht
                If p_Richtung = Galnelio.Typ.Richtung.LINKS Then
                    ' Landscape modules with vertical structures: no neighbour check is made, and
                    ' base carriers are stretched instead of module carriers.
                    Dim dk = getDachkonstruktionLautPos(module0.Left_cm, True, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        For Each modul In listeModule
                            For Each traeger_ In getGrundtraegerUnterModul(modul)

                                ' Base carriers use the tighter 1 cm tolerance. When stretched,
                                ' the left end moves out and the right end stays fixed.
                                If Math.Abs((traeger_.Left_cm - dk.left_cm)) > 1 Then
                                    Dim posDiff = Math.Abs((modul.Left_cm - dk.left_cm))

                                    traeger_.positionInCM = New PointF(traeger_.positionInCM.X - posDiff, traeger_.positionInCM.Y)
                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width + posDiff, traeger_.RailSize.Height)


                                End If
                            Next
                        Next

                        Me.nachLinksVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

                ' rechte Überkragungsseite
                If p_Richtung = Galnelio.Typ.Richtung.RECHTS Then
                    ' The right-side lookup subtracts the one-dimensional rail width, like the
                    ' upright bottom case.
                    Dim dk = getDachkonstruktionLautPos(module0.Right_cm - Me.Gestellsystem.SchienenbreiteEindimensional_m * 100, False, Me.DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)

                    If dk IsNot Nothing Then

                        For Each modul In listeModule
                            For Each traeger_ In getGrundtraegerUnterModul(modul)
                                ' Only the width grows, so the carrier's left end stays where it
                                ' was.
                                If Math.Abs((traeger_.Right_cm - dk.right_cm)) > 1 Then
                                    Dim posDiff = Math.Abs((modul.Right_cm - dk.right_cm))

                                    traeger_.RailSize = New SizeF(traeger_.RailSize.Width + posDiff, traeger_.RailSize.Height)
                                End If

                            Next
                        Next

                        Me.nachRechtsVerlaengertePvms.AddRange(listeModule)

                    End If

                End If

            End If

        Next


    End Sub


    ''' <summary>
    ''' p_pos_cm is an X coordinate for upright modules and a Y coordinate otherwise. The method
    ''' adds one selected GrundSchiene per span found there and returns nothing.
    ''' </summary>
    Private Sub setzeGrundSchienenFrei(p_pos_cm As Single, p_listeModule As List(Of PVModul))

        If ModulausrichtungHochkant Then
            ' die neuen Grundschienen liegen im bereich der Module mit den gleichen Top und Bottom

            'die neuen Grundschienen müssen in einem mass verlängert werden welches genau so groß ist
            'wie der kragarm

            Dim kragarm_cm As Single = Gestellsystem.KragarmEindimensional_m * 100
            Dim breiteKragarmPlusGrundschiene As Single = Links_m * 100 + kragarm_cm
            ' An anonymous-type holder for the position, read by the FindAll lambda below.
            Dim aktuellePos = New With {.sc = p_pos_cm}

            Dim listePVModule As List(Of PVModul)
            Dim dic As New Dictionary(Of Double, List(Of Strecke))
            Dim dicPvMods As New Dictionary(Of Double, List(Of Strecke))
            Dim streckenListe As New List(Of Strecke)
            Dim streckenListePVMods As New List(Of Strecke)
            ' Selects every module whose horizontal extent includes the position, edges included.
            ' If none match, no spans and no rails are produced.
            listePVModule = p_listeModule.FindAll(Function(p) p.Left_cm <= aktuellePos.sc AndAlso
                                                      p.Right_cm >= aktuellePos.sc)

            For Each ele In listePVModule
                Dim strecke_ As Strecke
                Dim obereKante = ele.Top_cm
                Dim unterKante = ele.Bottom_cm
                ' zeichne zuerst die bis zum nächsten Modul
                strecke_ = New Strecke(obereKante, unterKante)
                ' This list holds the bare module extents and is built in parallel with
                ' streckenListe.
                streckenListePVMods.Add(strecke_)
                ' dann schau nach ob das Modul einen unteren Nachbar hat
                ' dadurch strecke bis zum unteren Nachbar vergröserbar
                For Each m In ele.UntereNachbarn
                    ' Only a lower neighbour that also crosses the position counts, and the scan
                    ' stops at the first one. Example: Top 0, Bottom 170, with a selected lower
                    ' neighbour ending at 342, gives the span 0..342.
                    If listePVModule.Contains(m) Then
                        unterKante = m.Bottom_cm
                        Exit For
                    End If


                Next

                ' The possibly lengthened span, which is the one actually turned into rails.
                strecke_ = New Strecke(obereKante, unterKante)
                streckenListe.Add(strecke_)

            Next

            ' bearbeite in jedem Fall jeweils die anzahl der Module in einer reihe. 
            ' Also jetzt , in der Surch nach allen Modulen in einer Reihe wird zum generellen Merken
            ' in eine starke liste kopiert. Und von hier ab , die DK nachfahren 
            ' schiene jeweils auf Module größe verlängern.
            streckenListe = Strecke.bildeStrecken(streckenListe)
            ' Both span lists pass through Strecke.bildeStrecken, and its result replaces each
            ' list.
            streckenListePVMods = Strecke.bildeStrecken(streckenListePVMods)
            ' The dictionary holds a single entry, keyed by the position, whose spans are turned
            ' into rails below.
            dic.Add(aktuellePos.sc, streckenListe)
            dicPvMods.Add(aktuellePos.sc, streckenListePVMods)

            Dim gesamteLaenge As Double = DatenZeichnung.BreiteDachkonstruktion_cm
            ' The ratio of the two scale factors is handed to each new Rail.
            Dim faktor = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor


            For Each keyValuePair In dic


                For Each val As Strecke In keyValuePair.Value
                    ' The rail is anchored at the position on X and at the span's start on Y, so
                    ' it runs vertically through the column.
                    Dim point = New PointF(keyValuePair.Key, val.Start)
                    ' Upright case: the width is the two-dimensional rail width converted from m to
                    ' cm, and the length is the span found.
                    Dim size = New SizeF(Gestellsystem.SchienenbreiteZweindimensional_m * 100, val.Laenge)
                    ' The list containing -1 and the base-rail kind are passed to every rail
                    ' created here.
                    Dim traeger = New Rail(point, faktor, RoofElemente, size, New List(Of Integer)({-1}), enumArtDerSchiene.GrundSchiene)
                    ' The rail is cast to Item so it can be marked selected before it joins
                    ' GrundSchienen.
                    DirectCast(traeger, Item).Selected = True
                    Me.GrundSchienen.Add(traeger)
                Next

            Next


        Else

            Dim kragarm_cm As Single = Gestellsystem.KragarmEindimensional_m * 100
            Dim breiteKragarmPlusGrundschiene As Single = Oben_m * 100 + kragarm_cm
            ' The landscape case mirrors the upright one with the axes swapped: the position is a
            ' Y coordinate, and spans run left to right.
            Dim aktuellePos = New With {.se = p_pos_cm}
            Dim listePVModule As List(Of PVModul)

            Dim dicPVMods As New Dictionary(Of Double, List(Of Strecke))

            Dim streckenListePVMods As New List(Of Strecke)

            Dim dic As New Dictionary(Of Double, List(Of Strecke))
            ' Modules whose vertical extent includes the position, edges included, form the row
            ' that is processed.
            Dim streckenListe As New List(Of Strecke)
            ' komplizierte Berechnung 
            ' zuerst die Reihe raus suchen in denen das modul liegt von dem die starke Liste 
            ' die senkrechte DK abnimmt.
            listePVModule = p_listeModule.FindAll(Function(p) p.Top_cm <= aktuellePos.se AndAlso
                                                    p.Bottom_cm >= aktuellePos.se)
            ' Dann in den Reihenulisten Suchen wo am weitesten nach rechts die Strecke des ersten oder nachfol.
            ' Moduls geht. 
            For Each ele In listePVModule
                ' Each module gives a span from its left to its right edge.
                Dim strecke_ As Strecke
                Dim linkeKante = ele.Left_cm
                Dim rechteKante = ele.Right_cm
                ' zeichne zuerst die bis zum nächsten Modul
                strecke_ = New Strecke(linkeKante, rechteKante)
                streckenListePVMods.Add(strecke_)
                ' dann schau nach ob das Modul einen rechten Nachbar hat
                ' dadurch strecke bis zum rechten Nachbar vergröserbar
                For Each m In ele.RechteNachbarn
                    ' Only the first right neighbour that is also in the row extends the span, up
                    ' to that neighbour's right edge.
                    If listePVModule.Contains(m) Then
                        rechteKante = m.Right_cm
                        Exit For
                    End If


                Next

                ' The extended span; only these spans become rails.
                strecke_ = New Strecke(linkeKante, rechteKante)
                streckenListe.Add(strecke_)

            Next


            ' Both span lists are rebuilt by Strecke.bildeStrecken, just as in the upright branch.
            streckenListe = Strecke.bildeStrecken(streckenListe)
            streckenListePVMods = Strecke.bildeStrecken(streckenListePVMods)
            dic.Add(aktuellePos.se, streckenListe)
            dicPVMods.Add(aktuellePos.se, streckenListePVMods)

            Dim gesamteLaenge As Double = DatenZeichnung.BreiteDachkonstruktion_cm
            Dim faktor = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor


            For Each keyValuePair In dic


                For Each val As Strecke In keyValuePair.Value
                    ' X is the span's start and Y the position, so the rail lies horizontally
                    ' across the row.
                    Dim point = New PointF(val.Start, keyValuePair.Key)
                    ' Width is the span length and height is the two-dimensional rail width
                    ' converted from m to cm, the transpose of the upright case.
                    Dim size = New SizeF(val.Laenge, Gestellsystem.SchienenbreiteZweindimensional_m * 100)
                    Dim traeger = New Rail(point, faktor, RoofElemente, size, New List(Of Integer)({-1}), enumArtDerSchiene.GrundSchiene)
                    DirectCast(traeger, Item).Selected = True
                    Me.GrundSchienen.Add(traeger)
                Next

            Next
        End If

    End Sub


End Class
End Namespace
