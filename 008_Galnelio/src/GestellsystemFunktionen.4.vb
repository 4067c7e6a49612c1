' Lengthens mounting rails so that groups of PV modules reach the edge of the roof construction
' element beneath their outer edge, for one requested direction. Modules are first grouped by
' their shared left or top coordinate, and each group's outer edge is matched to a roof
' construction element through getDachkonstruktionLautPos. Which rails are lengthened and how
' depends on module orientation and the direction the construction elements run. In two
' combinations the base rails are realigned first through setzeGrundSchienenParalellZurDk and the
' module-carrier rails are then extended. In the other two the base rails are extended directly.
' Each processed group is appended to the caller's list for that direction, and an optional module
' field gets its edge values shifted by the same amounts.
Imports Galnelio
Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.Interface
Imports Calnovia.Montagesysteme
Imports Galnelio.Serialisierung
Imports Galnelio.Berechnung
Imports Galnelio.Druck
Imports ReportPrintingFramework
Imports Galnelio.Practices
Imports Galnelio.DTO
Imports Galnelio.Auslegung
''' <summary>
''' Hilfsfunktionen für die Verwendung des Gestellsystems
''' </summary>
Friend Module GestellsystemFunktionen

    ''' <summary>
    ''' Runs exactly one branch, chosen by the combination of ModulausrichtungHochkant and
    ''' DachKonstruktionenAusrichtungVertikal, and within it only the part whose direction equals
    ''' p_Richtung. p_Richtung must hold a boxed Richtung, because every branch uses DirectCast on
    ''' it. The four nachXVerlaengertePvms lists are only appended to and are never cleared.
    ''' BreiteDachkonstruktion_m, skalierungsFaktor and RoofElemente are only passed on to
    ''' setzeGrundSchienenParalellZurDk.
    ''' </summary>
    Public Sub UeberkragungKoriegierenKreuzverbund(ByVal p_ListeModule As List(Of PVModul),
                                                   p_Richtung As Object, ByVal GrundtraegerSchienen As List(Of Rail), ByVal ModultraegerSchienen As List(Of Rail),
                                                   ByVal GesamteDachkonstruktionAufDach As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion), ByVal ModulausrichtungHochkant As Boolean,
                                                   ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ArtDerDachkonstruktion As Object, ByVal Schienenbreite_m As Decimal,
                                                   ByVal BreiteDachkonstruktion_m As Decimal,
                                                   ByVal skalierungsFaktor As Single, ByVal RoofElemente As Object, ByVal nachLinksVerlaengertePvms As List(Of PVModul),
                                                   ByVal nachRechtsVerlaengertePvms As List(Of PVModul), ByVal nachUntenVerlaengertePvms As List(Of PVModul),
                                                   ByVal nachObenVerlaengertePvms As List(Of PVModul), p_betroffenesModulfeld As Object)


        'zuerst ermitteln wie die Module angeordnet wurden
        Dim SortierteModule As New SortedList(Of Double, List(Of PVModul))
        ' Upright modules are grouped into columns by Left_cm and landscape modules into rows by
        ' Top_cm. Keys are compared exactly, so two modules whose coordinate differs by any
        ' fraction land in separate groups. The SortedList hands the groups back in ascending
        ' coordinate order.
        For Each PVM As PVModul In p_ListeModule
            If ModulausrichtungHochkant = True Then
                ' A group is created only together with its first module, so every group holds at
                ' least one module and Modulfeld(0) below always exists.
                If Not SortierteModule.ContainsKey(PVM.Left_cm) Then
                    SortierteModule.Add(PVM.Left_cm, New List(Of PVModul))
                End If
                SortierteModule.Item(PVM.Left_cm).Add(PVM)
            Else
                If Not SortierteModule.ContainsKey(PVM.Top_cm) Then
                    SortierteModule.Add(PVM.Top_cm, New List(Of PVModul))
                End If
                SortierteModule.Item(PVM.Top_cm).Add(PVM)
            End If

        Next

        'Jetzt kann nach der Ueberkragung zur Dachkonstruktion ausgerichtet werden
        For Each Modulfeld As List(Of PVModul) In SortierteModule.Values
            'wenn die Module hochkant montiert werden

            If ModulausrichtungHochkant = True AndAlso DachKonstruktionenAusrichtungVertikal = True Then

                'Die grundschienen sind horizontal waagerecht                
                If Modulfeld(0).hatLinkenNachbar = False AndAlso DirectCast(p_Richtung, Richtung) = Richtung.LINKS Then
                    'wenn ganz links die Schiene ueberkragt
                    'DAch und Typ der Dachkonstruktion
                    'ueberprüfen ob die dachkonstruktionen auf denen Die grundschienen befestigt wurden zentriert unter die grund- und modultraegerschienen befestigt wurden
                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                    ' Upright modules on vertical construction elements, left edge: this runs only
                    ' when the column's first module has no left neighbour, and nothing changes if
                    ' no construction element is found at that module's left edge. Base rails are
                    ' realigned first, and only then are the module-carrier rails under each
                    ' module extended.
                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then

                        'zentrieren der Schienen unter der dachkonstruktion
                        setzeGrundSchienenParalellZurDk(DachkonstruktionUnterGrundschienen, Modulfeld, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0.0)
                        For Each Modul As PVModul In Modulfeld
                            For Each Schiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, Modul)

                                ' A rail is changed only if it starts at or to the right of the
                                ' construction element's left edge, or within 1 cm of it. Rails
                                ' that already reach further left are left unchanged.
                                If DachkonstruktionUnterGrundschienen.left_cm <= Schiene.Left_cm OrElse Math.Abs(Schiene.Left_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.left_cm)) < 1 Then
                                    ' Worked example: Modul.Left_cm = 20 and construction left_cm
                                    ' = 32 give Ueberstand = 12. A rail at X = 25 with width 300
                                    ' becomes X = 13 and width 312, so its right end stays at 325.
                                    ' Because of Math.Abs, the rail always grows to the left,
                                    ' whichever side the construction edge lies on.
                                    Dim Ueberstand As Single = Math.Abs(Modul.Left_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.left_cm))
                                    Schiene.positionInCM = New Drawing.PointF(Schiene.positionInCM.X - Ueberstand, Schiene.positionInCM.Y)
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width + Ueberstand, Schiene.RailSize.Height)

                                    ' Runs once for every rail that was lengthened, so the field's
                                    ' edge value moves by one Ueberstand per changed rail.
                                    ' Assigning the Object to ModulField throws
                                    ' InvalidCastException at run time if it holds another type.
                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        _c_betroffenesModulfeld.LeftNachSchienenVerlaengerung_mm -= Ueberstand
                                    End If
                                End If
                            Next
                        Next
                        ' The whole group is recorded as extended to the left, even if none of its
                        ' rails met the condition above.
                        nachLinksVerlaengertePvms.AddRange(Modulfeld)
                    End If
                End If
                ' Right edge, checked only when the column's first module has no right neighbour.
                ' The lookup position is the module's right edge minus the rail width in cm: for
                ' example Right_cm 500 with Schienenbreite_m 0.04 gives 496. The third argument is
                ' False here, whereas the left-edge lookup passes True.
                If Modulfeld(0).hatRechtenNachbar = False AndAlso DirectCast(p_Richtung, Richtung) = Richtung.RECHTS Then
                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Right_cm - Convert.ToSingle(Schienenbreite_m * 100), False, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)
                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                        setzeGrundSchienenParalellZurDk(DachkonstruktionUnterGrundschienen, Modulfeld, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0.0)
                        For Each Modul As PVModul In Modulfeld
                            For Each Schiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, Modul)
                                ' A rail is changed only if it ends left of the construction
                                ' element's right edge, or within 1 cm of it.
                                If Schiene.Right_cm < DachkonstruktionUnterGrundschienen.right_cm OrElse Math.Abs(Schiene.Right_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.right_cm)) < 1 Then
                                    Dim Ueberstand As Single = Math.Abs(Modul.Right_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.right_cm))
                                    ' Only the width grows, so the rail keeps its start point and
                                    ' extends to the right by Ueberstand. The field's right value
                                    ' grows by the same amount.
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width + Ueberstand, Schiene.RailSize.Height)

                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        _c_betroffenesModulfeld.RightNachSchienenVerlaengerung_mm += Ueberstand
                                    End If
                                End If
                            Next
                        Next
                        nachRechtsVerlaengertePvms.AddRange(Modulfeld)
                    End If
                End If
            ElseIf ModulausrichtungHochkant = True AndAlso DachKonstruktionenAusrichtungVertikal = False Then
                'modulträger sind vertikal senkrecht hängend ausgerichtet
                If DirectCast(p_Richtung, Richtung) = Richtung.OBEN Then
                    ' Upright modules on horizontal construction elements: there is no neighbour
                    ' check, so every column is handled for OBEN and UNTEN. No realignment is done
                    ' here, and the base rails found under each module with p_Richtung and 1.1 are
                    ' lengthened instead of the module carriers.
                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)

                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                        For Each Modul As PVModul In Modulfeld
                            For Each Schiene As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, Modul, p_Richtung, 1.1)
                                ' This test is the reverse of the module-carrier branches: only
                                ' rails whose top lies more than 1 cm from the construction
                                ' element's top are changed. Rails already within 1 cm are
                                ' skipped.
                                If Math.Abs(Schiene.Top_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.top_cm)) > 1 Then
                                    Dim Ueberstand As Single = Math.Abs(Modul.Top_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.top_cm))
                                    ' The rail moves up by Ueberstand while its height grows by
                                    ' the same amount, so its bottom end stays put. For example, a
                                    ' top at Y = 50 with Ueberstand 8 becomes Y = 42 with height +
                                    ' 8.
                                    Schiene.positionInCM = New Drawing.PointF(Schiene.positionInCM.X, Schiene.positionInCM.Y - Ueberstand)
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width, Schiene.RailSize.Height + Ueberstand)

                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        _c_betroffenesModulfeld.TopNachSchienenVerlaengerung_mm -= Ueberstand
                                    End If
                                End If
                            Next

                        Next
                        nachObenVerlaengertePvms.AddRange(Modulfeld)
                    End If
                End If


                If DirectCast(p_Richtung, Richtung) = Richtung.UNTEN Then
                    ' For the lower edge the lookup position is Bottom_cm minus the rail width in
                    ' cm, the same offset the right-edge lookups use.
                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Bottom_cm - Convert.ToSingle(Schienenbreite_m * 100), False, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)

                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                        For Each Modul As PVModul In Modulfeld
                            For Each Schiene As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, Modul, p_Richtung, 1.1)
                                ' Only base rails whose bottom differs from the construction
                                ' element's bottom by more than 1 cm are lengthened.
                                If Math.Abs(Schiene.Bottom_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.Bottom_cm)) > 1 Then
                                    Dim Ueberstand As Single = Math.Abs(Modul.Bottom_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.Bottom_cm))
                                    ' Only the height grows, so the rail keeps its top and extends
                                    ' downward.
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width, Schiene.RailSize.Height + Ueberstand)

                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        _c_betroffenesModulfeld.BottomNachSchienenVerlaengerung_mm += Ueberstand
                                    End If
                                End If
                            Next

                        Next
                        ' The group is recorded as extended downward once a construction element
                        ' was found, whether or not any rail was changed.
                        nachUntenVerlaengertePvms.AddRange(Modulfeld)
                    End If
                End If
            ElseIf ModulausrichtungHochkant = False AndAlso DachKonstruktionenAusrichtungVertikal = False Then
                ' Landscape modules on horizontal construction elements, top edge: this runs only
                ' when the row's first module has no upper neighbour. As in the first branch, the
                ' base rails are realigned before the module-carrier rails are extended.
                If Modulfeld(0).hatOberenNachbar = False AndAlso DirectCast(p_Richtung, Richtung) = Richtung.OBEN Then
                    'wenn Oberkannte ueberkragt
                    'DAch und Typ der Dachkonstruktion
                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Top_cm, True, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)
                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                        'zentrieren der Schienen unter der dachkonstruktion
                        setzeGrundSchienenParalellZurDk(DachkonstruktionUnterGrundschienen, Modulfeld, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0.0)
                        For Each Modul As PVModul In Modulfeld
                            'Modultraegerschienen unter dem PVModul auflisten 
                            For Each Schiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, Modul)
                                ' A carrier rail is changed only if its top lies below the
                                ' construction element's top, or within 1 cm of it. Rails that
                                ' already reach higher are left as they are.
                                If Convert.ToSingle(DachkonstruktionUnterGrundschienen.top_cm) < Schiene.Top_cm OrElse Math.Abs(Schiene.Top_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.top_cm)) < 1 Then
                                    'wenn Modul über Dachkonstruktion hinaus ragt
                                    Dim Ueberstand As Single = Math.Abs(Modul.Top_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.top_cm))
                                    Schiene.positionInCM = New Drawing.PointF(Schiene.positionInCM.X, Schiene.positionInCM.Y - Ueberstand) 'da von oben in den Rail
                                    ' Together with the position change above, this keeps the
                                    ' rail's bottom end fixed while it grows upward by Ueberstand.
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width, Schiene.RailSize.Height + Ueberstand)

                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        ' Each lengthened rail moves the field's top value up by
                                        ' its Ueberstand.
                                        _c_betroffenesModulfeld.TopNachSchienenVerlaengerung_mm -= Ueberstand
                                    End If

                                End If
                            Next
                        Next

                        nachObenVerlaengertePvms.AddRange(Modulfeld)
                    End If
                End If
                ' Bottom edge, checked only when the row's first module has no lower neighbour.
                ' The lookup uses Bottom_cm minus the rail width in cm, with False as the third
                ' argument.
                If Modulfeld(0).hatUnterenNachbar = False AndAlso DirectCast(p_Richtung, Richtung) = Richtung.UNTEN Then


                    Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Bottom_cm - Convert.ToSingle(Schienenbreite_m * 100), False, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)
                    If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                        'zentrieren der Schienen unter der dachkonstruktion
                        setzeGrundSchienenParalellZurDk(DachkonstruktionUnterGrundschienen, Modulfeld, GrundtraegerSchienen, Schienenbreite_m, BreiteDachkonstruktion_m, skalierungsFaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 0.0)
                        For Each Modul As PVModul In Modulfeld
                            For Each Schiene As Rail In getModultraegerUnterModul(ModultraegerSchienen, Modul)
                                ' A carrier rail is changed only if it ends above the construction
                                ' element's bottom, or within 1 cm of it.
                                If Schiene.Bottom_cm < Convert.ToSingle(DachkonstruktionUnterGrundschienen.Bottom_cm) OrElse Math.Abs(Schiene.Bottom_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.Bottom_cm)) < 1 Then
                                    'wenn Modul über Dachkonstruktion hinaus ragt
                                    Dim Ueberstand As Single = Math.Abs(Modul.Bottom_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.Bottom_cm))
                                    ' Only the height grows, so the rail extends downward from its
                                    ' unchanged top.
                                    Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width, Schiene.RailSize.Height + Ueberstand)

                                    If Not p_betroffenesModulfeld Is Nothing Then
                                        Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                        _c_betroffenesModulfeld.BottomNachSchienenVerlaengerung_mm += Ueberstand
                                    End If

                                End If
                            Next
                        Next
                        nachUntenVerlaengertePvms.AddRange(Modulfeld)
                    End If

                End If
            ElseIf ModulausrichtungHochkant = False Then
                ' This branch is reached only with landscape modules on vertical construction
                ' elements, because the case where both flags are False is handled above. The
                ' condition here is therefore always True. Rows get no neighbour check and no
                ' realignment, and their base rails are lengthened directly.
                If DachKonstruktionenAusrichtungVertikal = True Then
                    'nur ueberkragung links tun
                    If DirectCast(p_Richtung, Richtung) = Richtung.LINKS Then
                        Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Left_cm, True, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)

                        If Not DachkonstruktionUnterGrundschienen Is Nothing Then
                            For Each Modul As PVModul In Modulfeld
                                ' Base rails are looked up with p_Richtung and 1.1, as in the
                                ' upright branch on horizontal construction elements.
                                For Each Schiene As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, Modul, p_Richtung, 1.1)
                                    ' Only rails whose left end lies more than 1 cm from the
                                    ' construction element's left edge are lengthened.
                                    If Math.Abs(Schiene.Left_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.left_cm)) > 1 Then
                                        Dim Ueberstand As Single = Math.Abs(Modul.Left_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.left_cm))
                                        ' The rail shifts left by Ueberstand and widens by the
                                        ' same amount, so its right end stays where it was.
                                        Schiene.positionInCM = New Drawing.PointF(Schiene.positionInCM.X - Ueberstand, Schiene.positionInCM.Y)
                                        Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width + Ueberstand, Schiene.RailSize.Height)

                                        If Not p_betroffenesModulfeld Is Nothing Then
                                            Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                            _c_betroffenesModulfeld.LeftNachSchienenVerlaengerung_mm -= Ueberstand
                                        End If
                                    End If
                                Next
                            Next
                            ' The row is recorded as extended to the left once a construction
                            ' element was found for its first module.
                            nachLinksVerlaengertePvms.AddRange(Modulfeld)
                        End If
                    End If

                    'nur ueberkragung rechts tun
                    If DirectCast(p_Richtung, Richtung) = Richtung.RECHTS Then
                        ' The right-edge lookup subtracts the rail width in cm from the first
                        ' module's Right_cm, matching the other right and bottom lookups.
                        Dim DachkonstruktionUnterGrundschienen As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, Modulfeld(0).Right_cm - Convert.ToSingle(Schienenbreite_m * 100), False, DachKonstruktionenAusrichtungVertikal,
                                                                            ArtDerDachkonstruktion)
                        If Not DachkonstruktionUnterGrundschienen Is Nothing Then

                            For Each Modul As PVModul In Modulfeld
                                For Each Schiene As Rail In getGrundtraegerUnterModul(GrundtraegerSchienen, Modul, p_Richtung, 1.1)
                                    ' Only base rails whose right end lies more than 1 cm from the
                                    ' construction element's right edge are changed.
                                    If Math.Abs(Schiene.Right_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.right_cm)) > 1 Then
                                        Dim Ueberstand As Single = Math.Abs(Modul.Right_cm - Convert.ToSingle(DachkonstruktionUnterGrundschienen.right_cm))
                                        ' Only the width grows, so the rail keeps its left end and
                                        ' extends to the right.
                                        Schiene.RailSize = New Drawing.SizeF(Schiene.RailSize.Width + Ueberstand, Schiene.RailSize.Height)

                                        If Not p_betroffenesModulfeld Is Nothing Then
                                            Dim _c_betroffenesModulfeld As Controls.ModulField = p_betroffenesModulfeld
                                            _c_betroffenesModulfeld.RightNachSchienenVerlaengerung_mm += Ueberstand
                                        End If
                                    End If
                                Next
                            Next
                            ' The row is recorded as extended to the right, and the field's right
                            ' value has grown by one Ueberstand per changed rail.
                            nachRechtsVerlaengertePvms.AddRange(Modulfeld)
                        End If
                    End If
                End If
            End If
        Next
    End Sub


End Module
