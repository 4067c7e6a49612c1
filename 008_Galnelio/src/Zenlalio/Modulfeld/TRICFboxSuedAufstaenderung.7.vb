' Classifies the gaps between a TRICF module and its neighbours on each of its four sides, and
' writes one status per side back onto that module. For each side, the gap to every neighbour of
' type PVModulTRICF is measured in centimetres between the facing edges. That gap is then compared
' against the expected spacing, a one-module-slot gap, and fixed 100 cm and 500 cm limits, and the
' result is merged into the side's status. The left and right sides use the horizontal spacing and
' the module width. The upper and lower sides use the vertical spacing and the module length, both
' converted from millimetres by dividing by 10. InBereich supplies the inclusive range test for
' the 100 to 500 cm band.
Namespace Zenlalio.Modulfeld


Partial Public Class TRICFboxSuedAufstaenderung
    Inherits PVScout.Gestellsystem.StatischesModulfeld

#Region " Methods "


    ''' <summary>
    ''' Returns nothing and only changes StatusAbstandLinks, StatusAbstandRechts, StatusAbstandOben
    ''' and StatusAbstandUnten of p_AusgangsModul. The four side blocks do not read each other's
    ''' results, so their order has no effect on the outcome. All matches against a spacing allow a
    ''' tolerance of 1 cm.
    ''' </summary>
    Private Sub AbstaendePruefen(ByVal p_AusgangsModul As Dachzeichnung.Controls.PVModulTRICF, ByVal p_AbstandVertikal_cm As Double, ByVal p_AbsandHorizontal_cm As Double)

        ' A side without any neighbour is set straight to Groesser5Meter, the same status a
        ' measured gap above 500 cm would get.
        If Not p_AusgangsModul.hatLinkenNachbar Then
            p_AusgangsModul.StatusAbstandLinks = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
        Else

            ' The loop below runs over this local copy of the neighbours rather than over the
            ' module's own collection.
            Dim l_LinkeNachbarn As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            l_LinkeNachbarn.AddRange(p_AusgangsModul.LinkeNachbarn)

            Dim l_distanz As Double
            Dim l_Modul2 As Dachzeichnung.Controls.PVModulTRICF
            Dim l_AbstandStatus As Dachzeichnung.Controls.EnumStatusAbstaende
            For Each l_ModulKontrolle As Galnelio.Dachzeichnung.Controls.PVModul In l_LinkeNachbarn

                l_Modul2 = TryCast(l_ModulKontrolle, Dachzeichnung.Controls.PVModulTRICF)
                ' Neighbours that are not PVModulTRICF are skipped. If every neighbour on a side
                ' is skipped, that side keeps whatever status it had before the call.
                If l_Modul2 Is Nothing Then Continue For

                l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                ' Gap from this module's left edge to the neighbour's right edge. Math.Abs makes
                ' overlapping edges give a positive gap as well.
                l_distanz = Math.Abs(p_AusgangsModul.Left_cm - l_Modul2.Right_cm)

                ' Tested first, so a gap within 1 cm of the expected spacing is Normal even when
                ' that spacing is 100 cm or more. Example with spacing 2 cm: a gap of 2.5 cm gives
                ' Normal, while 3.5 cm moves on to the next test.
                If Math.Abs(l_distanz - p_AbsandHorizontal_cm) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                ElseIf l_distanz < 100 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(l_distanz - (p_AbsandHorizontal_cm * 2 + p_AusgangsModul.ModulBreite_mm / 10)) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf InBereich(100, 500, l_distanz) Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf l_distanz > 500 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                End If

                ' Merges the result over several neighbours. When the current status is Unbekannt
                ' or equal to the new one, the new one is taken; otherwise only a higher enum
                ' value replaces it. Starting from Unbekannt, the side therefore ends with the
                ' highest value among its TRICF neighbours, and a status already set before the
                ' call is only replaced by a higher one.
                If p_AusgangsModul.StatusAbstandLinks = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt OrElse p_AusgangsModul.StatusAbstandLinks = l_AbstandStatus Then
                    p_AusgangsModul.StatusAbstandLinks = l_AbstandStatus
                ElseIf l_AbstandStatus > p_AusgangsModul.StatusAbstandLinks Then
                    p_AusgangsModul.StatusAbstandLinks = l_AbstandStatus
                End If
            Next

        End If

        ' Mirrors the left block; only the edges being measured differ.
        If Not p_AusgangsModul.hatRechtenNachbar Then
            p_AusgangsModul.StatusAbstandRechts = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
        Else

            Dim RechteNachbarn As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            RechteNachbarn.AddRange(p_AusgangsModul.RechteNachbarn)

            Dim l_distanz As Double
            Dim l_Modul2 As Dachzeichnung.Controls.PVModulTRICF
            Dim l_AbstandStatus As Dachzeichnung.Controls.EnumStatusAbstaende
            For Each l_ModulKontrolle As Galnelio.Dachzeichnung.Controls.PVModul In RechteNachbarn

                l_Modul2 = TryCast(l_ModulKontrolle, Dachzeichnung.Controls.PVModulTRICF)
                If l_Modul2 Is Nothing Then Continue For

                l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                ' Gap from this module's right edge to the neighbour's left edge.
                l_distanz = Math.Abs(l_Modul2.Left_cm - p_AusgangsModul.Right_cm)

                If Math.Abs(l_distanz - p_AbsandHorizontal_cm) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                ElseIf l_distanz < 100 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(l_distanz - (p_AbsandHorizontal_cm * 2 + p_AusgangsModul.ModulBreite_mm / 10)) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf InBereich(100, 500, l_distanz) Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf l_distanz > 500 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                End If

                If p_AusgangsModul.StatusAbstandRechts = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt OrElse p_AusgangsModul.StatusAbstandRechts = l_AbstandStatus Then
                    p_AusgangsModul.StatusAbstandRechts = l_AbstandStatus
                ElseIf l_AbstandStatus > p_AusgangsModul.StatusAbstandRechts Then
                    p_AusgangsModul.StatusAbstandRechts = l_AbstandStatus
                End If
            Next

        End If

        ' The upper side uses p_AbstandVertikal_cm and ModulLaenge_mm in place of the horizontal
        ' spacing and the width.
        If Not p_AusgangsModul.hatOberenNachbar Then
            p_AusgangsModul.StatusAbstandOben = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
        Else

            Dim l_ObereNachbarn As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            l_ObereNachbarn.AddRange(p_AusgangsModul.ObereNachbarn)

            Dim l_distanz As Double
            Dim l_Modul2 As Dachzeichnung.Controls.PVModulTRICF
            Dim l_AbstandStatus As Dachzeichnung.Controls.EnumStatusAbstaende
            For Each l_ModulKontrolle As Galnelio.Dachzeichnung.Controls.PVModul In l_ObereNachbarn

                l_Modul2 = TryCast(l_ModulKontrolle, Dachzeichnung.Controls.PVModulTRICF)
                If l_Modul2 Is Nothing Then Continue For

                l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                ' Gap from this module's top edge to the neighbour's bottom edge. Because of
                ' Math.Abs, the result is the same whichever way the vertical axis runs.
                l_distanz = Math.Abs(p_AusgangsModul.Top_cm - l_Modul2.Bottom_cm)

                If Math.Abs(l_distanz - p_AbstandVertikal_cm) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                ElseIf l_distanz < 100 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(l_distanz - (p_AbstandVertikal_cm * 2 + p_AusgangsModul.ModulLaenge_mm / 10)) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf InBereich(100, 500, l_distanz) Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf l_distanz > 500 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                End If

                If p_AusgangsModul.StatusAbstandOben = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt OrElse p_AusgangsModul.StatusAbstandOben = l_AbstandStatus Then
                    p_AusgangsModul.StatusAbstandOben = l_AbstandStatus
                ElseIf l_AbstandStatus > p_AusgangsModul.StatusAbstandOben Then
                    p_AusgangsModul.StatusAbstandOben = l_AbstandStatus
                End If
            Next
        End If

        ' Mirrors the upper block for the neighbours below.
        If Not p_AusgangsModul.hatUnterenNachbar Then
            p_AusgangsModul.StatusAbstandUnten = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
        Else

            Dim l_UntereNachbarn As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            l_UntereNachbarn.AddRange(p_AusgangsModul.UntereNachbarn)

            Dim l_distanz As Double
            Dim l_Modul2 As Dachzeichnung.Controls.PVModulTRICF
            Dim l_AbstandStatus As Dachzeichnung.Controls.EnumStatusAbstaende
            For Each l_ModulKontrolle As Galnelio.Dachzeichnung.Controls.PVModul In l_UntereNachbarn

                l_Modul2 = TryCast(l_ModulKontrolle, Dachzeichnung.Controls.PVModulTRICF)
                If l_Modul2 Is Nothing Then Continue For

                l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt
                ' Gap from the neighbour's top edge to this module's bottom edge.
                l_distanz = Math.Abs(l_Modul2.Top_cm - p_AusgangsModul.Bottom_cm)

                If Math.Abs(l_distanz - p_AbstandVertikal_cm) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Normal
                ElseIf l_distanz < 100 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Kleiner1Meter
                ElseIf Math.Abs(l_distanz - (p_AbstandVertikal_cm * 2 + p_AusgangsModul.ModulLaenge_mm / 10)) <= 1 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung
                ElseIf InBereich(100, 500, l_distanz) Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                ElseIf l_distanz > 500 Then
                    l_AbstandStatus = Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter
                End If

                If p_AusgangsModul.StatusAbstandUnten = Dachzeichnung.Controls.EnumStatusAbstaende.Unbekannt OrElse p_AusgangsModul.StatusAbstandUnten = l_AbstandStatus Then
                    p_AusgangsModul.StatusAbstandUnten = l_AbstandStatus
                ElseIf l_AbstandStatus > p_AusgangsModul.StatusAbstandUnten Then
                    p_AusgangsModul.StatusAbstandUnten = l_AbstandStatus
                End If
            Next
        End If

    End Sub


#End Region

    ''' <summary>
    ''' True, wenn p_Wert_cm zwischen p_Von_cm und p_Bis_cm liegt (beide Grenzen eingeschlossen): die
    ''' Abstaende ueber 1 m bis einschliesslich 5 m (unter 100 cm ist schon vorher Kleiner1Meter).
    ''' </summary>
    Private Shared Function InBereich(ByVal p_Von_cm As Double, ByVal p_Bis_cm As Double, ByVal p_Wert_cm As Double) As Boolean
        ' Both 100 and 500 return True, so a gap of exactly 500 cm becomes
        ' Groesser1MeterKleinerGleich5Meter, and only values above 500 reach Groesser5Meter.
        Return p_Wert_cm >= p_Von_cm AndAlso p_Wert_cm <= p_Bis_cm
    End Function

End Class


End Namespace
