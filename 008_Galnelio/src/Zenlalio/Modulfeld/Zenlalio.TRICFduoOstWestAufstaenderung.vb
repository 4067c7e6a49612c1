' For one generator unit, sets construction corners and records special module areas based on the
' unit's distance status on each side (StatusAbstandOben, Unten, Links, Rechts).
' GesonderteEckBreicheSetzen picks the topmost or bottommost module and registers it through
' KonstruktionsEckeHinzufuegen as a Bereich.Eck corner. The two ZurueckgesetzteEckenDefinieren
' methods build a rectangle that reaches from the unit five row pitches down or up, widen it along
' the row, and append it to a list the caller passes ByRef, creating the list if it is Nothing.
' PruefeAbstandGroesserModul tests a side's distance against a requirement, either directly or
' through adjacent units.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Basics
Imports Galnelio.Dachzeichnung.Diverse
Imports Galnelio.Dachzeichnung.Vektoren
Imports PVscout.Gestellsystem.Zenlalio
Imports Zenlalio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Setzt die Konstruktionsecken für gesondert zu behandelnde Eckbereiche der Einheit
    ''' </summary>
    Private Sub GesonderteEckBreicheSetzen(p_Einheit As GeneratorEinheitControl)
        ' A missing unit adds no corners; an empty PV_Module collection also adds none, because
        ' Take 1 yields nothing.
        If p_Einheit Is Nothing Then Return

        ' The two If blocks are independent, so one unit can register two corners, possibly on the
        ' same module.
        If p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter AndAlso p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
            'oben
            For Each EckModul As PVModul In (From Modul As PVModul In p_Einheit.PV_Module Order By Modul.Top Take 1 Select Modul)
                ' Ordering by Top ascending makes the module with the smallest Top the corner; if
                ' several share that Top, only the first one in list order is taken.
                Me.KonstruktionsEckeHinzufuegen(SetzeEinheitenModulVektor(EckModul), BasisGestellZenlalio.Bereich.Eck)
            Next
        ElseIf p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter AndAlso p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then
            'unten
            For Each EckModul As PVModul In (From Modul As PVModul In p_Einheit.PV_Module Order By Modul.Top Descending Take 1 Select Modul)
                Me.KonstruktionsEckeHinzufuegen(SetzeEinheitenModulVektor(EckModul), BasisGestellZenlalio.Bereich.Eck)
            Next
        End If

        ' Here the left side is far (over 5 m) and the top counts as near or bordered: 1 to 5 m,
        ' under 1 m, or directly adjacent to another unit.
        If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso (p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse p_Einheit.StatusAbstandOben = EnumStatusAbstaende.Kleiner1Meter OrElse p_Einheit.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
            'oben
            For Each EckModul As PVModul In (From Modul As PVModul In p_Einheit.PV_Module Order By Modul.Top Take 1 Select Modul)
                Me.KonstruktionsEckeHinzufuegen(SetzeEinheitenModulVektor(EckModul), BasisGestellZenlalio.Bereich.Eck)
            Next
        ElseIf p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso (p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter OrElse p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.Kleiner1Meter OrElse p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung) Then
            'unten
            For Each EckModul As PVModul In (From Modul As PVModul In p_Einheit.PV_Module Order By Modul.Top Descending Take 1 Select Modul)
                ' Descending Top picks the lowest module of the unit as the corner.
                Me.KonstruktionsEckeHinzufuegen(SetzeEinheitenModulVektor(EckModul), BasisGestellZenlalio.Bereich.Eck)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Befüllt die Liste mit gesonderte Modulbereiche
    ''' </summary>
    Private Sub ZurueckgesetzteEckenDefinierenOben(p_Einheit As GeneratorEinheitControl, p_EinheitenInReihe As List(Of IGeneratorEinheit), ByRef p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))))
        ' Nothing is added when either input is missing, and a Nothing list stays Nothing in that
        ' case.
        If p_Einheit Is Nothing Then Return
        If p_EinheitenInReihe Is Nothing Then Return

        ' The list is ByRef, so a list created here is handed back to the caller and later calls
        ' append to it.
        If p_GesonderteModulbereiche Is Nothing Then
            'Liste von gesondert zu betrachtenden Modulbereichen
            p_GesonderteModulbereiche = New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)))
        End If

        Dim Top As Double
        Dim Bottom As Double
        Dim Left As Double
        Dim Right As Double
        ' Units already marked IstGesondertBehandelt add no area, even when the left distance is
        ' over 5 m.
        If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
            Top = p_Einheit.Top_cm
            ' The area reaches five row pitches below the unit's bottom edge, with the vertical
            ' gap converted from metres to cm; for example, a height of 100 cm and a gap of 0.02 m
            ' give 5 × (100 + 2) = 510 cm.
            Bottom = p_Einheit.Bottom_cm + 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
            Left = p_Einheit.Left_cm
            Right = p_Einheit.Right_cm

            ' The walk starts at the second element and widens Right for as long as the following
            ' units also have more than 5 m above them; the first unit without that ends the walk,
            ' while entries that are not GeneratorEinheitControl are skipped without ending it.
            For index As Integer = 1 To p_EinheitenInReihe.Count - 1
                Dim Einheit As GeneratorEinheitControl = TryCast(p_EinheitenInReihe(index), GeneratorEinheitControl)
                If Not Einheit Is Nothing Then
                    If Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then
                        Right = Einheit.Right_cm
                    Else
                        Exit For
                    End If
                End If
            Next
            ' In this class, the first two flags mark which side triggered the area (left or
            ' right), and the last two mark the Oben variant (True, False) or the Unten variant
            ' (False, True).
            p_GesonderteModulbereiche.Add(GesondertenBereichVermerken(p_GesonderteModulbereiche, Top, Bottom, Left, Right, True, False, True, False))
        End If

        ' This check is independent of the left one, so a unit free on both sides appends two
        ' areas, each starting again from the unit's own bounds.
        If p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
            Top = p_Einheit.Top_cm
            Bottom = p_Einheit.Bottom_cm + 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
            Left = p_Einheit.Left_cm
            Right = p_Einheit.Right_cm

            ' The walk runs backward from the second-to-last element to the first and widens Left
            ' while each unit has more than 5 m above it.
            For index As Integer = p_EinheitenInReihe.Count - 2 To 0 Step -1
                Dim Einheit As GeneratorEinheitControl = TryCast(p_EinheitenInReihe(index), GeneratorEinheitControl)
                If Not Einheit Is Nothing Then
                    If Einheit.StatusAbstandOben = EnumStatusAbstaende.Groesser5Meter Then
                        Left = Einheit.Left_cm
                    Else
                        Exit For
                    End If
                End If
            Next

            p_GesonderteModulbereiche.Add(GesondertenBereichVermerken(p_GesonderteModulbereiche, Top, Bottom, Left, Right, False, True, True, False))
        End If
    End Sub

    ''' <summary>
    ''' Befüllt die Liste mit gesonderte Modulbereiche
    ''' </summary>
    Private Sub ZurueckgesetzteEckenDefinierenUnten(p_Einheit As GeneratorEinheitControl, p_EinheitenInReihe As List(Of IGeneratorEinheit), ByRef p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))))
        If p_Einheit Is Nothing Then Return
        If p_EinheitenInReihe Is Nothing Then Return

        If p_GesonderteModulbereiche Is Nothing Then
            'Liste von gesondert zu betrachtenden Modulbereichen
            p_GesonderteModulbereiche = New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)))
        End If

        Dim Top As Double
        Dim Bottom As Double
        Dim Left As Double
        Dim Right As Double
        If p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
            ' This mirrors the Oben variant: the area reaches five row pitches upward toward
            ' smaller Top values, and the bottom edge stays at the unit's bottom.
            Top = p_Einheit.Top_cm - 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
            Bottom = p_Einheit.Bottom_cm
            Left = p_Einheit.Left_cm
            Right = p_Einheit.Right_cm

            ' The widening here depends on the distance below each unit (StatusAbstandUnten)
            ' instead of the distance above.
            For index As Integer = 1 To p_EinheitenInReihe.Count - 1
                Dim Einheit As GeneratorEinheitControl = TryCast(p_EinheitenInReihe(index), GeneratorEinheitControl)
                If Not Einheit Is Nothing Then
                    If Einheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                        Right = Einheit.Right_cm
                    Else
                        Exit For
                    End If
                End If
            Next
            ' The last two flags read False, True, which marks the Unten variant.
            p_GesonderteModulbereiche.Add(GesondertenBereichVermerken(p_GesonderteModulbereiche, Top, Bottom, Left, Right, True, False, False, True))
        End If

        If p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.Groesser5Meter AndAlso Not p_Einheit.IstGesondertBehandelt Then
            Top = p_Einheit.Top_cm - 5 * (p_Einheit.Height_cm + Me.Gestellsystem.VertikalAbstand_m(False) * 100)
            Bottom = p_Einheit.Bottom_cm
            Left = p_Einheit.Left_cm
            Right = p_Einheit.Right_cm

            ' The walk runs backward through the row and stops at the first unit whose distance
            ' below is not over 5 m.
            For index As Integer = p_EinheitenInReihe.Count - 2 To 0 Step -1
                Dim Einheit As GeneratorEinheitControl = TryCast(p_EinheitenInReihe(index), GeneratorEinheitControl)
                If Not Einheit Is Nothing Then
                    If Einheit.StatusAbstandUnten = EnumStatusAbstaende.Groesser5Meter Then
                        Left = Einheit.Left_cm
                    Else
                        Exit For
                    End If
                End If
            Next

            p_GesonderteModulbereiche.Add(GesondertenBereichVermerken(p_GesonderteModulbereiche, Top, Bottom, Left, Right, False, True, False, True))
        End If
    End Sub

    ''' <summary>
    ''' Prüft, ob die Einheit bzw. ihre angrenzenden Einheiten einen Abstand größer als die Vorgabe haben.
    ''' </summary>
    Private Function PruefeAbstandGroesserModul(p_Einheit As GeneratorEinheitControl, p_BereichModul As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende, p_BereichVorgabe As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende) As Boolean
        ' The direct test relies on the enum's ordering; when p_BereichVorgabe is
        ' Groesser1MeterKleinerGleich5Meter itself, this test can never pass, and only the
        ' neighbour checks below decide.
        If p_BereichVorgabe > EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter AndAlso p_BereichModul >= p_BereichVorgabe Then
            Return True
        End If

        ' Only the first side found directly adjacent is examined, in the order top, bottom, left,
        ' right; the neighbours across from that side are then checked on the same side for a
        ' distance of at least 1 to 5 m.
        If p_Einheit.StatusAbstandOben = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
            'oben grenzt eine Einheit an, dann die Nachbarn links und rechts pruefen
            If p_Einheit.hatLinkenNachbar AndAlso p_Einheit.LinkerNachbar.StatusAbstandOben >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
            If p_Einheit.hatRechtenNachbar AndAlso p_Einheit.RechterNachbar.StatusAbstandOben >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
        ElseIf p_Einheit.StatusAbstandUnten = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
            'unten grenzt eine Einheit an, dann die Nachbarn links und rechts pruefen
            If p_Einheit.hatLinkenNachbar AndAlso p_Einheit.LinkerNachbar.StatusAbstandUnten >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
            If p_Einheit.hatRechtenNachbar AndAlso p_Einheit.RechterNachbar.StatusAbstandUnten >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
        ElseIf p_Einheit.StatusAbstandLinks = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
            'links grenzt eine Einheit an, dann die Nachbarn oben und unten pruefen
            If p_Einheit.hatOberenNachbar AndAlso p_Einheit.ObererNachbar.StatusAbstandLinks >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
            If p_Einheit.hatUnterenNachbar AndAlso p_Einheit.UntererNachbar.StatusAbstandLinks >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
        ElseIf p_Einheit.StatusAbstandRechts = EnumStatusAbstaende.GleichModulEinheitAbmessung Then
            'rechts grenzt eine Einheit an, dann die Nachbarn oben und unten pruefen
            If p_Einheit.hatOberenNachbar AndAlso p_Einheit.ObererNachbar.StatusAbstandRechts >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
            If p_Einheit.hatUnterenNachbar AndAlso p_Einheit.UntererNachbar.StatusAbstandRechts >= EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter Then Return True
        End If

        ' The result is False when no side is directly adjacent, or when no qualifying neighbour
        ' exists.
        Return False
    End Function

End Class
End Namespace
