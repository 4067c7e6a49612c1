' Classifies the gaps between a TRICF module and its neighbours on each of the four sides, and
' marks some modules of the field as an interference area. AbstaendePruefen measures each gap in
' whole centimetres and sorts it into an EnumStatusAbstaende category. It stores the largest
' category found for each side on the starting module itself, so the StatusAbstand properties are
' shared state that other code reads later. BereiheImModulfeldAlsStoerbereichSetzen filters
' PvModule by fixing type, position tests and a depth-based distance to the starting module, then
' sets Bereich to Stoer on each match.
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls

Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Modulabmessungen haben sich geändert"
    ''' <summary>
    ''' The vertical spacing is used for the top and bottom sides and the horizontal spacing for
    ''' left and right, both in cm to match the _cm positions. Existing status values are not reset,
    ''' so a repeated call keeps or raises each side's category, except that a side without
    ''' neighbours is set to Groesser5Meter.
    ''' </summary>
    Private Sub AbstaendePruefen(ByVal p_AusgangsModul As PVModulTRICF, ByVal p_AbstandVertikal_cm As Double, ByVal p_AbsandHorizontal_cm As Double)

        If p_AusgangsModul.hatLinkenNachbar Then
            Dim NachbarnLinks As New List(Of PVModul)
            ' The neighbours are looped over a new list copy. Neighbours that are not PVModulTRICF
            ' are skipped, so if none qualify, the left status stays as it was.
            NachbarnLinks.AddRange(p_AusgangsModul.LinkeNachbarn)
            For Each ModulLinks In NachbarnLinks
                Dim NachbarLinks As PVModulTRICF = TryCast(ModulLinks, PVModulTRICF)

                If NachbarLinks IsNot Nothing Then
                    Dim StatusAbstand As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
                    ' Rounds the gap to whole centimetres (Math.Round rounds .5 to even) before
                    ' the ±1 cm tolerance tests.
                    Dim Abstand As Double = Math.Round(p_AusgangsModul.Left_cm - NachbarLinks.Right_cm)
                    ' The order of the tests matters. With a 2 cm spacing and a 1000 mm width,
                    ' gaps of 1 to 3 are Normal, 50 is Kleiner1Meter and 104 (2*2 + 100) is
                    ' GleichModulEinheitAbmessung. A module-unit gap under 100 cm is reported as
                    ' Kleiner1Meter, because that test comes first.
                    If Math.Abs(Abstand - p_AbsandHorizontal_cm) <= 1 Then ' cm 'normal
                        StatusAbstand = EnumStatusAbstaende.Normal
                    ElseIf Abstand < 100 Then 'kleiner 1m
                        StatusAbstand = EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(Abstand - (p_AbsandHorizontal_cm * 2 + p_AusgangsModul.Breite_mm / 10)) <= 1 Then ' cm
                        StatusAbstand = EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, Abstand) Then 'groesser 1m und kleiner 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf Abstand > 500 Then 'größer 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser5Meter
                    End If

                    ' This merges the results of several neighbours. An Unbekannt side takes the
                    ' new value; otherwise the value changes only when the new category has a
                    ' larger underlying enum value. The largest category among the left neighbours
                    ' therefore wins.
                    If p_AusgangsModul.StatusAbstandLinks = EnumStatusAbstaende.Unbekannt Then
                        p_AusgangsModul.StatusAbstandLinks = StatusAbstand
                    ElseIf p_AusgangsModul.StatusAbstandLinks = StatusAbstand Then
                        p_AusgangsModul.StatusAbstandLinks = StatusAbstand
                    ElseIf StatusAbstand > p_AusgangsModul.StatusAbstandLinks Then
                        p_AusgangsModul.StatusAbstandLinks = StatusAbstand
                    End If
                End If
            Next
        Else
            'Kein Modul Links davon -> es ist ausgerückt
            p_AusgangsModul.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter
        End If

        ' Mirrors the left side, measuring from this module's right edge to the neighbour's left
        ' edge.
        If p_AusgangsModul.hatRechtenNachbar Then
            Dim NachbarnRechts As New List(Of PVModul)
            NachbarnRechts.AddRange(p_AusgangsModul.RechteNachbarn)
            For Each ModulRechts In NachbarnRechts
                Dim NachbarRechts As PVModulTRICF = TryCast(ModulRechts, PVModulTRICF)

                If NachbarRechts IsNot Nothing Then
                    Dim StatusAbstand As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
                    Dim Abstand As Double = Math.Round(NachbarRechts.Left_cm - p_AusgangsModul.Right_cm)
                    If Math.Abs(Abstand - p_AbsandHorizontal_cm) <= 1 Then ' cm 'normal
                        StatusAbstand = EnumStatusAbstaende.Normal
                    ElseIf Abstand < 100 Then 'kleiner 1m
                        StatusAbstand = EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(Abstand - (p_AbsandHorizontal_cm * 2 + p_AusgangsModul.Breite_mm / 10)) <= 1 Then ' cm
                        StatusAbstand = EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, Abstand) Then 'groesser 1m und kleiner 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf Abstand > 500 Then 'größer 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser5Meter
                    End If

                    If p_AusgangsModul.StatusAbstandRechts = EnumStatusAbstaende.Unbekannt Then
                        p_AusgangsModul.StatusAbstandRechts = StatusAbstand
                    ElseIf p_AusgangsModul.StatusAbstandRechts = StatusAbstand Then
                        p_AusgangsModul.StatusAbstandRechts = StatusAbstand
                    ElseIf StatusAbstand > p_AusgangsModul.StatusAbstandRechts Then
                        p_AusgangsModul.StatusAbstandRechts = StatusAbstand
                    End If
                End If
            Next
        Else
            'Kein Modul ist rechts davon -> es ist ausgerückt
            p_AusgangsModul.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter
        End If

        ' Top and bottom use the vertical spacing and Laenge_mm in place of the width.
        If p_AusgangsModul.hatOberenNachbar Then
            Dim NachbarnOben As New List(Of PVModul)
            NachbarnOben.AddRange(p_AusgangsModul.ObereNachbarn)
            For Each ModulOben In NachbarnOben
                Dim NachbarOben As PVModulTRICF = TryCast(ModulOben, PVModulTRICF)

                If NachbarOben IsNot Nothing Then
                    Dim StatusAbstand As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
                    ' The gap is positive when the upper neighbour's bottom edge has a smaller
                    ' coordinate than this module's top edge.
                    Dim Abstand As Double = Math.Round(p_AusgangsModul.Top_cm - NachbarOben.Bottom_cm)
                    If Math.Abs(Abstand - p_AbstandVertikal_cm) <= 1 Then ' cm 'normal
                        StatusAbstand = EnumStatusAbstaende.Normal
                    ElseIf Abstand < 100 Then 'kleiner 1m
                        StatusAbstand = EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(Abstand - (p_AbstandVertikal_cm * 2 + p_AusgangsModul.Laenge_mm / 10)) <= 1 Then ' cm
                        StatusAbstand = EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, Abstand) Then 'groesser 1m und kleiner 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf Abstand > 500 Then 'größer 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser5Meter
                    End If

                    If p_AusgangsModul.StatusAbstandOben = EnumStatusAbstaende.Unbekannt Then
                        p_AusgangsModul.StatusAbstandOben = StatusAbstand
                    ElseIf p_AusgangsModul.StatusAbstandOben = StatusAbstand Then
                        p_AusgangsModul.StatusAbstandOben = StatusAbstand
                    ElseIf StatusAbstand > p_AusgangsModul.StatusAbstandOben Then
                        p_AusgangsModul.StatusAbstandOben = StatusAbstand
                    End If
                End If
            Next
        Else
            'Kein Modul ist oberhalb -> es ist ausgerückt
            p_AusgangsModul.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter
        End If

        ' Measured from this module's bottom edge to the lower neighbour's top edge; with no lower
        ' neighbour, the side becomes Groesser5Meter.
        If p_AusgangsModul.hatUnterenNachbar Then
            Dim NachbarnUnten As New List(Of PVModul)
            NachbarnUnten.AddRange(p_AusgangsModul.UntereNachbarn)
            For Each ModulUnten In NachbarnUnten
                Dim NachbarUnten As PVModulTRICF = TryCast(ModulUnten, PVModulTRICF)

                If NachbarUnten IsNot Nothing Then
                    Dim StatusAbstand As EnumStatusAbstaende = EnumStatusAbstaende.Unbekannt
                    Dim Abstand As Double = Math.Round(NachbarUnten.Top_cm - p_AusgangsModul.Bottom_cm)
                    If Math.Abs(Abstand - p_AbstandVertikal_cm) <= 1 Then ' cm 'normal
                        StatusAbstand = EnumStatusAbstaende.Normal
                    ElseIf Abstand < 100 Then 'kleiner 1m
                        StatusAbstand = EnumStatusAbstaende.Kleiner1Meter
                    ElseIf Math.Abs(Abstand - (p_AbstandVertikal_cm * 2 + p_AusgangsModul.Laenge_mm / 10)) <= 1 Then ' cm
                        StatusAbstand = EnumStatusAbstaende.GleichModulEinheitAbmessung
                    ElseIf liegtZwischen(100, 500, Abstand) Then 'groesser 1m und kleiner 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter
                    ElseIf Abstand > 500 Then 'größer 5 m
                        StatusAbstand = EnumStatusAbstaende.Groesser5Meter
                    End If

                    If p_AusgangsModul.StatusAbstandUnten = EnumStatusAbstaende.Unbekannt Then
                        p_AusgangsModul.StatusAbstandUnten = StatusAbstand
                    ElseIf p_AusgangsModul.StatusAbstandUnten = StatusAbstand Then
                        p_AusgangsModul.StatusAbstandUnten = StatusAbstand
                    ElseIf StatusAbstand > p_AusgangsModul.StatusAbstandUnten Then
                        p_AusgangsModul.StatusAbstandUnten = StatusAbstand
                    End If
                End If
            Next
        Else
            'Kein Modul ist unterhalb -> es ist ausgerückt
            p_AusgangsModul.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter
        End If

    End Sub
#End Region

#Region "Modulabmessungen haben sich geändert"
    ''' <summary>
    ''' Selects modules from PvModule that meet three conditions: their fixing type is not
    ''' nichtBenötigt, Nebeneinander and Untereinander with PvModule's first entry and -1 both
    ''' return Nothing, and their UntererAbstandZuModulNachNorden to the starting module is below
    ''' its Tiefe plus half of MaxValue.ObererStoerbereich. PvModule must hold at least one entry,
    ''' because Item(0) is read in the query. ToList runs the query once, before any module is
    ''' changed.
    ''' </summary>
    Private Sub BereiheImModulfeldAlsStoerbereichSetzen(ByVal p_AusgangsModul As PVModulTRICF)
        Dim SuedModul As PVModulTRICF

        'Darunterliegende Module
        Dim SüdModule = (From x In PvModule Where x.BefestigungsArt <> PVModul.enumBefestigungsArt.nichtBenötigt _
                         Where x.Nebeneinander(PvModule.Item(0), -1) Is Nothing _
                         Where x.Untereinander(PvModule.Item(0), -1) Is Nothing _
                         Where (p_AusgangsModul.Tiefe + MaxValue.ObererStoerbereich / 2) > x.UntererAbstandZuModulNachNorden(p_AusgangsModul)).ToList

        'Jetzt das ausgerückte Feld
        For Each ModulSued In SüdModule
            ' Only PVModulTRICF entries are marked; other module types in the selection keep their
            ' Bereich.
            SuedModul = TryCast(ModulSued, PVModulTRICF)
            If SuedModul IsNot Nothing Then
                SuedModul.Bereich = BasisGestellZenlalio.Bereich.Stoer
            End If
        Next

    End Sub
#End Region

End Class
End Namespace
