' Extends the carrier rails under the modules in FehlerhafteModule, either up to a roof
' construction or by laying free base carrier rails beside them. UeberkragungKoriegieren groups
' those modules by left edge in portrait orientation or by top edge in landscape orientation. For
' each group it decides per side, from the first module's edge distance, whether to act. Depending
' on orientation and the counting-direction flag, it either gets a construction from
' setzeDachkonstruktion_, aligns the base rails with it and stretches every carrier under each
' module, or calls setzeGrundTraegerSchienenFrei. That helper collects module spans at one
' coordinate, joins each span with a neighbour at the same coordinate, and appends the resulting
' rails, marked as selected, to GrundSchienen.
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem

Namespace welvinex.Modulfeld
Partial Public Class SewafixEinlegeSystemHorizontal
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Each branch below pairs one orientation with one value of the counting flag, so exactly one
    ''' branch runs per group. The first module of a group decides for the whole group when the edge
    ''' distances are checked.
    ''' </summary>
    Private Sub UeberkragungKoriegieren()
        ' Keyed by the shared edge coordinate in cm, so modules in one column (portrait) or one
        ' row (landscape) share a list, and groups are visited in ascending order of that
        ' coordinate. Example: modules at Left_cm 0, 0 and 120 form two groups, 0 first and then
        ' 120.
        Dim module_pro_dachhaken As New SortedList(Of Double, List(Of Dachzeichnung.Controls.PVModul))
        For Each mdl In FehlerhafteModule
            If Me.ModulausrichtungHochkant Then
                If Not module_pro_dachhaken.ContainsKey(mdl.Left_cm) Then
                    module_pro_dachhaken.Add(mdl.Left_cm, New List(Of PVModul))
                End If
                module_pro_dachhaken(mdl.Left_cm).Add(mdl)

            Else
                If Not module_pro_dachhaken.ContainsKey(mdl.Top_cm) Then
                    module_pro_dachhaken.Add(mdl.Top_cm, New List(Of PVModul))
                End If
                module_pro_dachhaken(mdl.Top_cm).Add(mdl)
            End If
        Next
        For Each teilFeld In module_pro_dachhaken.Values
            Dim trag_sch_ende_pos_cm As Single
            Dim dk As Dachzeichnung.Controls.Dachkonstruktion = Nothing

            If Me.ModulausrichtungHochkant AndAlso Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise Then 'Modulausrichtung hoch; Positionszählung Links->Rechts
                'linke Konstruktion
                If Not CBool(teilFeld(0).Links_LateralerAbstand_m) Then
                    ' A zero distance makes CBool False, so this side is handled; any nonzero
                    ' distance such as 0.3 skips it. The construction is looked up at the group's
                    ' left edge against the first entry of DachKonstruktionen, and a Nothing
                    ' result leaves the carriers unchanged.
                    dk = Me.setzeDachkonstruktion_(teilFeld(0).Left_cm, True, Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise, Me.DachKonstruktionen(0))
                    If dk IsNot Nothing Then
                        ' Runs once for the whole group before the per-module loop, so the base
                        ' rails and the carriers both follow the same dk.
                        Me.setzeGrundSchienenParalellZurDk(dk, teilFeld)
                        For Each mdl In teilFeld
                            ' Each carrier under a module gets the same shift, taken from that
                            ' module's own edge, so modules in one group with equal Left_cm get
                            ' equal shifts.
                            For Each kw In getModultraegerUnterModul(mdl)
                                Dim kw_vers_cm As Single = Math.Abs(mdl.Left_cm - CSng(dk.right_cm))
                                ' Moving X left and widening by the same amount keeps the right
                                ' end fixed. Example: Left_cm 200 and dk.right_cm 180 give 20, so X
                                ' drops by 20 and the width grows by 20.
                                kw.positionInCM = New Drawing.PointF(kw.positionInCM.X - kw_vers_cm, kw.positionInCM.Y)
                                kw.RailSize = New Drawing.SizeF(kw.RailSize.Width + kw_vers_cm, kw.RailSize.Height)
                            Next
                        Next
                    End If
                End If
                'rechte Konstruktion
                If Not CBool(teilFeld(0).Rechts_LateralerAbstand_m) Then
                    ' The right-side search position is the first module's right edge minus
                    ' Modulflaeche.Breite_m converted to cm. Example: Right_cm 500 and 1.2 m give
                    ' 380.
                    trag_sch_ende_pos_cm = teilFeld(0).Right_cm - Me.Modulflaeche.Breite_m * 100
                    dk = Me.setzeDachkonstruktion_(trag_sch_ende_pos_cm, False, Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise, Me.DachKonstruktionen(0))
                    If dk IsNot Nothing Then
                        Me.setzeGrundSchienenParalellZurDk(dk, teilFeld)
                        For Each mdl In teilFeld
                            For Each kw In getModultraegerUnterModul(mdl)
                                ' Only the width grows here, so the left end stays put and the
                                ' rail reaches right toward dk.left_cm.
                                Dim kw_vers_cm As Single = Math.Abs(mdl.Right_cm - CSng(dk.left_cm))
                                ' Example: Right_cm 380 and dk.left_cm 400 give 20, so the rail
                                ' becomes 20 cm wider and ends 20 cm further right.
                                kw.RailSize = New Drawing.SizeF(kw.RailSize.Width + kw_vers_cm, kw.RailSize.Height)
                            Next
                        Next
                    End If
                End If
            ElseIf Me.ModulausrichtungHochkant AndAlso Not Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise Then 'Modulausrichtung hoch; Positionszählung Rechts->Links
                ' In this counting direction no construction is looked up. Free base carrier rails
                ' are laid at the left edge and at the derived right position instead.
                If Not CBool(teilFeld(0).Links_LateralerAbstand_m) Then
                    setzeGrundTraegerSchienenFrei(teilFeld(0).Left_cm, teilFeld)
                End If
                'rechte Konstruktion
                If Not CBool(teilFeld(0).Rechts_LateralerAbstand_m) Then
                    trag_sch_ende_pos_cm = teilFeld(0).Right_cm - Me.Modulflaeche.Breite_m * 100
                    setzeGrundTraegerSchienenFrei(trag_sch_ende_pos_cm, teilFeld)
                End If

            ElseIf Not Me.ModulausrichtungHochkant AndAlso Not Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise Then
                'obere Konstruktion
                If Not CBool(teilFeld(0).Oben_VertikalerAbstand_m) Then
                    ' Landscape counterpart of the portrait left case: the lookup uses Top_cm, and
                    ' dk.top_cm(True) gives the edge the carriers are moved up to.
                    dk = Me.setzeDachkonstruktion_(teilFeld(0).Top_cm, True, Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise, Me.DachKonstruktionen(0))
                    If dk IsNot Nothing Then
                        Me.setzeGrundSchienenParalellZurDk(dk, teilFeld)
                        For Each mdl In teilFeld
                            For Each kw In getModultraegerUnterModul(mdl)
                                ' Y drops and the height grows by the same amount, so the lower
                                ' end stays fixed. Example: Top_cm 300 and a construction top of
                                ' 280 give 20.
                                Dim kw_vers_cm As Single = Math.Abs(mdl.Top_cm - dk.top_cm(True))
                                kw.positionInCM = New Drawing.PointF(kw.positionInCM.X, kw.positionInCM.Y - kw_vers_cm)
                                kw.RailSize = New Drawing.SizeF(kw.RailSize.Width, kw.RailSize.Height + kw_vers_cm)
                            Next
                        Next
                    End If
                End If
                'untere Konstruktion
                If Not CBool(teilFeld(0).Unten_VertikalerAbstand_m) Then
                    ' Derived like the portrait right position, but from Bottom_cm, still
                    ' subtracting Breite_m in cm.
                    trag_sch_ende_pos_cm = teilFeld(0).Bottom_cm - Me.Modulflaeche.Breite_m * 100
                    dk = Me.setzeDachkonstruktion_(trag_sch_ende_pos_cm, False, Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise, Me.DachKonstruktionen(0))
                    If dk IsNot Nothing Then
                        Me.setzeGrundSchienenParalellZurDk(dk, teilFeld)
                        For Each mdl In teilFeld
                            For Each kw In getModultraegerUnterModul(mdl)
                                ' Only the height grows, so the top stays in place and the carrier
                                ' reaches down by the gap to dk.Bottom_cm(True).
                                Dim kw_vers_cm As Single = Math.Abs(mdl.Bottom_cm - dk.Bottom_cm(True))
                                kw.RailSize = New Drawing.SizeF(kw.RailSize.Width, kw.RailSize.Height + kw_vers_cm)
                            Next
                        Next
                    End If
                End If
            ElseIf Not Me.ModulausrichtungHochkant AndAlso Me.ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise Then
                ' Landscape counterpart of the free-rail case, using the top edge and the derived
                ' bottom position.
                If Not CBool(teilFeld(0).Oben_VertikalerAbstand_m) Then
                    setzeGrundTraegerSchienenFrei(teilFeld(0).Top_cm, teilFeld)
                End If
                'untere Konstruktion
                If Not CBool(teilFeld(0).Unten_VertikalerAbstand_m) Then
                    trag_sch_ende_pos_cm = teilFeld(0).Bottom_cm - Me.Modulflaeche.Breite_m * 100
                    setzeGrundTraegerSchienenFrei(trag_sch_ende_pos_cm, teilFeld)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds base carrier rails for the modules in p_listeModule whose leading edge equals
    ''' p_pos_cm. A position that matches no module adds no rail. Both orientation branches take the
    ''' same steps with the axes swapped.
    ''' </summary>
    Private Sub setzeGrundTraegerSchienenFrei(ByVal p_pos_cm As Single, ByVal p_listeModule As List(Of Dachzeichnung.Controls.PVModul))
        If Me.ModulausrichtungHochkant Then
            Dim tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung As Dictionary(Of Double, List(Of Strecke))
            Dim tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung As Dictionary(Of Double, List(Of Strecke))
            Dim ueberkragung_cm As Single = Me.Gestellsystem.KragarmEindimensional_m * 100
            Dim tsch_pos_y_cm As Single = Me.Links_m * 100 + ueberkragung_cm
            tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = New Dictionary(Of Double, List(Of Strecke))
            tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = New Dictionary(Of Double, List(Of Strecke))
            Dim listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung, listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung As List(Of Strecke)
            listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = New List(Of Strecke)
            listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = New List(Of Strecke)

            ' The coordinate must match exactly, so a derived position that differs by a rounding
            ' amount finds no module.
            Dim module_an_pos As IList(Of PVModul) = p_listeModule.FindAll(Function(m_dk) m_dk.Left_cm = p_pos_cm)
            For Each mdl In module_an_pos
                Dim tr_schn_start_cm, tr_schn_ende_cm As Double
                tr_schn_start_cm = mdl.Top_cm
                tr_schn_ende_cm = mdl.Bottom_cm
                listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung.Add(New Strecke(tr_schn_start_cm, tr_schn_ende_cm))
                ' Only the first lower neighbour that also sits at p_pos_cm extends the span, and
                ' only to that neighbour's bottom edge. Example: a module spanning 0..170 with
                ' such a neighbour ending at 340 gives 0..340.
                For Each nach In mdl.UntereNachbarn
                    If module_an_pos.Contains(nach) Then
                        tr_schn_ende_cm = nach.Bottom_cm
                        Exit For
                    End If
                Next
                listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung.Add(New Strecke(tr_schn_start_cm, tr_schn_ende_cm))
            Next
            ' Once neighbours are included the spans can overlap, for example 0..340 and 170..340,
            ' and they pass through Strecke.bildeStrecken before any rail is built from them.
            listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = Strecke.bildeStrecken(listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung)
            listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = Strecke.bildeStrecken(listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung)
            ' The dictionary holds only the key p_pos_cm, so the loops below make one pass over
            ' its span list.
            tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung.Add(p_pos_cm, listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung)
            tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung.Add(p_pos_cm, listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung)
            Dim trg_schn_breite_cm As Double = DatenZeichnung.BreiteDachkonstruktion_cm
            ' Ratio of this field's scale factor to that of the complete roof, handed to every new
            ' Rail.
            Dim zoomFaktor_float As Single = Me.RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor
            For Each listeTraeger In tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung
                For Each traeger In listeTraeger.Value

                    ' X is the column coordinate p_pos_cm and Y is the span start. The width is
                    ' the roof-construction width from DatenZeichnung and the height is the span
                    ' length.
                    Dim tr_sch_pos_cm As Drawing.PointF = New Drawing.PointF(listeTraeger.Key, traeger.Start)
                    Dim tr_sch_Groesse_cm As New Drawing.SizeF(CSng(DatenZeichnung.BreiteDachkonstruktion_cm), traeger.Laenge)
                    Dim grundSchiene As New Dachzeichnung.Controls.Rail(tr_sch_pos_cm, zoomFaktor_float, Me.RoofElemente, tr_sch_Groesse_cm, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Traeger)
                    ' Each new rail is marked as selected before it is appended to GrundSchienen,
                    ' so all rails from this call end up selected.
                    grundSchiene.Selected = True
                    Me.GrundSchienen.Add(grundSchiene)
                Next
            Next
        Else
            Dim tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung As Dictionary(Of Double, List(Of Strecke))
            Dim tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung As Dictionary(Of Double, List(Of Strecke))
            Dim ueberkragung_cm As Single = Me.Gestellsystem.KragarmEindimensional_m * 100
            Dim tsch_pos_y_cm As Single = Me.Oben_m * 100 + ueberkragung_cm
            tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = New Dictionary(Of Double, List(Of Strecke))
            tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = New Dictionary(Of Double, List(Of Strecke))
            Dim listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung, listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung As List(Of Strecke)
            listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = New List(Of Strecke)
            listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = New List(Of Strecke)
            ' Landscape: modules are matched on Top_cm, and spans run from Left_cm to Right_cm,
            ' extended through RechteNachbarn instead of UntereNachbarn.
            Dim module_an_pos As IList(Of PVModul) = p_listeModule.FindAll(Function(m_dk) m_dk.Top_cm = p_pos_cm)
            For Each mdl In module_an_pos
                Dim tr_schn_start_cm, tr_schn_ende_cm As Double
                tr_schn_start_cm = mdl.Left_cm
                tr_schn_ende_cm = mdl.Right_cm
                listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung.Add(New Strecke(tr_schn_start_cm, tr_schn_ende_cm))
                ' As in portrait, only the first right neighbour at the same Top_cm extends the
                ' span. Example: 0..100 plus a neighbour ending at 200 gives 0..200.
                For Each nach In mdl.RechteNachbarn
                    If module_an_pos.Contains(nach) Then
                        tr_schn_ende_cm = nach.Right_cm
                        Exit For
                    End If
                Next
                listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung.Add(New Strecke(tr_schn_start_cm, tr_schn_ende_cm))
            Next
            listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung = Strecke.bildeStrecken(listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung)
            listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung = Strecke.bildeStrecken(listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung)
            tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung.Add(p_pos_cm, listeTraeger_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung)
            tsch_liste_mit_gemeinsame_dachkonstruktion_mit_ueberkragung.Add(p_pos_cm, listeTraeger_mit_gemeinsame_dachkonstruktion_mit_ueberkragung)
            Dim trg_schn_breite_cm As Double = DatenZeichnung.BreiteDachkonstruktion_cm
            Dim zoomFaktor_float As Single = Me.RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor
            For Each listeTraeger In tsch_liste_ohne_gemeinsame_dachkonstruktion_ohne_ueberkragung
                For Each traeger In listeTraeger.Value

                    ' The axes swap here: X is the span start and Y is the row coordinate.
                    Dim tr_sch_pos_cm As Drawing.PointF = New Drawing.PointF(traeger.Start, listeTraeger.Key)
                    ' The rail thickness comes from Gestellsystem.SchienenbreiteZweindimensional_m
                    ' converted to cm, not from DatenZeichnung as in portrait. Example: 0.04 m
                    ' gives 4 cm.
                    Dim tr_sch_Groesse_cm As New Drawing.SizeF(traeger.Laenge, CSng(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100))
                    Dim grundSchiene As New Dachzeichnung.Controls.Rail(tr_sch_pos_cm, zoomFaktor_float, Me.RoofElemente, tr_sch_Groesse_cm, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Traeger)
                    grundSchiene.Selected = True
                    Me.GrundSchienen.Add(grundSchiene)
                Next
            Next
        End If
    End Sub
End Class
End Namespace
