' Groups PV modules into connected module fields for this mounting type. The public override
' splits modules by orientation and runs the private shared overload once per orientation, using
' that orientation's gaps. The overload first rebuilds the four neighbour lists of each module by
' comparing the edges of every pair. It then repeatedly hands the first ungrouped module to
' erzeugeZusammenhaengendesFeld and wraps each returned group in a new TritonSuedAufstaenderung.
' The neighbour lists are rebuilt on every call before grouping starts.
Imports PVscout.iPVModul
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung

Imports Renvotro.Gestellsystem
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Statik
Imports Galnelio.Interface.DXF
Imports Calnovia.Montagesysteme

Namespace Renvotro.Modulfeld
Partial Public Class TritonSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld


    ''' <summary>
    ''' Returns Nothing, not an empty collection, when p_ListeModule is empty, because the result
    ''' list is only created inside the grouping loop.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                                               ByVal p_AbstandHorizontal_mm As Double,
                                                               ByVal p_AbstandVertikal_mm As Double,
                                                               ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
        ' The gaps are widened by 1 % so that modules spaced exactly at the gap, or off by
        ' rounding, still count as adjacent; a 20 mm gap becomes 20.2 mm.
        Dim Toleranz As Double = 0.01
        p_AbstandHorizontal_mm *= (1 + Toleranz)
        p_AbstandVertikal_mm *= (1 + Toleranz)

        ' Clearing every list first drops links left over from an earlier call, so only modules of
        ' this collection get linked to each other.
        For Each modul As PVModul In p_ListeModule
            modul.LinkeNachbarn = New List(Of PVModul)
            modul.RechteNachbarn = New List(Of PVModul)
            modul.ObereNachbarn = New List(Of PVModul)
            modul.UntereNachbarn = New List(Of PVModul)
        Next

        ' Every ordered pair is compared, so the cost grows with the square of the module count.
        ' Each pair is seen twice, and the Contains checks keep the lists free of duplicates.
        For Each modul1 As PVModul In p_ListeModule
            Dim links As Double = modul1.PositionInMM.X
            Dim rechts As Double = modul1.PositionInMM.X + modul1.sizeInMM.Width
            Dim oben As Double = modul1.PositionInMM.Y
            Dim unten As Double = modul1.PositionInMM.Y + modul1.sizeInMM.Height
            For Each modul2 As PVModul In p_ListeModule
                If modul1 Is modul2 Then Continue For

                Dim links_nachbar As Double = modul2.PositionInMM.X
                Dim rechts_nachbar As Double = modul2.PositionInMM.X + modul2.sizeInMM.Width
                Dim oben_nachbar As Double = modul2.PositionInMM.Y
                Dim unten_nachbar As Double = modul2.PositionInMM.Y + modul2.sizeInMM.Height

                ' modul2 is a left neighbour when its right edge lies strictly left of modul1's
                ' left edge but no farther away than the widened gap, and its top or bottom edge
                ' falls within modul1's vertical span. With modul1's left edge at 1020 and a gap
                ' of 20.2, a right edge at 1000 qualifies (1020.2 >= 1020) and one at 999 does not
                ' (1019.2).
                If rechts_nachbar + p_AbstandHorizontal_mm >= links AndAlso rechts_nachbar < links Then
                    If ((oben_nachbar >= oben AndAlso oben_nachbar <= unten) OrElse (unten_nachbar >= oben AndAlso unten_nachbar <= unten)) Then
                        If Not modul1.LinkeNachbarn.Contains(modul2) Then
                            modul1.LinkeNachbarn.Add(modul2)
                        End If
                        If Not modul2.RechteNachbarn.Contains(modul1) Then
                            modul2.RechteNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' Mirror of the left test: a module whose left edge equals modul1's right edge is
                ' not a neighbour, because the comparison is strict.
                If links_nachbar - p_AbstandHorizontal_mm <= rechts AndAlso links_nachbar > rechts Then
                    If ((oben_nachbar >= oben AndAlso oben_nachbar <= unten) OrElse (unten_nachbar >= oben AndAlso unten_nachbar <= unten)) Then
                        If Not modul1.RechteNachbarn.Contains(modul2) Then
                            modul1.RechteNachbarn.Add(modul2)
                        End If
                        If Not modul2.LinkeNachbarn.Contains(modul1) Then
                            modul2.LinkeNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' A module counts as above when its bottom lies strictly above modul1's top and
                ' within the gap. Horizontal overlap is tested by its left or right edge lying
                ' inside modul1's span.
                If unten_nachbar + p_AbstandVertikal_mm >= oben AndAlso unten_nachbar < oben Then
                    If ((links_nachbar >= links AndAlso links_nachbar <= rechts) OrElse (rechts_nachbar >= links AndAlso rechts_nachbar <= rechts)) Then
                        If Not modul1.ObereNachbarn.Contains(modul2) Then
                            modul1.ObereNachbarn.Add(modul2)
                        End If
                        If Not modul2.UntereNachbarn.Contains(modul1) Then
                            modul2.UntereNachbarn.Add(modul1)
                        End If
                    End If
                End If

                ' Unlike the test above, this one uses >=, so a module whose top equals modul1's
                ' bottom still counts as a lower neighbour.
                If oben_nachbar - p_AbstandVertikal_mm <= unten AndAlso oben_nachbar >= unten Then
                    If ((links_nachbar >= links AndAlso links_nachbar <= rechts) OrElse (rechts_nachbar >= links AndAlso rechts_nachbar <= rechts)) Then
                        If Not modul1.UntereNachbarn.Contains(modul2) Then
                            modul1.UntereNachbarn.Add(modul2)
                        End If
                        If Not modul2.ObereNachbarn.Contains(modul1) Then
                            modul2.ObereNachbarn.Add(modul1)
                        End If
                    End If
                End If
            Next
        Next

        ' Grouped modules are removed from this working copy, which leaves the caller's collection
        ' untouched.
        Dim liste_verbleibender_module As New List(Of PVModul)
        liste_verbleibender_module.AddRange(p_ListeModule)

        Dim liste_modulfelder As List(Of IModulFeld) = Nothing
        While liste_verbleibender_module.Count > 0
            Dim feld = New List(Of PVModul)
            ' Each field starts from the first module not yet grouped, and the loop ends only once
            ' every module has been removed as part of some field.
            feld = erzeugeZusammenhaengendesFeld(liste_verbleibender_module(0), feld)

            If liste_modulfelder Is Nothing Then liste_modulfelder = New List(Of IModulFeld)
            ' The cast to DatenDachzeichnung throws if the roof's drawing data has another type.
            liste_modulfelder.Add(New TritonSuedAufstaenderung(feld, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))
            For Each m In feld
                liste_verbleibender_module.Remove(m)
            Next
        End While

        Return liste_modulfelder
    End Function

    ''' <summary>
    ''' Portrait and landscape modules are grouped separately with their own gaps, so a field never
    ''' mixes orientations; portrait fields come first in the result.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        Dim LsListe_Quer As New List(Of PVModul)
        Dim LsListe_Hochkant As New List(Of PVModul)

        For Each modul In p_ListeModule
            If modul.Hochkant Then
                LsListe_Hochkant.Add(modul)
            Else
                LsListe_Quer.Add(modul)
            End If
        Next

        Dim Liste_modulfelder As New List(Of IModulFeld)

        Dim liste_Ls_hochkant_modul_feld As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(LsListe_Hochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        ' These Nothing checks cover an orientation with no modules, for which the overload
        ' returns Nothing.
        If liste_Ls_hochkant_modul_feld IsNot Nothing Then Liste_modulfelder.AddRange(liste_Ls_hochkant_modul_feld)

        Dim liste_Ls_quer_modul_feld As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(LsListe_Quer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If liste_Ls_quer_modul_feld IsNot Nothing Then Liste_modulfelder.AddRange(liste_Ls_quer_modul_feld)
        Return Liste_modulfelder
    End Function

End Class
End Namespace
