' Groups generator units on a roof drawing into connected module fields for an east-west mounting,
' and answers neighbour questions about single modules. The grouping first widens the horizontal
' and vertical gap limits by the expansion-joint tolerance and a 5 % buffer. It then clears and
' rebuilds the four neighbour links of every unit. Next it repeatedly seeds a group from the first
' unassigned unit, gathers every unit reachable through those links, turns the group's distinct
' modules into one field, and drops the group from the pending list. The neighbour links are
' shared mutable state on the units, so the whole linking pass must finish before grouping starts.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports GalneLio.Interface

Imports PVscout.Gestellsystem.Zenlalio
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Imports Zenlalio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' True when ModuleOben returns at least one entry for the reference module within the
        ''' given list; the answer rests entirely on that helper's count.
        ''' </summary>
        Private Function hatReferenzModulObenModule(ByVal p_listeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_referenzModul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Return ModuleOben(p_listeModule, p_referenzModul).Count > 0
        End Function

        ''' <summary>
        ''' Same pattern as the upper check, using ModuleUnten.
        ''' </summary>
        Private Function hatReferenzModulUntenModule(ByVal p_listeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_referenzModul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Return ModuleUnten(p_listeModule, p_referenzModul).Count > 0
        End Function

        ''' <summary>
        ''' Same pattern, using ModuleLinks.
        ''' </summary>
        Private Function hatReferenzModulLinksModule(ByVal p_listeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_referenzModul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Return ModuleLinks(p_listeModule, p_referenzModul).Count > 0
        End Function

        ''' <summary>
        ''' Same pattern, using ModuleRechts.
        ''' </summary>
        Private Function hatReferenzModulRechtsModule(ByVal p_listeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_referenzModul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Return ModuleRechts(p_listeModule, p_referenzModul).Count > 0
        End Function

        ''' <summary>
        ''' Flattens the modules of all units into one list in first-seen order. The Contains check
        ''' keeps a module that belongs to two units from being listed twice, and an empty input
        ''' gives an empty list.
        ''' </summary>
        Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim pvmodule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)()
            For Each pveinheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In feld
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In pveinheit.PV_Module
                    If Not pvmodule.Contains(modul) Then
                        pvmodule.Add(modul)
                    End If
                Next
            Next
            Return pvmodule
        End Function

        ' * Erzeugt ein oder mehrere Modulfelder aus der Liste aller Modulfelder.
        ' * Dabei werden zusammenhängende Teilfelder zusammengefasst.
        ' * Unter zusammenhängenden Teilfeldern werden Felder mit einem Spalt kleiner oder gleich der Schieneneinbaubreite verstanden.
        ' 
        ' * @param pvGeneratorEinheiten Liste der Generatoreinheiten
        ' * @param p_AbstandHorizontal_mm Abstand zwischen zwei Generatoreinheiten
        ' * @param p_AbstandVertikal_mm Abstand zwischen zwei Generatoreinheitenreihen
        ' * @return Liste der Modulfelder
        ' 
        Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of GeneratorEinheitControl), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_ToleranzDehnfugeHorizontal_mm As Double, ByVal p_ToleranzDehnfugeVertikal_mm As Double) As ICollection(Of IModulFeld)
            'each panel gap that is at least this percentage bigger than the required gaps, get’s split
            Dim pufferProzentGroessereSplitAbstaende As Double = 0.05
            'point must touch panel at least 2 cm
            Dim Panel_Haltbarkeitsabstand_cm As Single = 2

            ' The tolerance is added before scaling, so the buffer also enlarges it. Example: a 20
            ' mm gap with 10 mm tolerance becomes (20 + 10) * 1.05 = 31.5 mm.
            p_AbstandHorizontal_mm += p_ToleranzDehnfugeHorizontal_mm
            p_AbstandHorizontal_mm *= (1 + pufferProzentGroessereSplitAbstaende)

            p_AbstandVertikal_mm += p_ToleranzDehnfugeVertikal_mm
            p_AbstandVertikal_mm *= (1 + pufferProzentGroessereSplitAbstaende)

            'reset neighborhood
            For Each einheit As GeneratorEinheitControl In pvGeneratorEinheiten
                ' All links are cleared before any are set, because the next loop also writes
                ' back-links into other units; leftover links from an earlier call would otherwise
                ' join unrelated fields.
                einheit.LinkerNachbar = Nothing
                einheit.RechterNachbar = Nothing
                einheit.ObererNachbar = Nothing
                einheit.UntererNachbar = Nothing
            Next

            For Each pveinheit As GeneratorEinheitControl In pvGeneratorEinheiten
                ' Edges are kept in cm, so they are multiplied by 10 to be compared with the
                ' millimetre gap limits.
                Dim linke_kante = pveinheit.Left_cm * 10
                Dim rechte_kante = pveinheit.Right_cm * 10
                Dim obere_kante = pveinheit.Top_cm * 10
                Dim untere_kante = pveinheit.Bottom_cm * 10


                'kante link
                Dim linkeAbstand = pvGeneratorEinheiten.Where(Function(v) v.Right_cm * 10 <= linke_kante AndAlso v.Right_cm * 10 > linke_kante - p_AbstandHorizontal_mm AndAlso (IntersectsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.horizontal) OrElse ContainsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.horizontal))).OrderByDescending(Function(v) v.Right_cm * 10).Take(1)
                ' The query holds at most one unit. Its right edge must lie at or left of this
                ' left edge but closer than the widened limit, and it must overlap this unit by at
                ' least 2 cm vertically. With the nearest candidate taken first, a left edge of
                ' 1000 mm and a limit of 31.5 mm accept right edges in (968.5, 1000].
                Dim linkeAbstandEinheit = From e In linkeAbstand Select e
                Dim pvLinkerNachbar = linkeAbstandEinheit.FirstOrDefault()
                If pvLinkerNachbar IsNot Nothing Then
                    ' Links are set in both directions, so a later unit can overwrite a back-link
                    ' set earlier. If two units pick the same left neighbour, that neighbour's
                    ' RechterNachbar ends up as whichever unit was processed last.
                    pveinheit.LinkerNachbar = pvLinkerNachbar
                    pvLinkerNachbar.RechterNachbar = pveinheit
                End If

                'kante rechts
                Dim rechteAbstand = pvGeneratorEinheiten.Where(Function(v) v.Left_cm * 10 >= rechte_kante AndAlso v.Left_cm * 10 < rechte_kante + p_AbstandHorizontal_mm AndAlso (IntersectsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.horizontal) OrElse ContainsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.horizontal))).OrderBy(Function(v) v.Left_cm * 10).Take(1)
                Dim rechteAbstandEinheit = From e In rechteAbstand Select e
                ' Mirror of the left search: the candidate's left edge lies at or beyond this
                ' right edge, within the limit, and the smallest one wins.
                Dim pvRechterNachbar = rechteAbstandEinheit.FirstOrDefault()
                If pvRechterNachbar IsNot Nothing Then
                    pveinheit.RechterNachbar = pvRechterNachbar
                    pvRechterNachbar.LinkerNachbar = pveinheit
                End If

                'kante Oben
                Dim obereAbstand = pvGeneratorEinheiten.Where(Function(v) v.Bottom_cm * 10 <= obere_kante AndAlso v.Bottom_cm * 10 > obere_kante - p_AbstandVertikal_mm AndAlso (IntersectsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.vertikal) OrElse ContainsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.vertikal))).OrderByDescending(Function(v) v.Bottom_cm * 10).Take(1)
                Dim obereAbstandEinheit = From e In obereAbstand Select e
                ' Vertical search: the candidate's bottom lies at or above this top within the
                ' vertical limit, overlap is checked in vertical mode, and the largest bottom
                ' wins.
                Dim pvOberer = obereAbstandEinheit.FirstOrDefault()
                If pvOberer IsNot Nothing Then
                    pveinheit.ObererNachbar = pvOberer
                    pvOberer.UntererNachbar = pveinheit
                End If

                'kante unten
                Dim unterenAbstand = pvGeneratorEinheiten.Where(Function(v) v.Top_cm * 10 >= untere_kante AndAlso v.Top_cm * 10 < untere_kante + p_AbstandVertikal_mm AndAlso (IntersectsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.vertikal) OrElse ContainsMinimum(v, pveinheit, Panel_Haltbarkeitsabstand_cm, enumRichtung.vertikal))).OrderBy(Function(v) v.Top_cm * 10).Take(1)
                Dim unterenAbstandEinheit = From e In unterenAbstand Select e
                ' The lower neighbour is the unit with the smallest top at or below this bottom,
                ' within the vertical limit.
                Dim pvUnterer = unterenAbstandEinheit.FirstOrDefault()
                If pvUnterer IsNot Nothing Then
                    pveinheit.UntererNachbar = pvUnterer
                    pvUnterer.ObererNachbar = pveinheit
                End If

            Next

            ' A copy, so removing assigned units leaves the caller's collection untouched. Its
            ' order decides which unit seeds each field.
            Dim pvEinheitenOhneFeldZuweisung = New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)

            ' Stays Nothing when no units are passed in, so an empty input returns Nothing rather
            ' than an empty list.
            Dim listeModulFelder As ICollection(Of IModulFeld) = Nothing
            While pvEinheitenOhneFeldZuweisung.Count > 0
                Dim zusammenhaengendeEinheiten As New List(Of IGeneratorEinheit)()
                zusammenhaengendeEinheiten = erzeugeZusammenhaengendesFeld(pvEinheitenOhneFeldZuweisung(0), zusammenhaengendeEinheiten)
                ' A back-link may have been replaced, so units that link into the field are added too.
                Dim verbundeneEinheit = findeVerbundeneEinheit(pvEinheitenOhneFeldZuweisung, zusammenhaengendeEinheiten)
                ' Each pass adds at least the unit just found, and the pending list is finite, so
                ' the loop ends once no outside unit points into the group.
                While verbundeneEinheit IsNot Nothing
                    zusammenhaengendeEinheiten = erzeugeZusammenhaengendesFeld(verbundeneEinheit, zusammenhaengendeEinheiten)
                    verbundeneEinheit = findeVerbundeneEinheit(pvEinheitenOhneFeldZuweisung, zusammenhaengendeEinheiten)
                End While
                If listeModulFelder Is Nothing Then
                    listeModulFelder = New List(Of IModulFeld)()
                End If
                ' Each connected group becomes one field. r_dach is only read here.
                ' Die Felder rechnen mit TRICF-Modulen (convert), wie das Süd-Feld sie aus den Modulen der Zeichnung erzeugt.
                listeModulFelder.Add(New TRICFboxOstWestAufstaenderung(PVscout.Gestellsystem.Zenlalio.Helper.erzeugePVModulTRICFSued(getModuleAusGeneratorEinheiten(zusammenhaengendeEinheiten)).Cast(Of Galnelio.Dachzeichnung.Controls.PVModul).ToList(), r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each pvZusammengehoerendeEinheit As IGeneratorEinheit In zusammenhaengendeEinheiten
                    ' Removing the whole group ensures each unit lands in exactly one field and
                    ' the outer loop shrinks every round.
                    pvEinheitenOhneFeldZuweisung.Remove(pvZusammengehoerendeEinheit)
                Next pvZusammengehoerendeEinheit
            End While

            ' One field per connected group, in the order the groups were seeded.
            Return listeModulFelder

        End Function


        ''' <summary>
        ''' Erzeugt aus einer Generatoreinheit ein zusammenhängendes Teilfeld
        ''' </summary>
        ''' <param name="pvGeneratoreinheit">Generatoreinheit</param>
        ''' <param name="p_ZusamemnHaengendeeinheiten">Einheit der zusammenhängende Felder</param>
        ''' <returns>Generatoreinheiten eines zusammenhängenden Teilfeldes</returns>
        Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal pvGeneratoreinheit As GeneratorEinheitControl, ByVal p_ZusamemnHaengendeeinheiten As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)
            ' Depth-first walk that fills the given list in place and also returns it. Each
            ' neighbour is added before the recursive call, so a cycle such as A right of B and B
            ' left of A stops at the Contains check. Recursion depth grows with the size of the
            ' field.
            If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then
                p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
            End If
            ' Only links leading out of this unit are followed; a unit that merely points into the
            ' group without being pointed back to is picked up later by findeVerbundeneEinheit.
            If pvGeneratoreinheit.hatLinkenNachbar Then
                Dim pvLinkerNachbar = pvGeneratoreinheit.LinkerNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(pvLinkerNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(pvLinkerNachbar)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(pvLinkerNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatRechtenNachbar Then
                Dim pvRechterNachbar = pvGeneratoreinheit.RechterNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(pvRechterNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(pvRechterNachbar)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(pvRechterNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatOberenNachbar Then
                Dim pvObererNachbar = pvGeneratoreinheit.ObererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(pvObererNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(pvObererNachbar)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(pvObererNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatUnterenNachbar Then
                Dim pvUntererNachbar = pvGeneratoreinheit.UntererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(pvUntererNachbar) Then
                    p_ZusamemnHaengendeeinheiten.Add(pvUntererNachbar)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(pvUntererNachbar, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            Return p_ZusamemnHaengendeeinheiten
        End Function


        Private Shared Function findeVerbundeneEinheit(ByVal p_einheiten As List(Of IGeneratorEinheit), ByVal p_feld As List(Of IGeneratorEinheit)) As GeneratorEinheitControl
            ' Returns the first pending unit outside the field whose link in any of the four
            ' directions points at a field member, or Nothing if there is none. Entries that are
            ' not GeneratorEinheitControl are skipped by OfType.
            Return p_einheiten.OfType(Of GeneratorEinheitControl)().FirstOrDefault(Function(e) Not p_feld.Contains(e) AndAlso (p_feld.Contains(e.LinkerNachbar) OrElse p_feld.Contains(e.RechterNachbar) OrElse p_feld.Contains(e.ObererNachbar) OrElse p_feld.Contains(e.UntererNachbar)))
        End Function

        ''' <summary>
        ''' Casts every module to PVModulTRICF, keeping the input order. The first module of another
        ''' type throws, and the partly built list is discarded; an empty input gives an empty list.
        ''' </summary>
        Private Shared Function convert(ByVal pvmodule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)) As List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            Dim modul As New List(Of Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In pvmodule
                If TypeOf pvm Is Zenlalio.Dachzeichnung.Controls.PVModulTRICF Then
                    modul.Add(TryCast(pvm, Zenlalio.Dachzeichnung.Controls.PVModulTRICF))
                Else
                    Throw New System.Exception("Die Modulliste enthält ausschließlich TRICF Module")
                End If
            Next pvm
            Return modul
        End Function

    End Class

End Namespace
