' Extends the rails under overhanging photovoltaic modules of an insert-rail system out to the
' nearest roof construction, then records those modules in per-direction lists for later drawing.
' The procedure first groups the modules into rows keyed on a shared left or top edge. For each
' row it picks one of four branches from the orientation of the first insert rail and of the roof
' constructions. It then looks up the target roof construction with GetDachkonstruktionLautPos
' and, in some branches, first calls SetzeGrundSchienenParalellZurDK with it. Rails are changed in
' place through positionInCM and RailSize, and the four output lists from the caller are only
' appended to.
Imports System.Math
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports System.Xml.Serialization
Imports Galnelio.Artikel
Imports Galnelio.Statik
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung

Partial Friend Module GestellsystemFunktionen


#Region "Weiß"

#Region "Einlege-Gestellsystem-Funktionen Weiß"

    ''' <summary>
    ''' Hat die Auslegung ein Einlegegestellsystem, wird ausgerechnet, welche der Module in der Auslegung überkragen. 
    ''' (Überkragende Module bedeuten, dass das Modul/die Module seitlich hinausragt/en.) 
    ''' Die Schienen unter diesen Modulen werden bis zur nächsten Dachkonstruktion verlängert und die Module 
    ''' in die Listen der verlängerten Module übernommen, um anschließend angezeichnet zu werden.
    ''' </summary>
    ''' <param name="p_ListeModule">Übergabeparameter: Liste von PVMS.</param>
    ''' <param name="p_Richtung">identifiziert die Richtung in die überkragt werden soll.</param>
    ''' <param name="GrundtraegerSchienen">Grundträgerschienen.</param>
    ''' <param name="EinlegesSchienen">Einlegeschienen.</param>
    ''' <param name="GesamteDachkonstruktionAufDach">Gesamte Dachkonstruktion auf Dach.</param>
    ''' <param name="ModulausrichtungHochkant">Modulausrichtung.</param>
    ''' <param name="DachKonstruktionenAusrichtungVertikal">Dachkonstruktionen Ausrichtung - vertikal.</param>
    ''' <param name="ArtDerDachkonstruktion">Art der Dachkonstruktion.</param>
    ''' <param name="Schienenbreite_m">Schienenbreite in Meter.</param>
    ''' <param name="BreiteDachkonstruktion_m">Dachkonstruktionsbreite in Meter.</param>
    ''' <param name="skalierungsFaktor">Skalierungsfaktor.</param>
    ''' <param name="RoofElemente">Roof - Elemente.</param>
    ''' <param name="nachLinksVerlaengertePvms">Nach links verlängerte Pvms.</param>
    ''' <param name="nachRechtsVerlaengertePvms">Nach rechts verlängerte Pvms.</param>
    ''' <param name="nachUntenVerlaengertePvms">Nach unten verlängerte Pvms.</param>
    ''' <param name="nachObenVerlaengertePvms">Nach oben verlängerte Pvms.</param>
    <System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub UeberkragungKoriegierenEinlegesystem(ByVal p_ListeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Richtung As Object, ByVal GrundtraegerSchienen As List(Of Controls.Rail), ByVal EinlegesSchienen As List(Of Controls.Rail), ByVal GesamteDachkonstruktionAufDach As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion), ByVal ModulausrichtungHochkant As Boolean, DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ArtDerDachkonstruktion As Object, ByVal Schienenbreite_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As Object, ByVal nachLinksVerlaengertePvms As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal nachRechtsVerlaengertePvms As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal nachUntenVerlaengertePvms As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal nachObenVerlaengertePvms As List(Of Galnelio.Dachzeichnung.Controls.PVModul))
        ' Rows are keyed on the exact coordinate value, so modules whose edges differ even
        ' slightly end up in separate rows. The SortedList hands the rows out in ascending
        ' coordinate order.
        Dim pvmZuordnungReihen As New SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            ' Only the first insert rail decides the grouping for every module, so the list must
            ' hold at least one rail or the indexing throws.
            If EinlegesSchienen(0).istHorizontal Then
                ' With horizontal insert rails, modules that share a left edge form one row. The
                ' list for a key is created the first time that key is seen.
                If Not pvmZuordnungReihen.ContainsKey(pvm.Left_cm) Then pvmZuordnungReihen.Add(pvm.Left_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                pvmZuordnungReihen.Item(pvm.Left_cm).Add(pvm)
            Else
                ' With insert rails that are not horizontal, modules are grouped by their top edge
                ' instead.
                If Not pvmZuordnungReihen.ContainsKey(pvm.Top_cm) Then pvmZuordnungReihen.Add(pvm.Top_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                pvmZuordnungReihen.Item(pvm.Top_cm).Add(pvm)
            End If
        Next

        ' Each row is handled on its own. Reihe(0) is the first module of the row in the order of
        ' p_ListeModule, and it alone stands for the row in the neighbour checks and the roof
        ' construction lookup.
        For Each Reihe As List(Of Galnelio.Dachzeichnung.Controls.PVModul) In pvmZuordnungReihen.Values

            If EinlegesSchienen(0).istHorizontal AndAlso DachKonstruktionenAusrichtungVertikal Then
                ' A row is extended left only when its representative module has no left neighbour
                ' and the requested direction is LINKS. p_Richtung must hold a value that converts
                ' to Richtung, or CType throws.
                If Reihe(0).hatLinkenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.LINKS Then

                    ' The lookup uses the module's left edge. When no roof construction is found,
                    ' the row is neither changed nor recorded.
                    Dim linkeDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If linkeDK IsNot Nothing Then

                        ' nach links verlängern
                        SetzeGrundSchienenParalellZurDK(linkeDK, Reihe, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 5)

                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each es As Rail In getEinlegeSchieneUnterModul(EinlegesSchienen, pvm)
                                ' Only insert rails whose start lies right of the construction's
                                ' left edge, or within 1 cm of it, are stretched. Rails already
                                ' reaching past it stay as they are.
                                If linkeDK.left_cm < es.Left_cm OrElse Abs(es.Left_cm - linkeDK.left_cm) < 1 Then
                                    ' The delta is measured from the module's left edge, not the
                                    ' rail's. Example: a module at 120 cm and a construction at
                                    ' 100 cm give 20 cm, so a rail at X 120 with width 300 moves
                                    ' to X 100 with width 320, and its right end stays at 420.
                                    Dim leftDelta As Single = Abs(pvm.Left_cm - linkeDK.left_cm)

                                    ' Position and width change by the same amount so the far end
                                    ' stays fixed. Changing only one would shift or shorten the
                                    ' rail.
                                    es.positionInCM = New PointF(es.positionInCM.X - leftDelta, es.positionInCM.Y)
                                    es.RailSize = New SizeF(es.RailSize.Width + leftDelta, es.RailSize.Height)

                                End If
                            Next
                        Next

                        ' The whole row is recorded, including modules whose rails were not
                        ' changed.
                        nachLinksVerlaengertePvms.AddRange(Reihe)
                    End If

                End If
                If Reihe(0).hatRechtenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.RECHTS Then

                    ' The right-side lookup probes one rail width inside the module's right edge.
                    ' Schienenbreite_m is in metres, hence the factor 100; for example, 0.04 m
                    ' moves the probe 4 cm left.
                    Dim rechteDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Right_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If rechteDK IsNot Nothing Then

                        ' nach rechts verlängern
                        SetzeGrundSchienenParalellZurDK(rechteDK, Reihe, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 5)

                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each mt As Rail In getModultraegerUnterModul(EinlegesSchienen, pvm)
                                ' Rails from getModultraegerUnterModul grow only if they end left
                                ' of the construction's right edge or within 1 cm of it.
                                If mt.Right_cm < rechteDK.right_cm OrElse Abs(mt.Right_cm - rechteDK.right_cm) < 1 Then
                                    Dim rightDelta As Single = Abs(pvm.Right_cm - rechteDK.right_cm)

                                    ' Extending to the right needs only more width because the
                                    ' start stays put. For example, a module right edge at 420 and
                                    ' a construction right edge at 450 add 30 cm.
                                    mt.RailSize = New SizeF(mt.RailSize.Width + rightDelta, mt.RailSize.Height)
                                End If
                            Next
                        Next

                        nachRechtsVerlaengertePvms.AddRange(Reihe)
                    End If

                End If

            ElseIf EinlegesSchienen(0).istHorizontal AndAlso Not DachKonstruktionenAusrichtungVertikal Then

                ' In this branch no neighbour flag is checked and SetzeGrundSchienenParalellZurDK
                ' is not called. Every row is processed when the direction is OBEN, and the base
                ' carriers are lengthened rather than the insert rails.
                If CType(p_Richtung, Richtung) = Richtung.OBEN Then
                    Dim obereDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If (obereDK IsNot Nothing) Then

                        ' nach oben verlängern
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each gt As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, pvm, p_Richtung, 1.1)
                                ' A base carrier is changed only when its top is more than 1 cm
                                ' away from the construction's top, which skips carriers already
                                ' aligned with it.
                                If Abs(gt.Top_cm - obereDK.top_cm(True)) > 1 Then
                                    Dim topDelta As Single = Abs(pvm.Top_cm - obereDK.top_cm(True))

                                    ' Raising Y by topDelta while adding the same amount to the
                                    ' height keeps the bottom end fixed. For example, a module top
                                    ' at 200 and a construction top at 170 give 30 cm.
                                    gt.positionInCM = New PointF(gt.positionInCM.X, gt.positionInCM.Y - topDelta)
                                    gt.RailSize = New SizeF(gt.RailSize.Width, gt.RailSize.Height + topDelta)
                                End If
                            Next
                        Next

                        nachObenVerlaengertePvms.AddRange(Reihe)
                    End If

                End If
                If CType(p_Richtung, Richtung) = Richtung.UNTEN Then
                    ' As on the right side, the lower construction is looked up one rail width
                    ' above the module's bottom edge.
                    Dim untereDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Bottom_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If untereDK IsNot Nothing Then
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each gt As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, pvm, p_Richtung, 1.1)
                                If Abs(gt.Bottom_cm - untereDK.Bottom_cm(True)) > 1 Then
                                    Dim bottomDelta As Single = Abs(pvm.Bottom_cm - untereDK.Bottom_cm(True))
                                    ' Downward growth only adds height; the top position stays
                                    ' unchanged.
                                    gt.RailSize = New SizeF(gt.RailSize.Width, gt.RailSize.Height + bottomDelta)
                                End If
                            Next
                        Next

                        nachUntenVerlaengertePvms.AddRange(Reihe)
                    End If
                End If
            ElseIf EinlegesSchienen(0).IstVertikal AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                ' Vertical insert rails over horizontal constructions work like the first branch
                ' turned by a quarter. Rows grouped by top edge are extended up or down, after
                ' SetzeGrundSchienenParalellZurDK has handled the base rails for that
                ' construction.
                If Not Reihe(0).hatOberenNachbar AndAlso CType(p_Richtung, Richtung) = Richtung.OBEN Then

                    Dim obereDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If (obereDK IsNot Nothing) Then

                        ' nach oben verlängern
                        SetzeGrundSchienenParalellZurDK(obereDK, Reihe, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 5)
                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each es As Rail In getEinlegeSchieneUnterModul(EinlegesSchienen, pvm)
                                ' Only insert rails whose top lies below the construction's top,
                                ' or within 1 cm of it, are stretched upward.
                                If obereDK.top_cm(True) < es.Top_cm OrElse Abs(es.Top_cm - obereDK.top_cm(True)) < 1 Then
                                    Dim topDelta As Single = Abs(pvm.Top_cm - obereDK.top_cm(True))

                                    ' Y moves up and the height grows by the same delta, so the
                                    ' lower end of the rail keeps its place.
                                    es.positionInCM = New PointF(es.positionInCM.X, es.positionInCM.Y - topDelta)
                                    es.RailSize = New SizeF(es.RailSize.Width, es.RailSize.Height + topDelta)

                                End If
                            Next
                        Next

                        nachObenVerlaengertePvms.AddRange(Reihe)

                    End If

                End If
                ' Downward extension again requires that the representative module has no lower
                ' neighbour.
                If Not Reihe(0).hatUnterenNachbar AndAlso CType(p_Richtung, Richtung) = Richtung.UNTEN Then

                    Dim untereDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Bottom_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If untereDK IsNot Nothing Then

                        ' nach unten verlängern
                        SetzeGrundSchienenParalellZurDK(untereDK, Reihe, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 5)

                        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                            For Each mt As Rail In getModultraegerUnterModul(EinlegesSchienen, pvm)
                                ' Rails already ending below the construction's bottom, by more
                                ' than 1 cm, are skipped.
                                If mt.Bottom_cm < untereDK.Bottom_cm(True) OrElse Abs(mt.Bottom_cm - untereDK.Bottom_cm(True)) < 1 Then
                                    Dim bottomDelta As Single = Abs(pvm.Bottom_cm - untereDK.Bottom_cm(True))

                                    ' Only the height grows, by the distance from the module's
                                    ' bottom edge to the construction's bottom.
                                    mt.RailSize = New SizeF(mt.RailSize.Width, mt.RailSize.Height + bottomDelta)
                                End If
                            Next
                        Next

                        nachUntenVerlaengertePvms.AddRange(Reihe)

                    End If

                End If
            ElseIf EinlegesSchienen(0).IstVertikal Then
                ' This arm is reached only for vertical insert rails over vertical constructions,
                ' because the previous arm takes the other case. The inner test therefore always
                ' holds here.
                If DachKonstruktionenAusrichtungVertikal = True Then
                    ' No neighbour flag is checked here, so every row is processed for LINKS.
                    If CType(p_Richtung, Richtung) = Richtung.LINKS Then

                        Dim linkeDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If linkeDK IsNot Nothing Then

                            ' nach links verlängern
                            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                                For Each gt As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, pvm, p_Richtung, 1.1)
                                    ' Base carriers whose left edge is more than 1 cm from the
                                    ' construction's left edge are moved and widened.
                                    If Abs(gt.Left_cm - linkeDK.left_cm) > 1 Then
                                        Dim leftDelta As Single = Abs(pvm.Left_cm - linkeDK.left_cm)

                                        ' X moves left and the width grows by the same delta, so
                                        ' the right end stays where it was.
                                        gt.positionInCM = New PointF(gt.positionInCM.X - leftDelta, gt.positionInCM.Y)
                                        gt.RailSize = New SizeF(gt.RailSize.Width + leftDelta, gt.RailSize.Height)
                                    End If
                                Next
                            Next

                            nachLinksVerlaengertePvms.AddRange(Reihe)

                        End If
                    End If
                    ' The RECHTS case handles each row the same way, using the lookup one rail
                    ' width inside the right edge.
                    If CType(p_Richtung, Richtung) = Richtung.RECHTS Then

                        Dim rechteDK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = GetDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Reihe(0).Right_cm - Schienenbreite_m * 100, False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If rechteDK IsNot Nothing Then

                            ' nach rechts verlängern
                            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Reihe
                                For Each gt As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, pvm, p_Richtung, 1.1)
                                    ' Only carriers whose right end is more than 1 cm from the
                                    ' construction's right edge are widened.
                                    If Abs(gt.Right_cm - rechteDK.right_cm) > 1 Then
                                        Dim rightDelta As Single = Abs(pvm.Right_cm - rechteDK.right_cm)

                                        ' Growing to the right only adds width, since the
                                        ' carrier's start does not move.
                                        gt.RailSize = New SizeF(gt.RailSize.Width + rightDelta, gt.RailSize.Height)
                                    End If
                                Next
                            Next

                            ' The rows recorded here are the ones whose base carriers were
                            ' lengthened toward the right-hand construction.
                            nachRechtsVerlaengertePvms.AddRange(Reihe)

                        End If

                    End If

                End If
            End If
        Next
    End Sub

#End Region

#End Region

End Module
