Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
	Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methoden"

        ''' <summary>
        ''' Die Ecken der PVModuleinheit am anschlussanfälligst positionieren und alle weiteren Positionen splitten.
        ''' </summary>
        Private Sub GesonderteEckBreicheSetzen(p_Einheit As GeneratorEinheitControl)
            If p_Einheit Is Nothing Then Exit Sub

            ' ElseIf: when both the left and right distances are over 5 m, only the left-hand
            ' corner is set here. An empty PV_Module list makes the loop do nothing.
            If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso _
               p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                ' Order By Left_cm with Take 1 picks the leftmost module; modules with equal
                ' Left_cm keep their list order.
                For Each vModul In (From vModulen In p_Einheit.PV_Module Order By vModulen.Left_cm Take 1 Select vModulen)
                    Me.ZeichnePositionenNachSplitten(Me.ModulInfo(vModul), BasisGestellZenlalio.Bereich.Eck)
                Next
            ElseIf p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso _
                   p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                ' Descending picks the rightmost module instead.
                For Each vModul In (From vModulen In p_Einheit.PV_Module Order By vModulen.Left_cm Descending Take 1 Select vModulen)
                    Me.ZeichnePositionenNachSplitten(Me.ModulInfo(vModul), BasisGestellZenlalio.Bereich.Eck)
                Next
            End If

            ' This block runs independently of the one above, so one unit can get a corner split
            ' from both blocks.
            If p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then
                If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse _
                   p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Kleiner1Meter OrElse _
                   p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                    For Each vModul In (From vModulen In p_Einheit.PV_Module Order By vModulen.Left_cm Take 1 Select vModulen)
                        Me.ZeichnePositionenNachSplitten(Me.ModulInfo(vModul), BasisGestellZenlalio.Bereich.Eck)
                    Next
                ElseIf p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse _
                       p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Kleiner1Meter OrElse _
                       p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                    For Each vModul In (From vModulen In p_Einheit.PV_Module Order By vModulen.Left_cm Descending Take 1 Select vModulen)
                        Me.ZeichnePositionenNachSplitten(Me.ModulInfo(vModul), BasisGestellZenlalio.Bereich.Eck)
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Ermittelt, ob die Abstände sofern links-rechts-oben-unten durch die bereichsabhängigen Vorgaben
        ''' eines Gestells (BasisGestell.Setting.MindestabstandNeueAufsetzpunkteVorgabeBereich) aufgefüllt
        ''' oder gekürzt dargestellt werden müssen.
        ''' </summary>
        Private Function PruefeAbstandGroesserModul(p_Einheit As GeneratorEinheitControl, _
                                                    p_BereichModul As EnumStatusAbstaende, _
                                                    p_BereichVorgabe As EnumStatusAbstaende) As Boolean
            ' The > and >= comparisons treat the declared order of EnumStatusAbstaende as distance
            ' order; reordering its members changes these results. A preset at or below
            ' Groesser1MeterKleinerGleich5Meter never returns here and falls through to the
            ' neighbour checks.
            If p_BereichVorgabe > EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter AndAlso _
               p_BereichModul >= p_BereichVorgabe Then
                Return True
            End If

            ' Only the first side equal to GleichModulEinheitAbmessung, in the order left, right,
            ' top, bottom, is examined; later sides are ignored even if they would have matched.
            If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                ' For a left or right side, the neighbours above and below are asked about that
                ' same side.
                If p_Einheit.hatOberenNachbar AndAlso _
                   p_Einheit.ObererNachbar.StatusAbstandLinks >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
                If p_Einheit.hatUnterenNachbar AndAlso _
                   p_Einheit.UntererNachbar.StatusAbstandLinks >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
            ElseIf p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                If p_Einheit.hatOberenNachbar AndAlso _
                   p_Einheit.ObererNachbar.StatusAbstandRechts >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
                If p_Einheit.hatUnterenNachbar AndAlso _
                   p_Einheit.UntererNachbar.StatusAbstandRechts >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
            ElseIf p_Einheit.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                ' For a top or bottom side, the neighbours to the left and right are asked
                ' instead.
                If p_Einheit.hatLinkenNachbar AndAlso _
                   p_Einheit.LinkerNachbar.StatusAbstandOben >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
                If p_Einheit.hatRechtenNachbar AndAlso _
                   p_Einheit.RechterNachbar.StatusAbstandOben >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
            ElseIf p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
                If p_Einheit.hatLinkenNachbar AndAlso _
                   p_Einheit.LinkerNachbar.StatusAbstandUnten >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
                If p_Einheit.hatRechtenNachbar AndAlso _
                   p_Einheit.RechterNachbar.StatusAbstandUnten >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
                    Return True
                End If
            End If
            ' Also reached when no side equals GleichModulEinheitAbmessung.
            Return False
        End Function

        ''' <summary>
        ''' Benötigt die oberen oder unteren Eckbereiche werden durch eine Kante des Daches
        ''' """gekappt""", nicht weiter als ein Modul neu platziert werden.
        ''' </summary>
        ''' <param name="p_EinheitenInReihe">
        ''' Alle Einheiten in einer Reihe, dann wird vermutlich eine Zuglast oder Druckbehandlung durchgeführt.
        ''' </param>
        Private Sub ZurueckgesetzteEckenDefinierenOben(p_Einheit As GeneratorEinheitControl, _
                                                     p_EinheitenInReihe As List(Of IGeneratorEinheit), _
                                                     ByRef p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))))
            If p_Einheit Is Nothing Then Exit Sub
            If p_EinheitenInReihe Is Nothing Then Exit Sub
            ' The parameter is ByRef, so a caller passing Nothing gets the new list back.
            If p_GesonderteModulbereiche Is Nothing Then p_GesonderteModulbereiche = New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)))

            'Einheiten, über denen eine neue Reihe platziert wird
            Dim vTop, vBottom, vLeft, vRight As Double
            ' The left and right blocks are independent; a unit more than 5 m from both edges adds
            ' two areas. A unit already marked IstGesondertBehandelt adds none.
            If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
                vTop = p_Einheit.Top_cm
                ' Height is in cm and the gap in m, hence * 100. Example: Height_cm 100 and
                ' VertikalAbstand_m 0.5 give 5 * 150 = 750 cm below Bottom_cm, five further row
                ' pitches.
                vBottom = p_Einheit.Bottom_cm + 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
                vLeft = p_Einheit.Left_cm
                ' From index 1 on, vRight moves to each following unit whose top distance is over
                ' 5 m; the first unit that fails stops the widening. Entries that are not a
                ' GeneratorEinheitControl are skipped without stopping it. With one entry or none,
                ' the area keeps this unit's width.
                vRight = p_Einheit.Right_cm

                '...es könnte eine Zuglastuntersuchung sein, also den Bereich nach rechts erweitern
                For vIndex = 1 To p_EinheitenInReihe.Count - 1
                    Dim vEinheit = TryCast(p_EinheitenInReihe(vIndex), GeneratorEinheitControl)
                    If Not vEinheit Is Nothing Then
                        If vEinheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then
                            vRight = vEinheit.Right_cm
                        Else
                            Exit For
                        End If
                    End If
                Next
                'Der Bereich wird angearbeitet gesehen, also MaxAbstand gegeben, da auf eine Vorgabe, ob das Modul Flexibel ist oder nicht,
                'nicht eingegangen wird, dafür ist es nicht zuständig......
                p_GesonderteModulbereiche.Add(Me.GesondertenBereichVermerken(p_GesonderteModulbereiche, vTop, vBottom, vLeft, vRight, True, False, True, False))
            End If
            If p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
                'Der Eckbereich oben 'Rechts' wird von der Seite aus bearbeitet
                vTop = p_Einheit.Top_cm
                ' All four bounds are set afresh, so nothing from the left-corner block carries
                ' over.
                vBottom = p_Einheit.Bottom_cm + 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
                vLeft = p_Einheit.Left_cm
                ' Walks from the second-to-last entry back to index 0, moving vLeft the same way;
                ' the last entry is never looked at.
                vRight = p_Einheit.Right_cm

                '...es könnte eine Zuglastuntersuchung sein, also den Bereich nach links erweitern
                For vIndex = p_EinheitenInReihe.Count - 2 To 0 Step -1
                    Dim vEinheit = TryCast(p_EinheitenInReihe(vIndex), GeneratorEinheitControl)
                    If Not vEinheit Is Nothing Then
                        If vEinheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then
                            vLeft = vEinheit.Left_cm
                        Else
                            Exit For
                        End If
                    End If
                Next
                'Der Bereich wird angearbeitet gesehen, also MaxAbstand gegeben, da auf eine Vorgabe, ob das Modul Flexibel ist oder nicht,
                'nicht eingegangen wird, dafür ist es nicht zuständig......
                p_GesonderteModulbereiche.Add(Me.GesondertenBereichVermerken(p_GesonderteModulbereiche, vTop, vBottom, vLeft, vRight, False, True, True, False))
            End If
        End Sub

        ''' <summary>
        ''' Benötigt die oberen oder unteren Eckbereiche werden durch eine Kante des Daches
        ''' """gekappt""", nicht weiter als ein Modul neu platziert werden.
        ''' </summary>
        ''' <param name="p_EinheitenInReihe">
        ''' Alle Einheiten in einer Reihe, dann wird vermutlich eine Zuglast oder Druckbehandlung durchgeführt.
        ''' </param>
        Private Sub ZurueckgesetzteEckenDefinierenUnten(p_Einheit As GeneratorEinheitControl, _
                                                     p_EinheitenInReihe As List(Of IGeneratorEinheit), _
                                                     ByRef p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))))
            If p_Einheit Is Nothing Then Exit Sub
            If p_EinheitenInReihe Is Nothing Then Exit Sub
            If p_GesonderteModulbereiche Is Nothing Then p_GesonderteModulbereiche = New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)))

            'Einheiten, unter denen eine neue Reihe platziert wird
            Dim vTop, vBottom, vLeft, vRight As Double
            If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
                ' Mirrors the upper method: the area reaches five row pitches above Top_cm instead
                ' of below Bottom_cm, and the neighbour test uses StatusAbstandUnten.
                vTop = p_Einheit.Top_cm - 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
                vBottom = p_Einheit.Bottom_cm
                vLeft = p_Einheit.Left_cm
                vRight = p_Einheit.Right_cm

                '...es könnte eine Zuglastuntersuchung sein, also den Bereich nach rechts erweitern
                For vIndex = 1 To p_EinheitenInReihe.Count - 1
                    Dim vEinheit = TryCast(p_EinheitenInReihe(vIndex), GeneratorEinheitControl)
                    If Not vEinheit Is Nothing Then
                        If vEinheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                            vRight = vEinheit.Right_cm
                        Else
                            Exit For
                        End If
                    End If
                Next
                'Der Bereich wird angearbeitet gesehen, also MaxAbstand gegeben, da auf eine Vorgabe, ob das Modul Flexibel ist oder nicht,
                'nicht eingegangen wird, dafür ist es nicht zuständig......
                p_GesonderteModulbereiche.Add(Me.GesondertenBereichVermerken(p_GesonderteModulbereiche, vTop, vBottom, vLeft, vRight, True, False, False, True))
            End If
            If p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
                'Der Eckbereich unten 'Rechts' wird von der Seite aus bearbeitet
                vTop = p_Einheit.Top_cm - 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
                vBottom = p_Einheit.Bottom_cm
                vLeft = p_Einheit.Left_cm
                vRight = p_Einheit.Right_cm

                '...es könnte eine Zuglastuntersuchung sein, also den Bereich nach links erweitern
                For vIndex = p_EinheitenInReihe.Count - 2 To 0 Step -1
                    Dim vEinheit = TryCast(p_EinheitenInReihe(vIndex), GeneratorEinheitControl)
                    If Not vEinheit Is Nothing Then
                        If vEinheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                            vLeft = vEinheit.Left_cm
                        Else
                            Exit For
                        End If
                    End If
                Next
                'Der Bereich wird angearbeitet gesehen, also MaxAbstand gegeben, da auf eine Vorgabe, ob das Modul Flexibel ist oder nicht,
                'nicht eingegangen wird, dafür ist es nicht zuständig......
                p_GesonderteModulbereiche.Add(Me.GesondertenBereichVermerken(p_GesonderteModulbereiche, vTop, vBottom, vLeft, vRight, False, True, False, True))
            End If
        End Sub

#End Region

    End Class
End Namespace
