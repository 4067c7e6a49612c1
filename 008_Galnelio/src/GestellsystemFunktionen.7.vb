' Decides, for each PV module at the free edge of its row or column, whether it may be extended
' toward that edge, and stores the result in its VerlaengernMoeglich. Modules are first grouped by
' a shared coordinate. Each group then gets two passes: first the leading edge (left or top), then
' the trailing edge (right or bottom). Each pass finds the roof construction at the module's edge
' and widens the rails under the module by most of the gap to it. The widened rectangle is passed
' to LiegtObjektOutOfRoofOrOnObject, and the outcome of the leading pass feeds the trailing pass.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ


Partial Friend Module GestellsystemFunktionen

    ''' <summary>
    ''' The attribute keeps the JIT from inlining this method into its callers, so it always runs as
    ''' its own stack frame.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub fehlerhafteModuleAufVerlaengernPruefenEinlegesystem(ByVal p_ListeModule As List(Of PVModul), ByVal GrundtraegerSchienen As List(Of Rail), ByVal EinlegeSchienen As List(Of Rail), ByVal GesamteDachkonstruktionAufDach As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion), ByVal ModulausrichtungHochkant As Boolean, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ArtDerDachkonstruktion As Object, ByVal Schienenbreite_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As Object, ByVal outofroof As Object)

        'Schienen je reihe/spalte sortieren
        Dim ModuleNachSchienen As New SortedList(Of Double, List(Of PVModul))
        ' Groups modules by exact coordinate equality in a SortedList, so groups come out in
        ' ascending order. With horizontal rails the key is Left_cm and the groups are columns;
        ' otherwise the key is Top_cm and the groups are rows.
        For Each modul In p_ListeModule
            ' The orientation test reads rail 0 again for every module, so all groups are keyed
            ' the same way.
            If EinlegeSchienen(0).istHorizontal() Then
                ' The first module at a new coordinate creates its list; later modules with the
                ' same key join it, so duplicate keys never reach Add.
                If Not ModuleNachSchienen.ContainsKey(modul.Left_cm) Then ModuleNachSchienen.Add(modul.Left_cm, New List(Of PVModul))
                ModuleNachSchienen(modul.Left_cm).Add(modul)
            Else
                If Not ModuleNachSchienen.ContainsKey(modul.Top_cm) Then ModuleNachSchienen.Add(modul.Top_cm, New List(Of PVModul))
                ModuleNachSchienen(modul.Top_cm).Add(modul)
            End If
        Next


        ' Only one of the four branches below runs per group. The choice depends on rail 0's
        ' orientation combined with DachKonstruktionenAusrichtungVertikal.
        For Each schienenreiheModule In ModuleNachSchienen.Values
            ' Horizontal insertion rails under vertical roof construction: the extension runs
            ' sideways along X, checked on the insertion rails themselves.
            If EinlegeSchienen(0).istHorizontal() AndAlso DachKonstruktionenAusrichtungVertikal Then
                For Each bezugsModul In schienenreiheModule
                    ' Only modules with no left neighbour sit on a free left edge; every other
                    ' module keeps whatever value it already had.
                    If (Not bezugsModul.hatLinkenNachbar) Then
                        ' Looks up the construction element at the module's left edge. The True
                        ' argument is used by the leading-edge lookups, and the trailing-edge
                        ' lookups pass False.
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, bezugsModul.Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            For Each EinlegeSchiene In getEinlegeSchieneUnterModul(EinlegeSchienen, bezugsModul)
                                ' Rails whose left end lies within 1.5 cm of the construction's
                                ' left edge are skipped and leave the module's value unchanged.
                                If Math.Abs(EinlegeSchiene.Left_cm - DK.left_cm) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    ' The extension length is 90 % of the module-to-construction
                                    ' gap. Example: module Left_cm 120 and construction left 100
                                    ' give 20 × 0.9 = 18 cm.
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Left_cm - DK.left_cm)) * 0.9)
                                    ' The rail rectangle is moved left by the extension, and
                                    ' centimetres are multiplied by 10 to millimetres. Example:
                                    ' rail X 115 cm with an 18 cm extension gives (115 − 18) × 10
                                    ' = 970.
                                    Dim positionEL As New PointF(CType((EinlegeSchiene.positionInCM.X - Ueberdeckung) * 10, Single), EinlegeSchiene.positionInCM.Y * 10)
                                    ' The width grows by the same extension, so the right end of
                                    ' the rail stays put. Example: width 200 cm gives (200 + 18) ×
                                    ' 10 = 2180.
                                    Dim sizeEL = New SizeF(CType((EinlegeSchiene.RailSize.Width + Ueberdeckung) * 10, Single), EinlegeSchiene.RailSize.Height * 10)
                                    ' When the check returns False, the widened rail passes and a
                                    ' leading-edge extension is recorded.
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        ' A module already marked Nein stays Nein, and the
                                        ' remaining rails are not examined.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        ' In the top/bottom branches below, Nach_Links likewise
                                        ' stands for the leading edge, so the enum names follow
                                        ' edge order, not compass direction.
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                    Else
                                        ' When the widened rail fails the check, the module is set
                                        ' to Nach_Rechts and no further rails are tested. A single
                                        ' failing rail decides the leading pass.
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                ' The trailing pass must run after the leading pass, because it merges its result
                ' into the value the leading pass left behind.
                For Each bezugsModul In schienenreiheModule
                    If (Not bezugsModul.hatRechtenNachbar) Then
                        ' The lookup position is the right edge minus the rail width.
                        ' Schienenbreite_m is in metres, so ×100 gives centimetres. Example:
                        ' Right_cm 300 with a 0.04 m rail gives 296.
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, CSng(bezugsModul.Right_cm - (Schienenbreite_m * 100)), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            For Each EinlegeSchiene In getEinlegeSchieneUnterModul(EinlegeSchienen, bezugsModul)
                                ' Compares right ends, so rails ending within 1.5 cm of the
                                ' construction's right edge are skipped.
                                If Math.Abs(EinlegeSchiene.Right_cm - DK.right_cm) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Right_cm - DK.right_cm)) * 0.9)
                                    ' The position stays unchanged and only the width grows (next
                                    ' line), so the rectangle extends to the right by the
                                    ' extension amount.
                                    Dim positionEL As New PointF(EinlegeSchiene.positionInCM.X * 10, EinlegeSchiene.positionInCM.Y * 10)
                                    Dim sizeEL = New SizeF(CType((EinlegeSchiene.RailSize.Width + Ueberdeckung) * 10, Single), EinlegeSchiene.RailSize.Height * 10)
                                    ' On a False result the right extension fits, and it is
                                    ' combined with the leading result.
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        ' Merge: a leading Nach_Links, or an earlier Both, becomes
                                        ' Nach_Links_und_Rechts. Any other value other than Nein
                                        ' becomes Nach_Rechts.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links OrElse bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        End If
                                    Else
                                        ' When the right extension fails, a pure Nach_Links from
                                        ' the leading pass is kept unchanged.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links Then Exit For
                                        ' Both is reduced to Nach_Links, dropping the failed right
                                        ' side. Any other value falls to Nein, and the rail loop
                                        ' ends either way.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf EinlegeSchienen(0).istHorizontal() AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                'Einlegesystem horizontal
                For Each bezugsModul In schienenreiheModule
                    ' Horizontal rails under horizontal construction: the extension runs
                    ' vertically and is tested on the base-carrier rails, not the insertion rails.
                    If (Not bezugsModul.hatOberenNachbar) Then
                        Dim DK As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, bezugsModul.Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            ' Only base carriers returned for the module in direction OBEN, with
                            ' argument 1.1, are examined. Those are the carriers near the top
                            ' edge.
                            For Each GrundTraeger In getGrundtraegerUnterModul(GrundtraegerSchienen, bezugsModul, Richtung.OBEN, 1.1)
                                If Math.Abs(GrundTraeger.Top_cm - DK.top_cm(True)) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Top_cm() - DK.top_cm(True))) * 0.9)
                                    ' The carrier rectangle is moved up by the extension and grows
                                    ' by it in height (next line), so its lower end stays fixed.
                                    Dim positionYB = New PointF(GrundTraeger.positionInCM.X * 10, (GrundTraeger.positionInCM.Y - Ueberdeckung) * 10)
                                    Dim sizeYb = New SizeF(GrundTraeger.RailSize.Width * 10, (GrundTraeger.RailSize.Height + Ueberdeckung) * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionYB, sizeYb), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                    Else
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                ' The bottom pass mirrors the right-edge pass of the first branch, using Bottom_cm
                ' and carriers in direction UNTEN.
                For Each bezugsModul In schienenreiheModule
                    If (Not bezugsModul.hatUnterenNachbar) Then
                        ' The lookup point is the bottom edge minus the rail width in centimetres,
                        ' and False selects the trailing-edge lookup.
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, CSng(bezugsModul.Bottom_cm - (Schienenbreite_m * 100)), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            For Each Grundtraeger In getGrundtraegerUnterModul(GrundtraegerSchienen, bezugsModul, Richtung.UNTEN, 1.1)
                                If Math.Abs(Grundtraeger.Bottom_cm - DK.Bottom_cm(True)) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Bottom_cm - DK.Bottom_cm(True))) * 0.9)
                                    ' The rectangle keeps its origin and grows downward only, by
                                    ' the extension added to its height.
                                    Dim positionEL As New PointF(Grundtraeger.positionInCM.X * 10, Grundtraeger.positionInCM.Y * 10)
                                    Dim sizeEL = New SizeF(Grundtraeger.RailSize.Width * 10, (Grundtraeger.RailSize.Height + Ueberdeckung) * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        ' The same merge rule applies here: a leading result
                                        ' Nach_Links or Both becomes Both, and anything else
                                        ' becomes Nach_Rechts.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links OrElse bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        End If
                                    Else
                                        ' If the bottom fails, a module marked only Nach_Links
                                        ' keeps that value. Both drops to Nach_Links, and anything
                                        ' else becomes Nein.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links Then Exit For
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf EinlegeSchienen(0).IstVertikal() AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                'Einlegesystem vertikal
                For Each bezugsModul In schienenreiheModule
                    ' Vertical insertion rails under horizontal construction: a top/bottom check
                    ' like the previous branch, but on the insertion rails under the module.
                    If (Not bezugsModul.hatOberenNachbar) Then
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, bezugsModul.Top_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            ' Unlike the previous branch, every insertion rail under the module is
                            ' tested, with no direction filter.
                            For Each EinlegeSchiene In getEinlegeSchieneUnterModul(EinlegeSchienen, bezugsModul)
                                If Math.Abs(EinlegeSchiene.Top_cm - DK.top_cm(True)) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Top_cm() - DK.top_cm(True))) * 0.9)
                                    ' The rail's origin moves up by the extension and its height
                                    ' grows by the same amount, keeping the lower end fixed.
                                    Dim positionEL As New PointF(EinlegeSchiene.positionInCM.X * 10, (EinlegeSchiene.positionInCM.Y - Ueberdeckung) * 10)
                                    Dim sizeEL = New SizeF(EinlegeSchiene.RailSize.Width * 10, (EinlegeSchiene.RailSize.Height + Ueberdeckung) * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                    Else
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                ' The bottom pass for vertical insertion rails runs after the top pass and merges
                ' with its result.
                For Each bezugsModul In schienenreiheModule
                    If (Not bezugsModul.hatUnterenNachbar) Then
                        ' Same trailing-edge lookup as before: the bottom edge less the rail width
                        ' converted from metres to centimetres.
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, CSng(bezugsModul.Bottom_cm - (Schienenbreite_m * 100)), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            For Each EinlegeSchiene In getEinlegeSchieneUnterModul(EinlegeSchienen, bezugsModul)
                                If Math.Abs(EinlegeSchiene.Bottom_cm - DK.Bottom_cm(True)) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Bottom_cm - DK.Bottom_cm(True))) * 0.9)
                                    Dim positionEL As New PointF(EinlegeSchiene.positionInCM.X * 10, EinlegeSchiene.positionInCM.Y * 10)
                                    ' Height grows by the extension from an unchanged origin, so
                                    ' the test area reaches downward past the module.
                                    Dim sizeEL = New SizeF(EinlegeSchiene.RailSize.Width * 10, (EinlegeSchiene.RailSize.Height + Ueberdeckung) * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links OrElse bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        End If
                                    Else
                                        ' On a failed bottom check, Nach_Links survives, Both
                                        ' shrinks to Nach_Links, and any other value becomes Nein.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links Then Exit For
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

            ElseIf EinlegeSchienen(0).IstVertikal() AndAlso DachKonstruktionenAusrichtungVertikal Then
                'Schienen vertikal
                For Each bezugsModul In schienenreiheModule
                    ' Vertical rails under vertical construction: a sideways check again, now on
                    ' base carriers filtered by direction.
                    If (Not bezugsModul.hatLinkenNachbar) Then
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, bezugsModul.Left_cm, True, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            ' Only carriers returned for direction LINKS with argument 1.1 are
                            ' tested for the left extension.
                            For Each GrundTraeger In getGrundtraegerUnterModul(GrundtraegerSchienen, bezugsModul, Richtung.LINKS, 1.1)
                                If Math.Abs(GrundTraeger.Left_cm - DK.left_cm) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Left_cm - DK.left_cm)) * 0.9)
                                    ' The carrier is shifted left by the extension and widened by
                                    ' it (next line), keeping its right end in place.
                                    Dim positionYB = New PointF(CType((GrundTraeger.positionInCM.X - Ueberdeckung) * 10, Single), GrundTraeger.positionInCM.Y * 10)
                                    Dim sizeYb = New SizeF(CType((GrundTraeger.RailSize.Width + Ueberdeckung) * 10, Single), GrundTraeger.RailSize.Height * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionYB, sizeYb), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                    Else
                                        bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                ' The right pass for this branch uses carriers in direction RECHTS and combines
                ' with the left pass's result.
                For Each bezugsModul In schienenreiheModule
                    If (Not bezugsModul.hatRechtenNachbar) Then
                        ' The construction is looked up at the module's right edge less the rail
                        ' width, the same as in the first branch.
                        Dim DK = getDachkonstruktionLautPos(GesamteDachkonstruktionAufDach, CSng(bezugsModul.Right_cm - (Schienenbreite_m * 100)), False, DachKonstruktionenAusrichtungVertikal, ArtDerDachkonstruktion)
                        If DK IsNot Nothing Then
                            For Each GrundTraeger In getGrundtraegerUnterModul(GrundtraegerSchienen, bezugsModul, Richtung.RECHTS, 1.1)
                                If Math.Abs(GrundTraeger.Right_cm - DK.right_cm) >= 1.5 Then 'Es überschneiden sich Einlegeschiene und eine OK
                                    Dim Ueberdeckung As Single = CSng((Math.Abs(bezugsModul.Right_cm - DK.right_cm)) * 0.9)
                                    ' The origin stays where it is, so only the right side of the
                                    ' carrier rectangle is extended.
                                    Dim positionEL As New PointF(CType((GrundTraeger.positionInCM.X) * 10, Single), GrundTraeger.positionInCM.Y * 10)
                                    Dim sizeEL = New SizeF(CType((GrundTraeger.RailSize.Width + Ueberdeckung) * 10, Single), GrundTraeger.RailSize.Height * 10)
                                    If Not LiegtObjektOutOfRoofOrOnObject(RoofElemente, New RectangleF(positionEL, sizeEL), outofroof) Then
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein Then Exit For
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links OrElse bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Rechts
                                        End If
                                    Else
                                        ' A failed right extension keeps Nach_Links, reduces Both
                                        ' to Nach_Links, and sets anything else to Nein before
                                        ' leaving the rail loop.
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links Then Exit For
                                        If bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links_und_Rechts Then
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nach_Links
                                        Else
                                            bezugsModul.VerlaengernMoeglich = VerlaengerungsMoeglichkeiten.Nein
                                        End If
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next
    End Sub


End Module
