Imports Galnelio.PlanHelper
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung


Partial Module GestellsystemFunktionen

#Region "Dachbelegung - Funktionen zum Setzen und Bestimmen eines Punktes im Dachbereich"



    ''' <summary>
    ''' Berechne die Strecken die im Bereich der Schiene liegen.
    ''' Suche alle Module mit derselben Höhe und füge diese in einer Strecke hinzu.
    ''' Die Strecke kann über mehrere Höhen gehen.
    ''' </summary>
    ''' <param name="PvModule"></param>
    ''' <param name="posY_cm"></param>
    ''' <param name="oben"></param>
    ''' <param name="schonVerwendeteIDs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function streckenSetzenY(ByVal PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal posY_cm As Double, ByVal oben As Boolean, ByRef schonVerwendeteIDs As List(Of Integer)) As List(Of Strecke)
        Dim liste As New List(Of Strecke)
        Dim modulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each p In PvModule
            ' Only modules with no neighbour on the requested side are candidates. Their vertical
            ' extent must reach posY_cm with 10 cm slack at the top: for posY_cm = 50, a module
            ' with Top_cm 58 and Bottom_cm 150 qualifies, but one with Top_cm 61 does not.
            If oben AndAlso p.hatOberenNachbar Then
                ' skip, weil oben nicht gesetzt werden kann
            ElseIf Not oben AndAlso p.hatUnterenNachbar Then
                'skip
            ElseIf p.Top_cm <= posY_cm + 10 AndAlso p.Bottom_cm >= posY_cm Then
                modulListe.Add(p)
            End If
        Next
        'es gibt kein PV Modul, daher Rückgabe einer leeren Liste
        If modulListe.Count = 0 Then
            Return liste
        End If


        ' IDs are appended without checking earlier entries, so the caller's list can hold the
        ' same ID twice. An empty result leaves the list untouched.
        For Each m In modulListe
            schonVerwendeteIDs.Add(m.ID)
            Dim von As Double = m.Left_cm
            Dim bis As Double = m.Right_cm
            ' Only the first right neighbour that is itself a candidate widens the span. A module
            ' at 0–100 with a candidate neighbour at 100–200 gives Strecke(0, 200). Longer rows
            ' yield overlapping pieces that bildeStrecken combines.
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In m.RechteNachbarn
                If modulListe.Contains(pv) Then
                    bis = pv.Right_cm
                    Exit For
                End If
            Next
            liste.Add(New Strecke(von, bis))
        Next

        'verschmelze Strecken
        liste = Strecke.bildeStrecken(liste)

        Return liste
    End Function

    ''' <summary>
    ''' Gibt alle Strecken zurueck.
    ''' </summary>
    ''' <param name="PvModule"></param>
    ''' <param name="posX_cm"></param>
    ''' <param name="links"></param>
    ''' <param name="schonVerwendeteIDs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function streckenSetzenX(ByVal PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal posX_cm As Double, ByVal links As Boolean, ByRef schonVerwendeteIDs As List(Of Integer)) As List(Of Strecke)
        Dim liste As New List(Of Strecke)
        Dim modulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' This mirrors streckenSetzenY with the axes swapped. Candidates must span posX_cm with 10
        ' cm slack on the left, and spans run top to bottom, widened by the first lower neighbour
        ' that is a candidate.
        For Each p In PvModule
            If links AndAlso p.hatLinkenNachbar Then
                ' skip, weil links nicht gesetzt werden kann
            ElseIf Not links AndAlso p.hatRechtenNachbar Then
                'Skip
            ElseIf p.Left_cm <= posX_cm + 10 AndAlso p.Right_cm >= posX_cm Then
                modulListe.Add(p)
            End If
        Next
        'es gibt kein PV Modul, daher Rückgabe einer leeren Liste
        If modulListe.Count = 0 Then
            Return liste
        End If

        For Each m In modulListe
            schonVerwendeteIDs.Add(m.ID)
            Dim von As Double = m.Top_cm
            Dim bis As Double = m.Bottom_cm
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In m.UntereNachbarn
                If modulListe.Contains(pv) Then
                    bis = pv.Bottom_cm
                    Exit For
                End If
            Next
            liste.Add(New Strecke(von, bis))
        Next


        'verschmelze Strecken
        liste = Strecke.bildeStrecken(liste)
        Return liste
    End Function

    ''' <summary>
    ''' Selecitert die Befestigungspunkte anhand einer Schiene
    ''' </summary>
    ''' <param name="BefestigungsPunkte">Liste der Befestigungspunkte</param>
    ''' <param name="Schienen">Liste der Schienen</param>
    ''' <remarks>Änderung am 2.03.2011: es fehlte der 1. und letzte Befestigungspunkt</remarks>
    Public Sub selectiereBefestigungspunkte(ByRef BefestigungsPunkte As List(Of RafterPoint), ByVal Schienen As List(Of Rail), ByVal DachKonstruktionen As List(Of Dachkonstruktion), ByVal RoofElemente As Object, ByVal AbstandDachkonstruktion_cm As Decimal, ByVal HakenProQm As Decimal, ByVal MaximalerBefestigungsMittelabstandErsteDimension_m As Decimal, ByVal GeneratorFlaeche_m2 As Decimal, ByVal getBreiteRandbereichVertikal_m As Decimal, ByVal getHoeheRandbereichHorizontal_m As Decimal, ByVal zickzackVerlegen As Boolean, ByVal verdichteAmRandbereich As Boolean, ByVal isEinlegeSystemMitDirektAnbindungAnDK As Boolean)

        ' This compares the maximum fastening spacing in cm with two rafter spacings. For example,
        ' 1.2 m gives 120 cm, which is more than 2 × 50 cm = 100 cm, so the first branch runs.
        If MaximalerBefestigungsMittelabstandErsteDimension_m * 100 > AbstandDachkonstruktion_cm * 2 Then


            ' Only the first rafter and the first rail decide the orientation, so both lists must
            ' be non-empty or indexing throws.
            If DachKonstruktionen(0).IstVertikal <> Schienen(0).IstVertikal Then
                'Klick-und-Zack-Verlegen: Die Befestigungspunkte werden abwechselnd rechts-links-rechts...(bzw. oben-unten-obens...) angeordnet
                'Dies gilt nur für Schienensysteme, die nicht parallel verlegt werden können
                If zickzackVerlegen Then
                    ' The stride is the maximum spacing divided by two rafter spacings.
                    ' Convert.ToInt32 rounds a Decimal half to even, so 2.5 gives 2 and 3.5 gives
                    ' 4. Zigzag adds 1, and the other calls clamp to at least 1.
                    selectiereBfpZickZack(BefestigungsPunkte, Schienen, DachKonstruktionen, 1 + Convert.ToInt32(MaximalerBefestigungsMittelabstandErsteDimension_m / (AbstandDachkonstruktion_cm * 2 / 100)))
                Else
                    Call selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, DachKonstruktionen, Math.Max(Convert.ToInt32(MaximalerBefestigungsMittelabstandErsteDimension_m / (AbstandDachkonstruktion_cm * 2 / 100)), 1), RoofElemente, False, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m)
                End If

                If verdichteAmRandbereich Then
                    ' The edge zone gets half the stride, so a ratio of 4 selects every 2nd
                    ' rafter. The edge-zone filter then limits which points on those rafters are
                    ' taken.
                    Call selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, DachKonstruktionen, Math.Max(Convert.ToInt32(MaximalerBefestigungsMittelabstandErsteDimension_m / (AbstandDachkonstruktion_cm * 2 / 100) / 2), 1), RoofElemente, True, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m)
                End If

                ' The outermost points on each rail are selected, and here they are always sorted
                ' left to right, whatever the rail orientation.
                If Not isEinlegeSystemMitDirektAnbindungAnDK Then
                    'zusätzlich werden auf die Schienen alle verschoben
                    Dim gefundeneBFP As List(Of RafterPoint)
                    For Each s In Schienen
                        gefundeneBFP = BefestigungsPunkte.FindAll(Function(c As RafterPoint) (istAufSchiene(c, s)))
                        If gefundeneBFP.Count > 0 Then
                            'sortiere links nach rechts
                            gefundeneBFP.Sort(New BFMSorterVonLinksNachRechts())
                            'Markiere die Befestigungspunkte Links und Rechts
                            gefundeneBFP(0).Selected = True
                            gefundeneBFP(gefundeneBFP.Count - 1).Selected = True
                        End If
                    Next
                End If

            Else
                'DIe Schiene und die Dachkonstruktion ist gleich (beide vertikal oder beide horizontal)
                'So muss geschaut werden wo die Befestigungspunkte platziert werden können
                Call selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, DachKonstruktionen, Math.Max(Convert.ToInt32(MaximalerBefestigungsMittelabstandErsteDimension_m / (AbstandDachkonstruktion_cm * 2 / 100)), 1), RoofElemente, False, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m)
            End If

        Else
            'Dachkonstruktionen, die so dicht beeineinander sind, dass auf die DK ein Befestigungspunkt gesetzt wird, wird ein Befestigungspunkt gesetzt
            Call selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, DachKonstruktionen, Math.Max(Convert.ToInt32(MaximalerBefestigungsMittelabstandErsteDimension_m / (AbstandDachkonstruktion_cm * 2 / 100)), 1), RoofElemente, False, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m)

        End If
        'Falls weniger Befestigungspunkte vorhanden sind, als für die Berechnung vorgesehen
        'so wird jeder 2.Bfm als Befestigungspunkt gesetzt. Dieses Vorgehen wird so lange wiederholt,
        'bis die minimale Anzahl an Bfp vorhanden ist.
        Dim minimaleAnzahlBfp As Integer = 0
        ' Decimal.MaxValue means select everything. Integer.MaxValue can never be reached, so both
        ' top-up steps below run and every point ends up selected.
        If HakenProQm = Decimal.MaxValue Then
            minimaleAnzahlBfp = Integer.MaxValue
        Else
            ' This rounds up: 23.4 m² × 1.5 hooks/m² = 35.1, which gives 36 points.
            minimaleAnzahlBfp = CInt(Math.Ceiling(GeneratorFlaeche_m2 * HakenProQm))
        End If

        Dim AnzahlSelektierterBFP As Integer = 0
        For Each p In BefestigungsPunkte
            If p.Selected Then
                AnzahlSelektierterBFP += 1
            End If
        Next

        ' Nothing resets Selected, so this pass only adds to the earlier selection. It uses stride
        ' 1 with the edge-zone filter on, so inner points stay unselected except on the last
        ' rafter and at rail ends.
        If minimaleAnzahlBfp > BefestigungsPunkte.Count OrElse minimaleAnzahlBfp > AnzahlSelektierterBFP Then
            Call selectiereBfpDkkomplettFrei(BefestigungsPunkte, Schienen, DachKonstruktionen, 1, RoofElemente, True, getBreiteRandbereichVertikal_m, getHoeheRandbereichHorizontal_m)
        End If

        'Falls noch immer nicht genug BFP vorhanden sind, werden ALLE BFP selektiert
        AnzahlSelektierterBFP = 0
        For Each p In BefestigungsPunkte
            If p.Selected Then
                AnzahlSelektierterBFP += 1
            End If
        Next

        ' As a last resort every point is selected, even when fewer points exist than the minimum,
        ' in which case the minimum is still not met.
        If minimaleAnzahlBfp > BefestigungsPunkte.Count OrElse minimaleAnzahlBfp > AnzahlSelektierterBFP Then
            For Each p In BefestigungsPunkte
                p.Selected = True
            Next
        End If
    End Sub


    Public Sub selectiereBfpDkkomplettFrei(ByRef BefestigungsPunkte As List(Of RafterPoint), ByVal Schienen As List(Of Rail), ByVal DachKonstruktionen As List(Of Dachkonstruktion), ByVal p_jedeXDK As Integer, ByVal RoofElemente As Object, ByVal p_imRandbereich As Boolean, ByVal getBreiteRandbereichVertikal_m As Decimal, ByVal getHoeheRandbereichHorizontal_m As Decimal)
        ' This routine only sets Selected to True and never deselects a point.
        Dim jedeXDK As Integer = p_jedeXDK
        If DachKonstruktionen(0).IstVertikal() Then
            ' Die Befestigungspunkte sollen in alle Richtungen versetzt auf den Dachkonstruktionen liegen,
            ' Wenn die Schiene die selbe Ausrichtung haben wie die Dachkonstruktionen, dann soll jeder Befestigungspunkt auf einer Dachkonstruktion liegen und jede Schiene (bis auf die letzte) einen Befestigungspunkt durchscheinen lassen.
            ' Beispiel Dachkonstruktioen "vertikal", Schienen "vertikal" > soll ein Befestigungspunkt auf einer Dachkonstruktin liegen und auch auf einer Schiene.
            If Not Schienen Is Nothing AndAlso Schienen.Count > 0 AndAlso Schienen(0).IstVertikal Then
                ' When the rails are parallel to the rafters, the stride is overridden so that
                ' every rafter is visited.
                jedeXDK = 1
            End If
            'Selektiere alle Befestigungspunkte, die auf einer Dachkonstruktion liegen
            Dim dk As Dachkonstruktion
            ' jedeXDK must be at least 1, because with Step 0 the loop never advances.
            For i As Integer = 0 To DachKonstruktionen.Count - 1 Step jedeXDK
                dk = DachKonstruktionen(i)
                For Each bfp In BefestigungsPunkte
                    ' The comparisons are strict, so a point that only touches a rafter edge does
                    ' not count as lying on it.
                    If bfp.Right_cm > dk.left_cm AndAlso bfp.Left_cm < dk.right_cm Then
                        ' Box im Randbereich
                        If p_imRandbereich Then
                            'weiter links als der rechteste Randbereich   und   weiter rechts als der linke Randbereich
                            If Math.Abs(bfp.Left_cm - CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofLeft_mm / 10) / 100 <= getBreiteRandbereichVertikal_m OrElse (bfp.Bottom_cm - CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofTop_mm / 10) / 100 <= getBreiteRandbereichVertikal_m OrElse (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofBottom_mm / 10 - bfp.Bottom_cm) / 100 <= getBreiteRandbereichVertikal_m OrElse (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).Roofright_mm / 10 - bfp.Right_cm) / 100 <= getBreiteRandbereichVertikal_m Then
                                bfp.Selected = True
                            End If
                        Else
                            bfp.Selected = True
                        End If
                    End If
                Next
            Next
            'Selektiere alle Befestigungspunkte, die auf der letzten Dachkonstruktion liegen
            dk = DachKonstruktionen(DachKonstruktionen.Count - 1)
            For Each bfp In BefestigungsPunkte
                If bfp.Right_cm > dk.left_cm AndAlso bfp.Left_cm < dk.right_cm Then
                    bfp.Selected = True
                End If
            Next
        Else
            ' Horizontale Anordnung der Befestigungspunkte
            If Not Schienen Is Nothing AndAlso Schienen.Count > 0 AndAlso Not Schienen(0).IstVertikal Then
                jedeXDK = 1
            End If
            Dim dk As Dachkonstruktion
            For i As Integer = 0 To DachKonstruktionen.Count - 1 Step jedeXDK
                dk = DachKonstruktionen(i)
                For Each bfp In BefestigungsPunkte
                    ' Horizontal rafters are matched on their vertical extent, with the same
                    ' strict overlap rule as in the vertical case.
                    If bfp.Bottom_cm > dk.top_cm(True) AndAlso bfp.Top_cm < dk.Bottom_cm(True) Then
                        If p_imRandbereich Then
                            'weiter links als der rechteste Randbereich   und   weiter rechts als der linke Randbereich
                            If Math.Abs(bfp.Left_cm - CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofLeft_mm / 10) / 100 <= getBreiteRandbereichVertikal_m OrElse (bfp.Bottom_cm - CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofTop_mm / 10) / 100 <= getBreiteRandbereichVertikal_m OrElse (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RoofBottom_mm / 10 - bfp.Bottom_cm) / 100 <= getBreiteRandbereichVertikal_m OrElse (CType(RoofElemente, Galnelio.Dachzeichnung.RoofElemente).Roofright_mm / 10 - bfp.Right_cm) / 100 <= getBreiteRandbereichVertikal_m Then
                                bfp.Selected = True
                            End If
                        Else
                            bfp.Selected = True
                        End If
                    End If
                Next
            Next

            'Selektiere alle Befestigungspunkte, die auf der letzten Dachkonstruktion liegen
            dk = DachKonstruktionen(DachKonstruktionen.Count - 1)
            For Each bfp In BefestigungsPunkte
                If bfp.Bottom_cm > dk.top_cm(True) AndAlso bfp.Top_cm < dk.Bottom_cm(True) Then
                    bfp.Selected = True
                End If
            Next
        End If

        'Danach wird auch immer noch der erste bzw. letzte Befestigungspunkt, der auf einer Schiene liegen soll.
        Dim gefundeneBFP As List(Of RafterPoint)
        ' Each rail keeps its first and last point, ordered along the rail's own direction,
        ' regardless of the stride or the edge-zone filter. Schienen must not be Nothing here.
        For Each s In Schienen
            gefundeneBFP = New List(Of RafterPoint)
            If s.istHorizontal Then
                gefundeneBFP = BefestigungsPunkte.FindAll(Function(c As RafterPoint) (istAufSchiene(c, s)))
                gefundeneBFP.Sort(New BFMSorterVonLinksNachRechts())
            Else
                gefundeneBFP = BefestigungsPunkte.FindAll(Function(c As RafterPoint) (istAufSchiene(c, s)))
                gefundeneBFP.Sort(New BFMSorterVonObenNachUnten())
            End If
            If gefundeneBFP.Count > 0 Then
                'Markiere die Befestigungspunkte nach oben und unten, links und rechts
                gefundeneBFP(0).Selected = True
                gefundeneBFP(gefundeneBFP.Count - 1).Selected = True
            End If
        Next

    End Sub

#End Region

End Module
