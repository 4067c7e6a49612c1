' Sorts the clearance between a generator unit and its direct left, right, upper and lower
' neighbours into distance classes, and stores one class per side on the unit. AbstaendePruefen
' first clears the unit's group marker and resets its modules to the Normal area. It then measures
' each side's gap from the unit edges and compares it with the expected spacing the caller passes
' in. The tolerance is 1 cm horizontally and 5 cm vertically. The result is merged with the class
' already stored for that side. The four sides repeat the same pattern, so a rule change on one
' side usually needs the same change on the other three.
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFduoOstWestAufstaenderung
        Inherits StatischesModulfeld

#Region "Methods"

#Region "Private Methods"
        ''' <summary>
        ''' Changes the unit in place and returns nothing. p_AbstandVertikal_cm is the expected gap
        ''' between rows and p_AbsandHorizontal_cm the expected gap between columns, both in the
        ''' same centimetre units as the Left_cm/Right_cm/Top_cm/Bottom_cm edges. The stored
        ''' StatusAbstand values are read as input to the merge. When a neighbour exists, this
        ''' method never sets a side back to Unbekannt.
        ''' </summary>
        Private Sub AbstaendePruefen(ByVal p_AusgangsEinheit As GeneratorEinheitControl, ByVal p_AbstandVertikal_cm As Double, ByVal p_AbsandHorizontal_cm As Double)
            Dim listeLinks As List(Of GeneratorEinheitControl)
            Dim abstandLinks As Double
            Dim einheitLinks As GeneratorEinheitControl
            Dim statusLinks As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Dim listeRechts As List(Of GeneratorEinheitControl)
            Dim abstandRechts As Double
            Dim einheitRechts As GeneratorEinheitControl
            Dim statusRechts As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Dim listeOben As List(Of GeneratorEinheitControl)
            Dim abstandOben As Double
            Dim einheitOben As GeneratorEinheitControl
            Dim statusOben As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Dim listeUnten As List(Of GeneratorEinheitControl)
            Dim abstandUnten As Double
            Dim einheitUnten As GeneratorEinheitControl
            Dim statusUnten As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende

            ' Sets the group marker to -1 before any side is checked. This method does not assign
            ' it again.
            p_AusgangsEinheit.AbstandsGruppe = -1

            ' Resets every module of the unit to the Normal area, even when the unit has no
            ' neighbours at all. Without this, an area assigned by an earlier call would survive.
            For Each modul In p_AusgangsEinheit.PV_Module
                SetzeBereich(modul.Position, BasisGestellZenlalio.Bereich.Normal)
            Next

            '# Links prüfen
            If p_AusgangsEinheit.hatLinkenNachbar Then
                ' Wraps the single neighbour in a one-element list, so the loop below runs exactly
                ' once. DirectCast throws InvalidCastException if the neighbour is not a
                ' GeneratorEinheitControl.
                listeLinks = New List(Of GeneratorEinheitControl)
                listeLinks.Add(DirectCast(p_AusgangsEinheit.LinkerNachbar, GeneratorEinheitControl))
                For Each einheitLinks In listeLinks
                    ' Reset for each neighbour, so a gap that no branch below matches leaves the
                    ' class Unbekannt instead of keeping an older value.
                    statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                    '# Werte berechnen
                    abstandLinks = Math.Abs(p_AusgangsEinheit.Left_cm - einheitLinks.Right_cm)

                    ' The gap is the absolute distance from this unit's left edge to the
                    ' neighbour's right edge, so an overlap of 3 cm counts the same as a 3 cm gap.
                    ' Branch order decides the class: the expected spacing (±1 cm) is tested
                    ' first. With a spacing of 2 cm, a gap of 2.8 cm gives Normal, even though it
                    ' is also under 100.
                    If Math.Abs(abstandLinks - p_AbsandHorizontal_cm) <= 1 Then
                        statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                    ElseIf abstandLinks < 100 Then
                        statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(abstandLinks - ((p_AbsandHorizontal_cm * 2) + p_AusgangsEinheit.Width_cm)) <= 1 Then
                        ' Matches a gap with room for exactly one more unit plus the spacing on
                        ' both sides, using this unit's own width. With spacing 2 and width 170
                        ' the target is 174: a gap of 174.5 matches, but 180 goes on to the range
                        ' check. Because the under-100 test runs first, a target below 100 is
                        ' never reached.
                        statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, abstandLinks) Then
                        ' Only gaps of at least 100 that missed both spacing checks get this far.
                        statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf abstandLinks > 500 Then
                        statusLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                    End If

                    '# Vergleich des aktuellen Status mit dem zuletzt erkannten Status
                    If p_AusgangsEinheit.StatusAbstandLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt Then
                        ' Merge rule: an Unbekannt stored class takes the new class as it is, even
                        ' Unbekannt. Otherwise the stored class changes only when the new class
                        ' has a larger numeric enum value. So across repeated calls the stored
                        ' class acts as a running maximum.
                        p_AusgangsEinheit.StatusAbstandLinks = statusLinks
                    ElseIf p_AusgangsEinheit.StatusAbstandLinks = statusLinks Then
                        '# Gleicher Status
                        p_AusgangsEinheit.StatusAbstandLinks = statusLinks
                    Else
                        '# Unterschiedlicher Status
                        If CInt(statusLinks) > CInt(p_AusgangsEinheit.StatusAbstandLinks) Then

                            '# Setze Ausgangsstatus nur dann, wenn der ermittelte aktuelle Status eine höhere Abstandsklasse darstellt als der Ausgangsstatus
                            p_AusgangsEinheit.StatusAbstandLinks = statusLinks
                        End If
                    End If
                Next
            Else
                ' Without a left neighbour the side is set straight to Groesser5Meter, overwriting
                ' whatever was stored, with no merge.
                p_AusgangsEinheit.StatusAbstandLinks = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
            End If

            '# Rechts prüfen
            If p_AusgangsEinheit.hatRechtenNachbar Then
                listeRechts = New List(Of GeneratorEinheitControl)
                listeRechts.Add(DirectCast(p_AusgangsEinheit.RechterNachbar, GeneratorEinheitControl))
                For Each einheitRechts In listeRechts
                    statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                    '# Werte berechnen
                    abstandRechts = Math.Abs(einheitRechts.Left_cm - p_AusgangsEinheit.Right_cm)

                    ' Mirrors the left side: the gap runs from this unit's right edge to the
                    ' neighbour's left edge, with the same ±1 cm tolerance.
                    If Math.Abs(abstandRechts - p_AbsandHorizontal_cm) <= 1 Then
                        statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                    ElseIf abstandRechts < 100 Then
                        statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(abstandRechts - ((p_AbsandHorizontal_cm * 2) + p_AusgangsEinheit.Width_cm)) <= 1 Then
                        ' As on the left, the target uses this unit's width, not the neighbour's.
                        statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, abstandRechts) Then
                        statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf abstandRechts > 500 Then
                        statusRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                    End If

                    '# Vergleich des aktuellen Status mit dem zuletzt erkannten Status
                    If p_AusgangsEinheit.StatusAbstandRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt Then
                        ' Same running-maximum merge as the left side, kept in
                        ' StatusAbstandRechts.
                        p_AusgangsEinheit.StatusAbstandRechts = statusRechts
                    ElseIf p_AusgangsEinheit.StatusAbstandRechts = statusRechts Then
                        '# Gleicher Status
                        p_AusgangsEinheit.StatusAbstandRechts = statusRechts
                    Else
                        '# Unterschiedlicher Status
                        If CInt(statusRechts) > CInt(p_AusgangsEinheit.StatusAbstandRechts) Then

                            '# Setze Ausgangsstatus nur dann, wenn der ermittelte aktuelle Status eine höhere Abstandsklasse darstellt als der Ausgangsstatus
                            p_AusgangsEinheit.StatusAbstandRechts = statusRechts
                        End If
                    End If
                Next
            Else
                ' A missing right neighbour is treated as a gap above 5 m.
                p_AusgangsEinheit.StatusAbstandRechts = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
            End If

            '# Oben prüfen
            If p_AusgangsEinheit.hatOberenNachbar Then
                listeOben = New List(Of GeneratorEinheitControl)
                listeOben.Add(DirectCast(p_AusgangsEinheit.ObererNachbar, GeneratorEinheitControl))
                For Each einheitOben In listeOben
                    statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                    '# Werte berechnen
                    abstandOben = Math.Abs(p_AusgangsEinheit.Top_cm - einheitOben.Bottom_cm)

                    ' Vertical checks use ±5 cm instead of ±1 cm. The gap runs from this unit's
                    ' top edge to the upper neighbour's bottom edge. With a spacing of 30, a gap
                    ' of 34 gives Normal, while 36 gives Kleiner1Meter.
                    If Math.Abs(abstandOben - p_AbstandVertikal_cm) <= 5 Then
                        statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                    ElseIf abstandOben < 100 Then
                        statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(abstandOben - ((p_AbstandVertikal_cm * 2) + p_AusgangsEinheit.Height_cm)) <= 5 Then
                        ' The target is twice the vertical spacing plus this unit's height. With
                        ' spacing 30 and height 110 that is 170, so gaps from 165 to 175 match.
                        statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, abstandOben) Then
                        statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf abstandOben > 500 Then
                        statusOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                    End If

                    '# Vergleich des aktuellen Status mit dem zuletzt erkannten Status
                    If p_AusgangsEinheit.StatusAbstandOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt Then
                        ' Same merge as the horizontal sides, kept in StatusAbstandOben.
                        p_AusgangsEinheit.StatusAbstandOben = statusOben
                    ElseIf p_AusgangsEinheit.StatusAbstandOben = statusOben Then
                        '# Gleicher Status
                        p_AusgangsEinheit.StatusAbstandOben = statusOben
                    Else
                        '# Unterschiedlicher Status
                        If CInt(statusOben) > CInt(p_AusgangsEinheit.StatusAbstandOben) Then

                            '# Setze Ausgangsstatus nur dann, wenn der ermittelte aktuelle Status eine höhere Abstandsklasse darstellt als der Ausgangsstatus
                            p_AusgangsEinheit.StatusAbstandOben = statusOben
                        End If
                    End If
                Next
            Else
                ' A missing upper neighbour counts as more than 5 m, overwriting the stored class.
                p_AusgangsEinheit.StatusAbstandOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
            End If

            '# Unten prüfen
            If p_AusgangsEinheit.hatUnterenNachbar Then
                listeUnten = New List(Of GeneratorEinheitControl)
                listeUnten.Add(DirectCast(p_AusgangsEinheit.UntererNachbar, GeneratorEinheitControl))
                For Each einheitUnten In listeUnten
                    statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                    '# Werte berechnen
                    abstandUnten = Math.Abs(einheitUnten.Top_cm - p_AusgangsEinheit.Bottom_cm)

                    ' The gap runs from this unit's bottom edge to the lower neighbour's top edge,
                    ' with the same ±5 cm tolerance as the upper side.
                    If Math.Abs(abstandUnten - p_AbstandVertikal_cm) <= 5 Then
                        statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                    ElseIf abstandUnten < 100 Then
                        statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(abstandUnten - ((p_AbstandVertikal_cm * 2) + p_AusgangsEinheit.Height_cm)) <= 5 Then
                        ' Same one-more-unit test as above, using this unit's height.
                        statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, abstandUnten) Then
                        statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf abstandUnten > 500 Then
                        statusUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                    End If

                    '# Vergleich des aktuellen Status mit dem zuletzt erkannten Status
                    If p_AusgangsEinheit.StatusAbstandUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt Then
                        ' Same merge, kept in StatusAbstandUnten. A stored class only ever moves
                        ' to a larger enum value here.
                        p_AusgangsEinheit.StatusAbstandUnten = statusUnten
                    ElseIf p_AusgangsEinheit.StatusAbstandUnten = statusUnten Then
                        '# Gleicher Status
                        p_AusgangsEinheit.StatusAbstandUnten = statusUnten
                    Else
                        '# Unterschiedlicher Status
                        If CInt(statusUnten) > CInt(p_AusgangsEinheit.StatusAbstandUnten) Then

                            '# Setze Ausgangsstatus nur dann, wenn der ermittelte aktuelle Status eine höhere Abstandsklasse darstellt als der Ausgangsstatus
                            p_AusgangsEinheit.StatusAbstandUnten = statusUnten
                        End If
                    End If
                Next
            Else
                ' A missing lower neighbour counts as more than 5 m, written without the merge.
                p_AusgangsEinheit.StatusAbstandUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
            End If

        End Sub

#End Region

#End Region

    End Class
End Namespace
