' Lengthens mounting rails at the open edge of single-layer module groups so they reach a
' roof-structure member, less the end-clamp distance. UeberkragungKoriegierenEinlagig first groups
' the modules by a shared coordinate. For the one side selected by p_Richtung, it looks up a
' member with getDachkonstruktionLautPos, collects the rails under each module with
' getModultraegerUnterModul and changes those rails in place. When a module field is given, its
' edge value after extension shifts by the same amount, so rails and field stay in step. Crosswise
' rails react only to LINKS and RECHTS, other rails only to OBEN and UNTEN.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Partial Module GestellsystemFunktionen

#Region "Enddruckwanne"

    ''' <summary>
    ''' Koriegiert Dachkonstruktion-Ueberstand bei einlagigen Systemen mit Modulkoordinaten
    ''' </summary>
    ''' <param name="p_ListeModule"></param>
    ''' <param name="p_Richtung"></param>
    ''' <param name="Schienen"></param>
    ''' <param name="GesamteDachkonstruktionAufDach"></param>
    ''' <param name="ModulausrichtungHochkant"></param>
    ''' <param name="DachKonstruktionenAusrichtungVertikal"></param>
    ''' <param name="ArtDerDachkonstruktion"></param>
    ''' <param name="SchienenbreiteEindimensional_m"></param>
    ''' <param name="schienenRichtungQuer"></param>
    ''' <remarks></remarks>
    Public Sub UeberkragungKoriegierenEinlagig(ByVal p_ListeModule As List(Of PVModul), _
                                               ByVal p_Richtung As Object, _
                                               ByRef Schienen As List(Of Rail), _
                                               ByVal GesamteDachkonstruktionAufDach As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion), _
                                               ByVal ModulausrichtungHochkant As Boolean, _
                                               ByVal DachKonstruktionenAusrichtungVertikal As Boolean, _
                                               ByVal ArtDerDachkonstruktion As Object, _
                                               ByVal SchienenbreiteEindimensional_m As Decimal, _
                                               ByVal schienenRichtungQuer As Boolean, _
                                               ByVal p_endklemmenabstand_cm As Double, _
                                               ByVal p_betroffenesModulfeld As Object)

        ' Fuer jede Modulreihe
        Dim listeZuUeberpruefenderModulreihen As New SortedList(Of Double, List(Of PVModul))
        ' Modules are grouped by exact coordinate: Left_cm when upright, Top_cm otherwise, so
        ' values that differ even slightly form separate groups. The SortedList visits groups in
        ' ascending key order. An empty module list changes nothing, and every group holds at
        ' least one module, so index 0 below is always valid.
        For Each Modul As PVModul In p_ListeModule
            If ModulausrichtungHochkant Then
                If listeZuUeberpruefenderModulreihen.ContainsKey(Modul.Left_cm) = False Then
                    listeZuUeberpruefenderModulreihen.Add(Modul.Left_cm, New List(Of PVModul))
                End If
                listeZuUeberpruefenderModulreihen(Modul.Left_cm).Add(Modul)
            Else
                If listeZuUeberpruefenderModulreihen.ContainsKey(Modul.Top_cm) = False Then
                    listeZuUeberpruefenderModulreihen.Add(Modul.Top_cm, New List(Of PVModul))
                End If
                listeZuUeberpruefenderModulreihen(Modul.Top_cm).Add(Modul)
            End If
        Next

        ' Jede einzelne Modulreihe ueberprufen
        For Each ueberpruefeneModulreihe As List(Of PVModul) In listeZuUeberpruefenderModulreihen.Values
            ' Crosswise rails get their left and right ends adjusted, all others their top and
            ' bottom ends. Each side acts only when p_Richtung converts to the matching Richtung
            ' value, so per group at most one side changes. A p_Richtung that cannot convert makes
            ' CType throw.
            If schienenRichtungQuer Then

                ' Jeweils pruefen, ob das Modul in der Vertikalen Auflage hat, Schiene geht rueber, dann verlaengere Schiene
                ' Zuerst: links
                If ueberpruefeneModulreihe(0).hatLinkenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.LINKS Then
                    ' Only the group's first module is checked for a neighbour, and its Left_cm is
                    ' passed with True to find the member for the left edge.
                    Dim DKAufSchienenhoehe As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, ueberpruefeneModulreihe(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    ' Without a matching member the group's rails stay unchanged.
                    If DKAufSchienenhoehe Is Nothing = False Then
                        ' A rail can lie under several modules of the group, and this list ensures
                        ' it is lengthened only once on the left.
                        Dim bereitsVerlaengertLinks As New List(Of Rail)
                        For Each modul As PVModul In ueberpruefeneModulreihe

                            ' A rail qualifies when its left end lies right of the member's left
                            ' edge or within 1 cm of it, so rails already reaching the member are
                            ' still adjusted.
                            For Each tragschiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                ' Wenn Schiene weiter links als Forderungs-Position oder in der Naehe der Forderungs-Position
                                If Not bereitsVerlaengertLinks.Contains(tragschiene) AndAlso (Convert.ToSingle(DKAufSchienenhoehe.left_cm) < tragschiene.Left_cm OrElse Math.Abs(tragschiene.Left_cm - Convert.ToSingle(DKAufSchienenhoehe.left_cm)) < 1) Then
                                    bereitsVerlaengertLinks.Add(tragschiene)

                                    ' The amount is measured from the module edge, not from the
                                    ' rail. Example: member left 100 cm, module left 130 cm and
                                    ' clamp distance 5 cm give 30 - 5 = 25 cm.
                                    Dim schienenverlaengerung As Single = Math.Abs(modul.Left_cm - Convert.ToSingle(DKAufSchienenhoehe.left_cm))
                                    ' If the clamp distance exceeds the gap, the value turns
                                    ' negative and the rail gets shorter instead.
                                    schienenverlaengerung -= p_endklemmenabstand_cm

                                    ' Schienen-Verlaengerungen durchfuehren
                                    Dim pos As PointF = tragschiene.positionInCM
                                    ' Growing at the left means moving the start left by the same
                                    ' amount the width grows, so the right end stays put: X 128
                                    ' with width 400 becomes X 103 with width 425.
                                    pos = New PointF(pos.X - schienenverlaengerung, pos.Y)
                                    tragschiene.positionInCM = pos
                                    tragschiene.RailSize = New SizeF(tragschiene.RailSize.Width + schienenverlaengerung, tragschiene.RailSize.Height)

                                    ' Wenn Modulfeld bekannt, dann dort einkreiuzen
                                    If p_betroffenesModulfeld Is Nothing = False Then
                                        ' p_betroffenesModulfeld is typed Object and must hold a
                                        ' ModulField when set, otherwise DirectCast throws. Its
                                        ' left value moves left by the extension, mirroring the
                                        ' rail.
                                        Dim pmodulfeld As ModulField = DirectCast(p_betroffenesModulfeld, ModulField)
                                        ' Dann hier verlaengern ins Overhang
                                        ' Dann hier verlaengern ins Overhang
                                        pmodulfeld.LeftNachSchienenVerlaengerung_mm -= schienenverlaengerung
                                    End If

                                End If

                            Next
                        Next
                    End If
                End If

                ' Zuletzt rechts
                If ueberpruefeneModulreihe(0).hatRechtenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.RECHTS Then
                    ' The right-edge lookup uses the first module's Right_cm minus the rail width,
                    ' converted from metres to centimetres by the factor 100. For example, Right
                    ' 570 cm and a 0.04 m rail give 566 cm. False is passed here where the left
                    ' side passes True.
                    Dim DKAufSchienenhoehe As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, ueberpruefeneModulreihe(0).Right_cm - Convert.ToSingle(SchienenbreiteEindimensional_m * 100), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If DKAufSchienenhoehe Is Nothing = False Then
                        ' Same once-per-rail guard as on the left side.
                        Dim bereitsVerlaengertRechts As New List(Of Rail)
                        For Each modul As PVModul In ueberpruefeneModulreihe

                            ' A rail qualifies when its right end lies left of the member's right
                            ' edge or within 1 cm of it.
                            For Each tragschiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                ' Wenn Schiene weiter links als Forderungs-Position oder in der Naehe der Forderungs-Position
                                If Not bereitsVerlaengertRechts.Contains(tragschiene) AndAlso (tragschiene.Right_cm < Convert.ToSingle(DKAufSchienenhoehe.right_cm) OrElse Math.Abs(tragschiene.Right_cm - Convert.ToSingle(DKAufSchienenhoehe.right_cm)) < 1) Then
                                    bereitsVerlaengertRechts.Add(tragschiene)

                                    ' Schienen-Verlaengerungen durchfuehren
                                    Dim schienenverlaengerung As Single = Math.Abs(modul.Right_cm - Convert.ToSingle(DKAufSchienenhoehe.right_cm))
                                    ' Example: module right 570 cm, member right 600 cm and clamp
                                    ' distance 5 cm give 25 cm.
                                    schienenverlaengerung -= p_endklemmenabstand_cm
                                    ' Only the width grows, while the start point stays, so the
                                    ' rail's right end moves right by the extension.
                                    tragschiene.RailSize = New SizeF(tragschiene.RailSize.Width + schienenverlaengerung, tragschiene.RailSize.Height)

                                    ' Wenn Modulfeld bekannt, dann dort einkreiuzen
                                    If p_betroffenesModulfeld Is Nothing = False Then
                                        ' The field's right value grows by the extension, the
                                        ' opposite sign of the left case.
                                        Dim pmodulfeld As ModulField = DirectCast(p_betroffenesModulfeld, ModulField)
                                        ' Dann hier verlaengern ins Overhang
                                        pmodulfeld.RightNachSchienenVerlaengerung_mm += schienenverlaengerung
                                    End If

                                End If

                            Next
                        Next
                    End If
                End If

            Else
                ' Jeweils pruefen, ob das Modul in der Horizontalen Auflage hat, Schiene geht rueber, dann verlaengere Schiene
                ' Zuerst: oben
                If ueberpruefeneModulreihe(0).hatOberenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.OBEN Then
                    ' For the top edge, the first module's Top_cm is passed with True, as on the
                    ' left side.
                    Dim DKAufSchienenhoehe As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, ueberpruefeneModulreihe(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    If DKAufSchienenhoehe Is Nothing = False Then
                        ' This branch keeps no list of processed rails, so a rail returned for
                        ' several modules is handled once per module.
                        For Each modul As PVModul In ueberpruefeneModulreihe

                            ' A rail qualifies when the member's top value is smaller than the
                            ' rail's top or within 1 cm of it.
                            For Each tragschiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                ' Wenn Schiene weiter links als Forderungs-Position oder in der Naehe der Forderungs-Position
                                If Convert.ToSingle(DKAufSchienenhoehe.top_cm(True)) < tragschiene.Top_cm OrElse Math.Abs(tragschiene.Top_cm - Convert.ToSingle(DKAufSchienenhoehe.top_cm(True))) < 1 Then

                                    ' Schienen-Verlaengerungen durchfuehren
                                    Dim schienenverlaengerung As Single = Math.Abs(modul.Top_cm - Convert.ToSingle(DKAufSchienenhoehe.top_cm(True)))
                                    ' Example: member top 50 cm, module top 80 cm and clamp
                                    ' distance 5 cm give 25 cm.
                                    schienenverlaengerung -= p_endklemmenabstand_cm
                                    Dim pos As PointF = tragschiene.positionInCM
                                    ' Y decreases by the extension while the height grows by it,
                                    ' so the rail's bottom end stays in place.
                                    tragschiene.positionInCM = New PointF(pos.X, pos.Y - schienenverlaengerung)
                                    tragschiene.RailSize = New SizeF(tragschiene.RailSize.Width, tragschiene.RailSize.Height + schienenverlaengerung)

                                    ' Wenn Modulfeld bekannt, dann dort einkreiuzen
                                    If p_betroffenesModulfeld Is Nothing = False Then
                                        ' The field's top value decreases by the extension, like
                                        ' the left value.
                                        Dim pmodulfeld As ModulField = DirectCast(p_betroffenesModulfeld, ModulField)
                                        ' Dann hier verlaengern ins Overhang
                                        pmodulfeld.TopNachSchienenVerlaengerung_mm -= schienenverlaengerung
                                    End If

                                End If

                            Next
                        Next
                    End If
                End If

                ' Zuletzt: unten
                If ueberpruefeneModulreihe(0).hatUnterenNachbar = False AndAlso CType(p_Richtung, Richtung) = Richtung.UNTEN Then

                    ' For the bottom edge, the lookup uses the first module's Bottom_cm minus the
                    ' rail width in centimetres, with False as on the right side.
                    Dim DKAufSchienenhoehe As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, ueberpruefeneModulreihe(0).Bottom_cm - Convert.ToSingle(SchienenbreiteEindimensional_m * 100), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)

                    ' Without a matching member the bottom ends stay unchanged.
                    If DKAufSchienenhoehe Is Nothing = False Then
                        For Each modul As PVModul In ueberpruefeneModulreihe

                            ' A rail qualifies when its bottom value is smaller than the member's
                            ' bottom or within 1 cm of it.
                            For Each tragschiene As Rail In getModultraegerUnterModul(Schienen, modul)
                                ' Wenn Schiene weiter links als Forderungs-Position oder in der Naehe der Forderungs-Position
                                If tragschiene.Bottom_cm < Convert.ToSingle(DKAufSchienenhoehe.Bottom_cm(True)) OrElse Math.Abs(tragschiene.Bottom_cm - Convert.ToSingle(DKAufSchienenhoehe.Bottom_cm(True))) < 1 Then

                                    ' Schienen-Verlaengerungen durchfuehren
                                    Dim schienenverlaengerung As Single = Math.Abs(modul.Bottom_cm - Convert.ToSingle(DKAufSchienenhoehe.Bottom_cm(True)))
                                    ' Example: module bottom 570 cm, member bottom 600 cm and
                                    ' clamp distance 5 cm give 25 cm.
                                    schienenverlaengerung -= p_endklemmenabstand_cm

                                    ' Only the height grows, so the top stays and the bottom end
                                    ' moves down by the extension.
                                    tragschiene.RailSize = New SizeF(tragschiene.RailSize.Width, tragschiene.RailSize.Height + schienenverlaengerung)

                                    ' Wenn Modulfeld bekannt, dann dort einkreiuzen
                                    If p_betroffenesModulfeld Is Nothing = False Then
                                        ' The field's bottom value grows by the extension, like
                                        ' the right value.
                                        Dim pmodulfeld As ModulField = DirectCast(p_betroffenesModulfeld, ModulField)
                                        ' Dann hier verlaengern ins Overhang
                                        ' Dann hier verlaengern ins Overhang
                                        pmodulfeld.BottomNachSchienenVerlaengerung_mm += schienenverlaengerung
                                    End If

                                End If

                            Next
                        Next
                    End If
                End If
            End If
        Next
    End Sub

#End Region

End Module
