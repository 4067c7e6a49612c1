' Classifies the gaps between a generator unit and its left, right, upper and lower neighbours
' into distance categories, and stores one status per side on the unit. AbstaendePruefen first
' resets the unit's distance group and the area of each of its modules. It then handles the four
' sides with the same pattern: it measures the gap in centimetres, matches it against the expected
' spacing and fixed limits of 100 and 500 cm, and merges the result into the unit's stored status.
' Horizontal sides use the unit width and a 1 cm tolerance, while vertical sides use the height
' and a 5 cm tolerance.
Imports Zenlalio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "private Methoden"

    ''' <summary>
    ''' völlig neu inkl. Abstandsprüfung TRIC
    ''' </summary>
    Private Sub AbstaendePruefen(p_AusgangsEinheit As GeneratorEinheitControl, p_AbstandVertikal_cm As Double, p_AbsandHorizontal_cm As Double)

        Dim _Modul As Galnelio.Dachzeichnung.Controls.PVModul

        Dim _ListeLinks As List(Of GeneratorEinheitControl)
        Dim _AbstandLinks As Double
        Dim _NachbarLinks As GeneratorEinheitControl
        Dim _StatusLinks As EnumStatusAbstaende

        Dim _ListeRechts As List(Of GeneratorEinheitControl)
        Dim _AbstandRechts As Double
        Dim _NachbarRechts As GeneratorEinheitControl
        Dim _StatusRechts As EnumStatusAbstaende

        Dim _ListeOben As List(Of GeneratorEinheitControl)
        Dim _AbstandOben As Double
        Dim _NachbarOben As GeneratorEinheitControl
        Dim _StatusOben As EnumStatusAbstaende

        Dim _ListeUnten As List(Of GeneratorEinheitControl)
        Dim _AbstandUnten As Double
        Dim _NachbarUnten As GeneratorEinheitControl
        Dim _StatusUnten As EnumStatusAbstaende

        ' The distance group is set to -1 here and is not assigned again anywhere in this method.
        p_AusgangsEinheit.AbstandsGruppe = -1

        ' Each module of the unit is set to the Normal area through SetzeBereich before any
        ' distance is judged, so an area set for these modules earlier is replaced.
        For Each _Modul In p_AusgangsEinheit.PV_Module
            Me.SetzeBereich(_Modul.Position, BasisGestellZenlalio.Bereich.Normal)
        Next

        'Links
        If p_AusgangsEinheit.hatLinkenNachbar Then
            ' The list holds exactly one entry, the left neighbour, so the loop below runs once;
            ' CType throws if that neighbour is not a GeneratorEinheitControl.
            _ListeLinks = New List(Of GeneratorEinheitControl)
            _ListeLinks.Add(CType(p_AusgangsEinheit.LinkerNachbar, GeneratorEinheitControl))

            For Each _NachbarLinks In _ListeLinks
                _StatusLinks = EnumStatusAbstaende.Unbekannt
                ' The gap runs from the neighbour's right edge to this unit's left edge and is
                ' rounded with .NET's default banker's rounding, so 30.5 becomes 30 and 31.5
                ' becomes 32.
                _AbstandLinks = Math.Round(p_AusgangsEinheit.Left_cm - _NachbarLinks.Right_cm)

                ' The checks run in this order and the first match wins. With a spacing of 30 and
                ' a width of 200, a gap of 31 is Normal and 80 is Kleiner1Meter. A gap of 259 is
                ' within 1 cm of 30*2+200 = 260, so it is GleichModulEinheitAbmessung. A gap of
                ' 300 falls between 1 and 5 metres, and 600 is Groesser5Meter.
                If Math.Abs(_AbstandLinks - p_AbsandHorizontal_cm) <= 1 Then
                    _StatusLinks = EnumStatusAbstaende.Normal
                ElseIf _AbstandLinks < 100 Then
                    _StatusLinks = EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(_AbstandLinks - (p_AbsandHorizontal_cm * 2 + p_AusgangsEinheit.Width_cm)) <= 1 Then
                    _StatusLinks = EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf liegtZwischen(100, 500, _AbstandLinks) Then
                    _StatusLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf _AbstandLinks > 500 Then
                    _StatusLinks = EnumStatusAbstaende.Groesser5Meter
                End If

                ' An unknown or equal stored status is replaced; otherwise the stored status only
                ' changes to a higher enum value. The stored value is not reset at the start of
                ' the method, so a higher status from an earlier call stays in place.
                If p_AusgangsEinheit.StatusAbstandLinks = EnumStatusAbstaende.Unbekannt _
                    OrElse p_AusgangsEinheit.StatusAbstandLinks = _StatusLinks Then
                    p_AusgangsEinheit.StatusAbstandLinks = _StatusLinks
                ElseIf _StatusLinks > p_AusgangsEinheit.StatusAbstandLinks Then
                    p_AusgangsEinheit.StatusAbstandLinks = _StatusLinks
                End If
            Next
        Else
            ' Without a left neighbour the side is set to Groesser5Meter directly, bypassing the
            ' merge, so whatever was stored is overwritten.
            p_AusgangsEinheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter
        End If

        'Rechts
        If p_AusgangsEinheit.hatRechtenNachbar Then
            _ListeRechts = New List(Of GeneratorEinheitControl)
            _ListeRechts.Add(CType(p_AusgangsEinheit.RechterNachbar, GeneratorEinheitControl))

            For Each _NachbarRechts In _ListeRechts
                _StatusRechts = EnumStatusAbstaende.Unbekannt
                ' This mirrors the left side: the gap runs from this unit's right edge to the
                ' neighbour's left edge, with the same 1 cm tolerance and the same order of
                ' checks.
                _AbstandRechts = Math.Round(_NachbarRechts.Left_cm - p_AusgangsEinheit.Right_cm)

                If Math.Abs(_AbstandRechts - p_AbsandHorizontal_cm) <= 1 Then
                    _StatusRechts = EnumStatusAbstaende.Normal
                ElseIf _AbstandRechts < 100 Then
                    _StatusRechts = EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(_AbstandRechts - (p_AbsandHorizontal_cm * 2 + p_AusgangsEinheit.Width_cm)) <= 1 Then
                    _StatusRechts = EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf liegtZwischen(100, 500, _AbstandRechts) Then
                    _StatusRechts = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf _AbstandRechts > 500 Then
                    _StatusRechts = EnumStatusAbstaende.Groesser5Meter
                End If

                If p_AusgangsEinheit.StatusAbstandRechts = EnumStatusAbstaende.Unbekannt _
                    OrElse p_AusgangsEinheit.StatusAbstandRechts = _StatusRechts Then
                    p_AusgangsEinheit.StatusAbstandRechts = _StatusRechts
                ElseIf _StatusRechts > p_AusgangsEinheit.StatusAbstandRechts Then
                    p_AusgangsEinheit.StatusAbstandRechts = _StatusRechts
                End If
            Next
        Else
            ' As on the left, a missing right neighbour overwrites the stored status with
            ' Groesser5Meter.
            p_AusgangsEinheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter
        End If

        'Oben
        If p_AusgangsEinheit.hatOberenNachbar Then
            _ListeOben = New List(Of GeneratorEinheitControl)
            _ListeOben.Add(CType(p_AusgangsEinheit.ObererNachbar, GeneratorEinheitControl))

            For Each _NachbarOben In _ListeOben
                _StatusOben = EnumStatusAbstaende.Unbekannt
                ' The gap is positive when the upper neighbour's bottom coordinate is smaller than
                ' this unit's top coordinate.
                _AbstandOben = Math.Round(p_AusgangsEinheit.Top_cm - _NachbarOben.Bottom_cm)

                ' Vertical checks allow 5 cm instead of 1 cm. With a vertical spacing of 40 and a
                ' height of 100, a gap of 44 is Normal and 90 is Kleiner1Meter. A gap of 183 is
                ' within 5 cm of 40*2+100 = 180, so it is GleichModulEinheitAbmessung.
                If Math.Abs(_AbstandOben - p_AbstandVertikal_cm) <= 5 Then
                    _StatusOben = EnumStatusAbstaende.Normal
                ElseIf _AbstandOben < 100 Then
                    _StatusOben = EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(_AbstandOben - (p_AbstandVertikal_cm * 2 + p_AusgangsEinheit.Height_cm)) <= 5 Then
                    _StatusOben = EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf liegtZwischen(100, 500, _AbstandOben) Then
                    _StatusOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf _AbstandOben > 500 Then
                    _StatusOben = EnumStatusAbstaende.Groesser5Meter
                End If

                If p_AusgangsEinheit.StatusAbstandOben = EnumStatusAbstaende.Unbekannt _
                    OrElse p_AusgangsEinheit.StatusAbstandOben = _StatusOben Then
                    p_AusgangsEinheit.StatusAbstandOben = _StatusOben
                ElseIf _StatusOben > p_AusgangsEinheit.StatusAbstandOben Then
                    p_AusgangsEinheit.StatusAbstandOben = _StatusOben
                End If
            Next
        Else
            ' A missing upper neighbour overwrites the stored status with Groesser5Meter,
            ' bypassing the merge.
            p_AusgangsEinheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter
        End If

        'Unten
        If p_AusgangsEinheit.hatUnterenNachbar Then
            _ListeUnten = New List(Of GeneratorEinheitControl)
            _ListeUnten.Add(CType(p_AusgangsEinheit.UntererNachbar, GeneratorEinheitControl))

            For Each _NachbarUnten In _ListeUnten
                _StatusUnten = EnumStatusAbstaende.Unbekannt
                ' The gap runs from this unit's bottom edge to the lower neighbour's top edge and
                ' is judged like the upper side.
                _AbstandUnten = Math.Round(_NachbarUnten.Top_cm - p_AusgangsEinheit.Bottom_cm)

                If Math.Abs(_AbstandUnten - p_AbstandVertikal_cm) <= 5 Then
                    _StatusUnten = EnumStatusAbstaende.Normal
                ElseIf _AbstandUnten < 100 Then
                    _StatusUnten = EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(_AbstandUnten - (p_AbstandVertikal_cm * 2 + p_AusgangsEinheit.Height_cm)) <= 5 Then
                    _StatusUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf liegtZwischen(100, 500, _AbstandUnten) Then
                    _StatusUnten = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf _AbstandUnten > 500 Then
                    _StatusUnten = EnumStatusAbstaende.Groesser5Meter
                End If

                ' This is the same merge as on the other sides; each of the four stored statuses
                ' is kept and updated separately.
                If p_AusgangsEinheit.StatusAbstandUnten = EnumStatusAbstaende.Unbekannt _
                    OrElse p_AusgangsEinheit.StatusAbstandUnten = _StatusUnten Then
                    p_AusgangsEinheit.StatusAbstandUnten = _StatusUnten
                ElseIf _StatusUnten > p_AusgangsEinheit.StatusAbstandUnten Then
                    p_AusgangsEinheit.StatusAbstandUnten = _StatusUnten
                End If
            Next
        Else
            ' A missing lower neighbour also overwrites the stored status with Groesser5Meter,
            ' completing the check for the last side.
            p_AusgangsEinheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter
        End If

    End Sub

#End Region

End Class
End Namespace
