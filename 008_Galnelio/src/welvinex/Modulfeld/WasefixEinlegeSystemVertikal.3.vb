' Corrects module overhang for a vertical insertion system. Modules flagged as faulty are grouped
' by their exact top edge (portrait) or left edge (landscape), and the outer edges of each group
' are handled according to orientation and side. On one side of each orientation, a new roof
' member is built at the edge, base rails are aligned to it, and the carrier rails under each
' module are stretched to reach it. On the other side, freestanding base rails are laid at the
' edge instead, built from segments over the modules on that edge. An edge is skipped when the
' group's first module reports its short side there.
#Region "Imports"

Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq

Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

#End Region ' Imports

Namespace welvinex.Modulfeld

    Partial Public Class WasefixEinlegeSystemVertikal
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methods"

        ''' <summary>
        ''' Works in two passes over Me.FehlerhafteModule: first it buckets the modules by edge
        ''' coordinate, then it handles the edges of each bucket. Whenever a roof member is built,
        ''' Me.DachKonstruktionen must hold at least one entry, because its Grad is read from index
        ''' 0.
        ''' </summary>
        Private Sub UeberkragungKoriegieren()
            ' Keyed by the edge coordinate, so modules with an exactly equal Top_cm or Left_cm
            ' share a bucket. The SortedList hands the buckets back in ascending coordinate order.
            Dim _modullisteJeMPReihe As SortedList(Of Double, List(Of PVModul)) = New SortedList(Of Double, List(Of PVModul))()

            For Each _modul In Me.FehlerhafteModule

                If (ModulausrichtungHochkant) Then

                    ' A bucket is created the first time a coordinate is seen, and later modules
                    ' with the same value are appended, so every list holds at least one module.
                    If Not _modullisteJeMPReihe.ContainsKey(_modul.Top_cm) Then

                        _modullisteJeMPReihe.Add(_modul.Top_cm, New List(Of PVModul)())

                    End If

                    _modullisteJeMPReihe(_modul.Top_cm).Add(_modul)

                Else

                    ' Landscape counterpart: the bucket key is the left edge instead of the top
                    ' edge.
                    If Not _modullisteJeMPReihe.ContainsKey(_modul.Left_cm) Then

                        _modullisteJeMPReihe.Add(_modul.Left_cm, New List(Of PVModul)())

                    End If

                    _modullisteJeMPReihe(_modul.Left_cm).Add(_modul)

                End If

            Next _modul

            ' Index 0 always exists because a bucket is only created together with its first
            ' module. Only that module's short-side flags decide which edges are treated for the
            ' whole bucket.
            For Each _listeFehlerhafteMPs In _modullisteJeMPReihe.Values

                Dim _dkkontrukt As Dachkonstruktion

                ' Four cases: portrait on the left side and landscape on the right side build roof
                ' members. The two other combinations lay freestanding base rails.
                If (ModulausrichtungHochkant AndAlso LinkeSeite) Then

                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_oben()) Then

                        ' Requests a member at the bucket's top edge, passing True here and False
                        ' for the bottom edge below. A Nothing result skips the edge entirely, and
                        ' the rails stay unchanged.
                        _dkkontrukt = Me.dachkonstruktionNeuBilden(_listeFehlerhafteMPs(0).Top_cm, True, LinkeSeite, Me.DachKonstruktionen(0).Grad)
                        If (_dkkontrukt IsNot Nothing) Then

                            ' Base rails are aligned to the new member before the carrier rails
                            ' under each module are stretched toward it.
                            Me.setzeGrundSchienenParalellZurDk(_dkkontrukt, _listeFehlerhafteMPs)

                            For Each _modul In _listeFehlerhafteMPs

                                For Each _modulschiene In Me.getModultraegerUnterModul(_modul)

                                    ' The rail start moves back by the overhang and the width
                                    ' grows by the same amount, so the far end stays in place.
                                    ' With a module top of 120 and a member top of 100, the
                                    ' overhang is 20: the rail X drops by 20 and its width grows
                                    ' by 20.
                                    Dim _dxo As Single = _modul.Top_cm - _dkkontrukt.top_cm
                                    _modulschiene.positionInCM = New PointF(_modulschiene.positionInCM.X - _dxo, _modulschiene.positionInCM.Y)
                                    _modulschiene.RailSize = New SizeF(_modulschiene.RailSize.Width + _dxo, _modulschiene.RailSize.Height)

                                Next

                            Next

                        End If

                    End If
                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_unten()) Then

                        ' The bottom edge is pulled in by the rail width, converted from metres to
                        ' cm. With a bottom of 220 cm and SchienenbreiteZweindimensional_m of
                        ' 0.04, the member is requested at 216 cm.
                        _dkkontrukt = Me.dachkonstruktionNeuBilden(_listeFehlerhafteMPs(0).Bottom_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, False, LinkeSeite, Me.DachKonstruktionen(0).Grad)
                        If (_dkkontrukt IsNot Nothing) Then

                            Me.setzeGrundSchienenParalellZurDk(_dkkontrukt, _listeFehlerhafteMPs)

                            For Each _modul In _listeFehlerhafteMPs

                                For Each _modulschiene In Me.getModultraegerUnterModul(_modul)

                                    ' Only the width grows here and the rail start stays put, so
                                    ' the rail is lengthened toward the bottom edge. With a member
                                    ' top_cm of 216, a module bottom of 220 adds 4 cm.
                                    Dim _dxu As Single = _modul.Bottom_cm - _dkkontrukt.top_cm
                                    _modulschiene.RailSize = New SizeF(_modulschiene.RailSize.Width + _dxu, _modulschiene.RailSize.Height)

                                Next

                            Next

                        End If

                    End If

                ElseIf (ModulausrichtungHochkant) AndAlso (Not LinkeSeite) Then

                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_oben()) Then
                        ' No roof member is built on this side. Freestanding base rails are placed
                        ' at the same edge positions the member branch would use.
                        Me.setzeGrundTraegerSchienenFrei(_listeFehlerhafteMPs(0).Top_cm, _listeFehlerhafteMPs)
                    End If
                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_unten()) Then
                        Me.setzeGrundTraegerSchienenFrei(_listeFehlerhafteMPs(0).Bottom_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, _listeFehlerhafteMPs)
                    End If

                ElseIf (Not ModulausrichtungHochkant) AndAlso (Not LinkeSeite) Then

                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_links()) Then

                        ' Landscape version of the member branch, working on the left edge and,
                        ' below, on the right edge minus the rail width.
                        _dkkontrukt = Me.dachkonstruktionNeuBilden(_listeFehlerhafteMPs(0).Left_cm, True, LinkeSeite, Me.DachKonstruktionen(0).Grad)
                        If (_dkkontrukt IsNot Nothing) Then

                            Me.setzeGrundSchienenParalellZurDk(_dkkontrukt, _listeFehlerhafteMPs)

                            For Each _modul In _listeFehlerhafteMPs

                                For Each _modulschiene In Me.getModultraegerUnterModul(_modul)

                                    ' Mirrors the portrait case on the other axis: Y moves back by
                                    ' the overhang and Height grows by it. A module left of 50
                                    ' against a member left of 40 moves Y down by 10 and raises
                                    ' Height by 10.
                                    Dim _dxl As Single = _modul.Left_cm - _dkkontrukt.left_cm
                                    _modulschiene.positionInCM = New PointF(_modulschiene.positionInCM.X, _modulschiene.positionInCM.Y - _dxl)
                                    _modulschiene.RailSize = New SizeF(_modulschiene.RailSize.Width, _modulschiene.RailSize.Height + _dxl)

                                Next

                            Next

                        End If

                    End If
                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_rechts()) Then

                        ' Same inset as for the portrait bottom edge, here subtracted from the
                        ' first module's Right_cm.
                        _dkkontrukt = Me.dachkonstruktionNeuBilden(_listeFehlerhafteMPs(0).Right_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, False, LinkeSeite, Me.DachKonstruktionen(0).Grad)
                        If (_dkkontrukt IsNot Nothing) Then

                            Me.setzeGrundSchienenParalellZurDk(_dkkontrukt, _listeFehlerhafteMPs)

                            For Each _modul In _listeFehlerhafteMPs

                                For Each _modulschiene In Me.getModultraegerUnterModul(_modul)

                                    ' Measured against the member's right_cm. Only Height grows,
                                    ' so the rail's start position is kept.
                                    Dim _dxr As Single = _modul.Right_cm - _dkkontrukt.right_cm
                                    _modulschiene.RailSize = New SizeF(_modulschiene.RailSize.Width, _modulschiene.RailSize.Height + _dxr)

                                Next

                            Next

                        End If

                    End If

                ElseIf (Not ModulausrichtungHochkant) AndAlso (LinkeSeite) Then

                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_links()) Then
                        ' Landscape modules on the left side get freestanding base rails at their
                        ' left and inset right edges.
                        setzeGrundTraegerSchienenFrei(_listeFehlerhafteMPs(0).Left_cm, _listeFehlerhafteMPs)
                    End If
                    If (Not _listeFehlerhafteMPs(0).PV_modultyp_ist_kurze_Seite_rechts()) Then
                        setzeGrundTraegerSchienenFrei(_listeFehlerhafteMPs(0).Right_cm - Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, _listeFehlerhafteMPs)
                    End If

                End If

            Next

        End Sub

        '''<summary>
        ''' Diese Methode erstellt einen freistehenden Grundträger als Anhalt für zukünftige Dachkonstrukte.
        ''' </summary>
        Private Sub setzeGrundTraegerSchienenFrei(ByVal p_pos_cm As Single, _
                ByVal p_listeModule As List(Of PVModul))

            ' Portrait modules are matched on Top_cm and extended through UntereNachbarn.
            ' Landscape modules are matched on Left_cm and extended through RechteNachbarn.
            If (ModulausrichtungHochkant) Then

                Dim _listeJeSpalte As New Dictionary(Of Double, List(Of Strecke))
                Dim _listeJeReihe As New Dictionary(Of Double, List(Of Strecke))

                Dim _abstand_GT_Vertikal_cm As Single = Me.Gestellsystem.KragarmEindimensional_m * 100

                Dim _pos_cm As Single = Links_m * 100 + _abstand_GT_Vertikal_cm

                Dim _listeGrundstreckenSGL As New List(Of Strecke)
                Dim _listeVerdraengnungsstreckenSGL As New List(Of Strecke)

                ' Exact equality with p_pos_cm selects the modules of this edge. A module whose
                ' edge differs even slightly is left out, and an empty selection adds no rails.
                Dim _fehlerhafteModuleSGL As IList(Of PVModul) = p_listeModule.FindAll(Function(p__pvmodul) (p__pvmodul.Top_cm = p_pos_cm))

                For Each _modul In _fehlerhafteModuleSGL

                    Dim _start As Double = _modul.Top_cm
                    Dim _ende As Double = _modul.Bottom_cm
                    ' The displacement segment spans only the module itself, from top to bottom.
                    _listeVerdraengnungsstreckenSGL.Add(New Strecke(_start, _ende))

                    ' Extends the ground segment to the bottom of the first lower neighbour that
                    ' is also selected. Exit For stops after one match, so only a single neighbour
                    ' is reached. A module at 0–170 with a selected neighbour at 172–342 gives a
                    ' ground segment of 0–342.
                    For Each _uN In _modul.UntereNachbarn

                        If (_fehlerhafteModuleSGL.Contains(_uN)) Then

                            _ende = _uN.Bottom_cm
                            Exit For

                        End If

                    Next _uN

                    _listeGrundstreckenSGL.Add(New Strecke(_start, _ende))

                Next _modul

                ' Both lists are replaced by what Strecke.bildeStrecken returns, and the rails
                ' below are built from the returned ground segments.
                _listeGrundstreckenSGL = Strecke.bildeStrecken(_listeGrundstreckenSGL)
                _listeVerdraengnungsstreckenSGL = Strecke.bildeStrecken(_listeVerdraengnungsstreckenSGL)

                ' Each dictionary receives exactly one key, p_pos_cm, so these Add calls cannot
                ' meet a duplicate within one call.
                _listeJeSpalte.Add(p_pos_cm, _listeGrundstreckenSGL)
                _listeJeReihe.Add(p_pos_cm, _listeVerdraengnungsstreckenSGL)

                Dim _laengeDk_cm As Double = DatenZeichnung.BreiteDachkonstruktion_cm

                ' The ratio of the roof-element scale to the full roof scale is handed to every
                ' Rail created below.
                Dim _scale As Single = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor

                For Each _kvp In _listeJeSpalte

                    'Das ist vielleicht zufällig so richtig:
                    For Each _strecke In _kvp.Value

                        ' The rail stands at p_pos_cm on the X axis, starts at the segment start,
                        ' is as wide as the rail and is as long as the segment.
                        Dim _pt1 As PointF = New PointF(_kvp.Key, _strecke.Start)
                        Dim _sz As SizeF = New SizeF(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, _strecke.Laenge)
                        ' Each rail is a modultraeger with an index list holding only -1. It is
                        ' marked selected before being added to GrundSchienen.
                        Dim _rail As New Rail(_pt1, _scale, Me.RoofElemente, _sz, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.modultraeger)
                        _rail.Selected = True
                        Me.GrundSchienen.Add(_rail)

                    Next _strecke

                Next _kvp

            Else
                Dim _listeJeSpalte As New Dictionary(Of Double, List(Of Strecke))
                Dim _listeJeReihe As New Dictionary(Of Double, List(Of Strecke))

                Dim _abstand_GT_Horizontal_cm As Single = Me.Gestellsystem.KragarmEindimensional_m * 100

                Dim _pos_cm As Single = Oben_m * 100 + _abstand_GT_Horizontal_cm

                Dim _listeGrundstreckenSGL As New List(Of Strecke)
                Dim _listeVerdraengnungsstreckenSGL As New List(Of Strecke)

                ' Same as the portrait branch with the axes swapped: modules whose Left_cm equals
                ' p_pos_cm are selected.
                Dim _fehlerhafteModuleSGL As IList(Of PVModul) = p_listeModule.FindAll(
                    Function(p__pvmodul) (p__pvmodul.Left_cm = p_pos_cm))

                For Each _modul In _fehlerhafteModuleSGL

                    Dim _start As Double = _modul.Left_cm
                    Dim _ende As Double = _modul.Right_cm
                    _listeVerdraengnungsstreckenSGL.Add(New Strecke(_start, _ende))

                    ' Reaches at most one right neighbour that is also selected, ending the ground
                    ' segment at that neighbour's Right_cm.
                    For Each _uN In _modul.RechteNachbarn

                        If (_fehlerhafteModuleSGL.Contains(_uN)) Then

                            _ende = _uN.Right_cm
                            Exit For

                        End If

                    Next _uN

                    _listeGrundstreckenSGL.Add(New Strecke(_start, _ende))

                Next _modul

                _listeGrundstreckenSGL = Strecke.bildeStrecken(_listeGrundstreckenSGL)
                _listeVerdraengnungsstreckenSGL = Strecke.bildeStrecken(_listeVerdraengnungsstreckenSGL)

                _listeJeSpalte.Add(p_pos_cm, _listeGrundstreckenSGL)
                _listeJeReihe.Add(p_pos_cm, _listeVerdraengnungsstreckenSGL)

                Dim _laengeDk_cm As Double = DatenZeichnung.BreiteDachkonstruktion_cm

                Dim _scale As Single = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor

                For Each _kvp In _listeJeSpalte

                    'Das ist vielleicht zufällig so richtig:
                    For Each _strecke In _kvp.Value

                        ' Here the segment runs along X and p_pos_cm gives the Y position. The
                        ' rail is as long as the segment and as high as the rail width in cm.
                        Dim _pt2 As New PointF(_strecke.Start, _kvp.Key)
                        Dim _sz As New SizeF(_strecke.Laenge, Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100)
                        Dim _rail As New Rail(_pt2, _scale, Me.RoofElemente, _sz, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.modultraeger)
                        _rail.Selected = True
                        Me.GrundSchienen.Add(_rail)

                    Next _strecke

                Next _kvp

            End If

        End Sub

#End Region 'Methods

    End Class

End Namespace
