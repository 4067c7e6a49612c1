' Places fastening points for a two-layer inlay mounting field, runs the cantilever check on its
' rails, and reworks rails under modules flagged as faulty. The fastening-point routine pairs
' every base rail with every roof member that runs the field's way and appends one fixed point per
' pair to BefestigungsPunkte. kragArmPruefen passes those points, both rail lists and PvModule to
' the roof's cantilever check, so its outcome depends on the points already being there.
' UeberkragungKoriegieren reads FehlerhafteModule and changes rail positions and sizes in place,
' or hands rows to setzeGrundTraegerSchienenFrei.
Option Strict Off
Option Explicit On

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung

Namespace LANDANEX.Modulfeld
Partial Public Class EinlegesystemZweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Nothing is cleared first, so each call appends further points, one per base rail and
    ''' matching roof member.
    ''' </summary>
    Private Sub setzeBefestigungsmittelNachDK()
        For Each grundschiene In GrundSchienen
            Dim BefestigungsMittel As List(Of Dachkonstruktion) = New List(Of Dachkonstruktion)

            ' Only roof members running the same way as the field's roof members get fastening points.
            If Not DachKonstruktionenAusrichtungVertikal Then
                ' The filter does not depend on the rail, so each rail gets the same member list.
                BefestigungsMittel = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(dk) dk.IstVertikal() = False)
            Else
                BefestigungsMittel = Me.RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(dk) dk.IstVertikal() = True)
            End If

            For Each konstruktion In BefestigungsMittel

                Dim Befestigungshoehe As PointF = Nothing
                Dim BefestigungsPunkt As RafterPoint
                ' Horizontal case example: rail X 100 and width 4 give x 102; member bottom 300
                ' and Ueberstand 20 give y 310. The vertical case takes x from the member's right
                ' edge and y from the rail's Y, each shifted by half of Ueberstand.
                If Not DachKonstruktionenAusrichtungVertikal Then
                    'Grundschienenmitte
                    Befestigungshoehe = New PointF(CSng(grundschiene.positionInCM.X + grundschiene.RailSize.Width * 0.5), CSng(CDbl(konstruktion.Bottom_cm(True)) + CDbl(Me.DatenZeichnung.Ueberstand) * 0.5))
                Else
                    Befestigungshoehe = New PointF(CSng(CDbl(konstruktion.right_cm) + CDbl(Me.DatenZeichnung.Ueberstand) * 0.5), CSng(grundschiene.positionInCM.Y + CDbl(Me.DatenZeichnung.Ueberstand) * 0.5))
                End If

                ' The point is scaled with the roof's GetFactor and tied to RoofElemente; it is
                ' marked Fixiert before being stored.
                BefestigungsPunkt = New RafterPoint(Befestigungshoehe, Me.RoofElemente.GetFactor, Me.RoofElemente, -1, 10)
                BefestigungsPunkt.Fixiert = True
                BefestigungsPunkte.Add(BefestigungsPunkt)

            Next
        Next
    End Sub

    ''' <summary>
    ''' Collects base and inlay rails into one list and sends them, with the fastening points and
    ''' modules, to the roof's exceeded-cantilever check.
    ''' </summary>
    Private Sub kragArmPruefen()
        Dim ausgabeDetails As Boolean
        Dim liste = New List(Of Rail)
        Dim PVModulListe As List(Of PVModul)
        liste.AddRange(GrundSchienen)
        liste.AddRange(EinlegeSchienen)
        ausgabeDetails = True
        ' Details are switched off for every PFETTENDACH roof unless the check is active and the
        ' purlin is reinforced; other roof types keep them on.
        If Me.DatenZeichnung.KragarmPruefungAktiv AndAlso Me.DatenZeichnung.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.Pfette.IstVerstaerkt Then
            ausgabeDetails = False
        ElseIf Me.DatenZeichnung.DachkonstruktionTyp = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.KragarmPruefungAktiv Then
            ausgabeDetails = False
        End If
        PVModulListe = PvModule
        ' Kraegerauskragung and Ueberstand are both passed divided by 1000.
        RoofElemente.UeberschrittenenKragarmPruefen(Me.Gestellsystem.Kraegerauskragung / 1000, Me.Gestellsystem.Ueberstand / 1000, PVModulListe, liste, BefestigungsPunkte, Me.RoofElemente, ausgabeDetails)
        ' Whatever PVModulListe holds after the check is assigned back to PvModule.
        PvModule = PVModulListe
    End Sub

    ''' <summary>
    ''' Each faulty module row or column is extended to a new roof member near its free edge, or its
    ''' rails are freed there, depending on how module rows and roof members are oriented.
    ''' </summary>
    Private Sub UeberkragungKoriegieren()
        ' Neue Dachkonstruktionen aufgrund Mindestabstand finden
        Dim sortedListFehlerhafteModule = New SortedList(Of Double, List(Of PVModul))

        ' Modules are grouped by Left_cm when getHorizontal is set, otherwise by Top_cm, so each
        ' key holds the modules sharing that edge; equal keys join one group.
        For Each fehlerModul In FehlerhafteModule

            If getHorizontal Then
                If Not sortedListFehlerhafteModule.ContainsKey(CType(fehlerModul.Left_cm, Double)) Then
                    sortedListFehlerhafteModule.Add(CType(fehlerModul.Left_cm, Double), New List(Of PVModul))
                End If
                sortedListFehlerhafteModule(CType(fehlerModul.Left_cm, Double)).Add(fehlerModul)
            Else
                If Not sortedListFehlerhafteModule.ContainsKey(CType(fehlerModul.Top_cm, Double)) Then
                    sortedListFehlerhafteModule.Add(CType(fehlerModul.Top_cm, Double), New List(Of PVModul))
                End If
                sortedListFehlerhafteModule(CType(fehlerModul.Top_cm, Double)).Add(fehlerModul)
            End If

        Next

        ' SortedList yields groups in ascending coordinate order; each group has at least one
        ' module, so kp(0) exists.
        For Each kp In sortedListFehlerhafteModule.Values

            If getHorizontal AndAlso DachKonstruktionenAusrichtungVertikal Then
                Dim neueSeg1Kon As Dachkonstruktion
                Dim neueSeg2Kon As Dachkonstruktion
                ' Only the group's first module decides whether the left side is handled for the
                ' whole group.
                If Not (Not kp(0).hatLinkenNachbar) Then
                    ' Dachkonstruktion an der linken Seite finden
                    neueSeg1Kon = getDachkonstruktionLautPos(kp(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If neueSeg1Kon IsNot Nothing Then

                        setzeGrundSchienenParalellZurDk(neueSeg1Kon, kp)

                        ' Schienen verlängern
                        For Each mod1 As PVModul In kp
                            For Each schiene As Rail In getModultraegerUnterModul(mod1)
                                Dim Abstand As Single
                                ' Example: module Left_cm 200 and member right_cm 185 give 15; the
                                ' rail moves 15 left and grows 15 wider, so its right end stays
                                ' put.
                                Abstand = Math.Abs(mod1.Left_cm - CSng(neueSeg1Kon.right_cm))
                                schiene.positionInCM = New PointF(schiene.positionInCM.X - Abstand, schiene.positionInCM.Y)
                                schiene.RailSize = New SizeF(schiene.RailSize.Width + Abstand, schiene.RailSize.Height)
                            Next
                        Next
                    End If
                End If
                If Not (Not kp(0).hatRechtenNachbar) Then
                    ' Dachkonstruktion an der rechten Seite finden
                    neueSeg2Kon = getDachkonstruktionLautPos(kp(0).Right_cm - CSng(Me.Gestellsystem.Mindestabstand / 100), False, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If neueSeg2Kon IsNot Nothing Then

                        setzeGrundSchienenParalellZurDk(neueSeg2Kon, kp)

                        ' Schienen verlängern
                        For Each mod2 As PVModul In kp
                            For Each schiene As Rail In getModultraegerUnterModul(mod2)
                                ' Only the width grows here, so the rail's left end stays and it
                                ' reaches out by the gap, e.g. Right_cm 400 and member left_cm 410
                                ' add 10.
                                Dim Abstand As Single = Math.Abs(mod2.Right_cm - CSng(neueSeg2Kon.left_cm))
                                schiene.RailSize = New SizeF(schiene.RailSize.Width + Abstand, schiene.RailSize.Height)
                            Next
                        Next

                    End If
                End If
            ElseIf getHorizontal AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                If Not (Not kp(0).hatLinkenNachbar) Then
                    ' With module rows parallel to the roof members, no member is searched; the
                    ' base-rail handling gets the edge coordinate instead.
                    setzeGrundTraegerSchienenFrei(kp(0).Left_cm, kp)
                End If
                If Not (Not kp(0).hatRechtenNachbar) Then
                    setzeGrundTraegerSchienenFrei(kp(0).Right_cm - CSng(Me.Gestellsystem.Mindestabstand / 100), kp)
                End If
            ElseIf Not getHorizontal AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                If Not (Not kp(0).hatOberenNachbar) Then
                    Dim neueSeg1Kon As Dachkonstruktion = getDachkonstruktionLautPos(kp(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                    'Schienen verlängern
                    If neueSeg1Kon IsNot Nothing Then
                        setzeGrundSchienenParalellZurDk(neueSeg1Kon, kp)

                        For Each mod1 As PVModul In kp
                            For Each schiene As Rail In getModultraegerUnterModul(mod1)
                                Dim Abstand As Single
                                ' Vertical counterpart of the left-side case: Y shifts up by the
                                ' gap to the member's bottom edge and the height grows by the same
                                ' amount.
                                Abstand = Math.Abs(mod1.Top_cm - CSng(neueSeg1Kon.Bottom_cm(True)))
                                schiene.positionInCM = New PointF(schiene.positionInCM.X, schiene.positionInCM.Y - Abstand)
                                schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + Abstand)
                            Next
                        Next
                    End If
                End If
                If Not (Not kp(0).hatUnterenNachbar) Then
                    Dim neueSeg2Kon As Dachkonstruktion = getDachkonstruktionLautPos(kp(0).Bottom_cm - CSng(Me.Gestellsystem.Mindestabstand / 100), False, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                    If neueSeg2Kon IsNot Nothing Then
                        setzeGrundSchienenParalellZurDk(neueSeg2Kon, kp)

                        For Each mod2 As PVModul In kp
                            For Each schiene As Rail In getModultraegerUnterModul(mod2)
                                Dim Abstand As Single
                                ' Height alone grows by the gap to the member's top edge, keeping
                                ' the rail's upper end in place.
                                Abstand = Math.Abs(mod2.Bottom_cm - CSng(neueSeg2Kon.top_cm(True)))
                                schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + Abstand)
                            Next
                        Next
                    End If
                End If
            ElseIf Not getHorizontal AndAlso DachKonstruktionenAusrichtungVertikal Then
                ' Vertical module columns over vertical members are treated like the parallel
                ' horizontal case, using top and offset bottom edges.
                If Not (Not kp(0).hatOberenNachbar) Then
                    setzeGrundTraegerSchienenFrei(kp(0).Top_cm, kp)
                End If
                If Not (Not kp(0).hatUnterenNachbar) Then
                    setzeGrundTraegerSchienenFrei(kp(0).Bottom_cm - CSng(Me.Gestellsystem.Mindestabstand / 100), kp)
                End If

            End If

        Next
    End Sub

End Class
End Namespace
