' Lays out the mounting rails of a single-layer module field and derives its fixing points, hook
' selection, cantilever checks and bill-of-materials counts from them. setzeGestellsystem is the
' full rebuild: it clears the field's rails and points, builds rails per module row or column with
' setzeSchienenMontageSchiene, then places fixing points where rails cross roof members, selects
' hooks, checks cantilevers and flags faulty modules. schienenVerlaengern reruns the later steps
' after rails were extended at one module edge. The Schienen and BefestigungsPunkte lists are
' shared state across all these steps, and the later steps expect rails to exist first.
Imports PVscout.Gestellsystem
Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ
Imports dz = Galnelio.Dachzeichnung

Namespace Zenlalio.Modulfeld
Partial Public Class Einlagig
    Inherits StatischesModulfeld


    ''' <summary>
    ''' Extends rails at the edge of p_Modul facing p_Richtung, then rebuilds the fixing points and
    ''' hook selection from scratch against only the roof members near this field.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        Dim UebrigeModule As New List(Of PVModul)
        Dim ModuleGleicheKante As New List(Of PVModul)

        ' Fills ModuleGleicheKante with the roof's modules that share p_Modul's edge in that
        ' direction; UebrigeModule gets the rest and is not used further here.
        Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, ModuleGleicheKante, UebrigeModule)

        Dim h As New List(Of PVModul)

        For Each kantenModul As PVModul In ModuleGleicheKante
            ' The module is looked up again by ID so that the instance held by this field is the
            ' one tested and changed.
            Dim modul As PVModul = Me.getModul(kantenModul.ID)
            If Me.istModulRelevantZumVerlaengern(modul, p_Richtung) Then
                h.Add(modul)
            End If
        Next

        Dim KoriegierenMoeglich As Boolean = Me.DachKonstruktionenAusrichtungVertikal

        ' The field containing the first relevant module, passed on to the overhang correction;
        ' any exception from the lookup leaves it as Nothing.
        Dim ueberstand As ModulField = Nothing

        If h IsNot Nothing AndAlso h.Count > 0 Then
            Dim index As Integer = -1

            index = Me.RoofElemente.getModulFeldID(h(0).ID)

            Try
                ueberstand = Me.RoofElemente.ListeModulFelder(index)
            Catch ex As Exception

            End Try
        End If

        ' This must come before the next call, which reads DachKonstruktionen(0).
        If Me.DachKonstruktionen.Count = 0 Then Exit Sub
        ' The end-clamp distance is handed over in centimetres (metres × 100).
        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(h, p_Richtung, Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, KoriegierenMoeglich, Me.Gestellsystem.EndklemmAbstand_m * 100, ueberstand)

        ' After the correction, the modules whose rails were extended no longer count as faulty.
        For Each modul As PVModul In h
            modul.HasError = False
        Next

        ' Collects roof members of the same type as the first member that lie within this field's
        ' extent, widened by the member spacing, with 1 cm slack; vertical members are tested on
        ' left/right, horizontal ones on top/bottom.
        Dim DachKonstruktionen As List(Of Controls.Dachkonstruktion) = New List(Of Controls.Dachkonstruktion)
        For Each dk As Controls.Dachkonstruktion In Me.RoofElemente.GesamteDachkonstruktionAufDach
            If dk.ArtDerDachkonstruktion <> Me.DachKonstruktionen(0).ArtDerDachkonstruktion Then Continue For

            If Me.DachKonstruktionenAusrichtungVertikal Then
                ' Example: Links_m = 2 and AbstandDK_cm = 80 give a left bound of 120 cm, so a
                ' member at left_cm = 119.5 passes because 119.5 + 1 ≥ 120.
                If dk.left_cm + 1 >= Me.Links_m * 100 - Me.AbstandDK_cm AndAlso Me.Rechts_m * 100 + Me.AbstandDK_cm >= dk.right_cm - 1 AndAlso dk.IstVertikal Then
                    DachKonstruktionen.Add(dk)
                End If
            Else
                If dk.top_cm(True) + 1 >= Me.Oben_m * 100 - Me.AbstandDK_cm AndAlso Me.Unten_m * 100 + Me.AbstandDK_cm >= dk.Bottom_cm(True) - 1 AndAlso dk.istHorizontal Then
                    DachKonstruktionen.Add(dk)
                End If
            End If
        Next

        ' Cleared so that the crossing points below replace, rather than add to, the points from
        ' the previous layout.
        Me.BefestigungsPunkte.Clear()

        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.DatenZeichnung.BreiteDachkonstruktion_cm)

        ' Selection works on the filtered member list, not on every member of the roof.
        Me.DachhakenSelecktieren(DachKonstruktionen)

        Me.kragArmPruefen()

    End Sub

    ''' <summary>
    ''' Creates one or more rails along each rail line, splitting long runs at expansion joints.
    ''' Rail lines run horizontally (one pair per module row) when schienenrichtung_quer is set, and
    ''' vertically (one pair per module column) otherwise. Module geometry is in millimetres; rail
    ''' positions and sizes are passed in centimetres (mm / 10, m × 100).
    ''' </summary>
    Public Sub setzeSchienenMontageSchiene(ByRef Schienen As List(Of Controls.Rail), ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Controls.ModulSpalte)), ByVal ModulReihenVonOben As SortedDictionary(Of Double, List(Of Controls.ModulReihe)), ByVal EndklemmAbstand_m As Decimal, ByVal Schienenbreite_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As Galnelio.Dachzeichnung.RoofElemente, ByVal schienenrichtung_quer As Boolean, ByVal p_toleranz_m As Decimal, ByVal p_SchienenEinrueckungProzent As Double)

        'Erzeuge Schienen in Modulfeldbereichen
        If (schienenrichtung_quer) Then
            'Horizontal
            Dim moduleHoehen As List(Of Double) = New List(Of Double)
            moduleHoehen.AddRange(ModulReihenVonOben.Keys)

            Dim lineById As Dictionary(Of Double, List(Of dz.Strecke)) = New Dictionary(Of Double, List(Of dz.Strecke))

            For iModule = 0 To moduleHoehen.Count - 1 Step +1

                For Each ModulReihe As Controls.ModulReihe In ModulReihenVonOben(moduleHoehen(iModule))

                    ' Rail length is the row length plus an end-clamp allowance at both ends plus
                    ' the tolerance. Example: Laenge_mm 3000, EndklemmAbstand_m 0.02, p_toleranz_m
                    ' 0.01 gives 3000 + 50 = 3050 mm.
                    Dim modulBreite As Double = ModulReihe.Laenge_mm + (EndklemmAbstand_m * 2 + p_toleranz_m) * 1000

                    'Einrücken wegen EndklemmKlemmWirkLänge
                    Dim obereKante As Double = moduleHoehen(iModule) + ModulReihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100
                    ' Both rails are inset from the row's top and bottom by the same percentage of
                    ' the row height. Example: Hoehe_mm 1000 and 20 % put them 200 mm and 800 mm
                    ' below the row's top key.
                    Dim unterekante As Double = moduleHoehen(iModule) + ModulReihe.Hoehe_mm - ModulReihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100

                    ' Zentrieren
                    Dim startX As Double = (ModulReihe.X_Links_mm + ModulReihe.X_Rechts_mm) / 2 - modulBreite / 2
                    ' The rail is centred on the row, so the allowance overhangs both ends
                    ' equally: with the numbers above and a row from 0 to 3000, it runs from −25
                    ' to 3025 mm.
                    Dim endX As Double = startX + modulBreite

                    ' Lines are keyed by their exact Double position, so rows whose edges fall on
                    ' the same value share one line, while values that differ only by rounding
                    ' stay separate.
                    If Not lineById.ContainsKey(obereKante) Then lineById.Add(obereKante, New List(Of dz.Strecke))
                    lineById(obereKante).Add(New dz.Strecke(startX, endX))

                    If Not lineById.ContainsKey(unterekante) Then lineById.Add(unterekante, New List(Of dz.Strecke))
                    lineById(unterekante).Add(New dz.Strecke(startX, endX))

                Next
            Next

            For Each lineid As KeyValuePair(Of Double, List(Of dz.Strecke)) In lineById
                ' optimiere strecken

                Dim strecken As List(Of dz.Strecke) = dz.Strecke.bildeStrecken(lineid.Value)

                For Each stre As dz.Strecke In strecken
                    ' Only a segment longer than the spacing before the first joint is split;
                    ' shorter segments, or all segments when joints are off in X, become one rail
                    ' each.
                    If Me.Gestellsystem.Dehnungsfuge.istXAktiv AndAlso stre.Laenge > System.Convert.ToDouble(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm) Then
                        Dim PositionFirstSchiene As New PointF(stre.Start / 10, lineid.Key / 10)
                        Dim SizeSchieneErste As New SizeF(stre.Laenge / 10, Schienenbreite_m * 100)

                        ' wieviele Zwischenschienen benötige ich.
                        Dim bel_lk As Integer = CInt(System.Math.Ceiling(stre.Laenge / System.Convert.ToDouble(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm))) - 1

                        Dim loopStream As Double = stre.Laenge

                        For modIterator = 0 To (bel_lk - 1) Step +1

                            Dim PositionZwischenSchiene As New PointF((stre.Start + System.Convert.ToDouble((Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm) * modIterator)) / 10, lineid.Key / 10)
                            Dim sizeSchieneZwischen As New SizeF(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10, Schienenbreite_m * 100)

                            'Streckenverkürzung berücksichtigen

                            Dim zwischenSchiene As New Controls.Rail(PositionZwischenSchiene, skalierungsFaktor, RoofElemente, sizeSchieneZwischen, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                            zwischenSchiene.Selected = True
                            Schienen.Add(zwischenSchiene)

                            ' loopStream tracks what is left for the last rail after each A + B
                            ' step.
                            loopStream -= (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm)

                        Next

                        ' In the 30000 mm example, the last rail starts at 2 × 12050 = 24100 and
                        ' is 30000 − 24100 = 5900 mm long.
                        Dim PositionLetzteSchiene As New PointF((stre.Start + System.Convert.ToDouble((Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.xBreite_mm) * bel_lk)) / 10, lineid.Key / 10)
                        Dim SizeSchieneLetzte As New SizeF(loopStream / 10, Schienenbreite_m * 100)

                        Dim letzteSchiene As New Controls.Rail(PositionLetzteSchiene, skalierungsFaktor, RoofElemente, SizeSchieneLetzte, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                        letzteSchiene.Selected = True
                        Schienen.Add(letzteSchiene)
                    Else

                        ' Unsplit case: one rail covers the whole segment.
                        Dim PositionFirstSchiene As New PointF(stre.Start / 10, lineid.Key / 10)
                        Dim SizeSchieneErste As New SizeF(stre.Laenge / 10, Schienenbreite_m * 100)

                        Dim SchieneObere As New Controls.Rail(PositionFirstSchiene, skalierungsFaktor, RoofElemente, SizeSchieneErste, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                        SchieneObere.Selected = True
                        Schienen.Add(SchieneObere)

                    End If

                Next

            Next

        Else

            'vertikal

            Dim moduleBreiten As List(Of Double) = New List(Of Double)
            moduleBreiten.AddRange(ModulSpaltenVonLinks.Keys)

            Dim lineById As Dictionary(Of Double, List(Of dz.Strecke)) = New Dictionary(Of Double, List(Of dz.Strecke))

            For iModule = 0 To moduleBreiten.Count - 1 Step +1

                For Each ModulSpalte As Controls.ModulSpalte In ModulSpaltenVonLinks(moduleBreiten(iModule))

                    ' Column rails differ from the row case: no tolerance is added to the length,
                    ' and the inset is a fixed 20 % of ElementBreite_mm rather than
                    ' p_SchienenEinrueckungProzent.
                    Dim modulHoehe As Double = (ModulSpalte.Laenge_mm + EndklemmAbstand_m * 2 * 1000)

                    'Einrücken wegen EndklemmKlemmWirkLänge
                    Dim obereKante As Double = moduleBreiten(iModule) + ModulSpalte.ElementBreite_mm * 0.2
                    Dim unterekante As Double = moduleBreiten(iModule) + ModulSpalte.ElementBreite_mm - ModulSpalte.ElementBreite_mm * 0.2

                    ' Zentrieren
                    Dim startY As Double = (ModulSpalte.Y_Oben_mm + ModulSpalte.Y_Unten_mm) / 2 - modulHoehe / 2
                    Dim endY As Double = startY + modulHoehe


                    If Not lineById.ContainsKey(obereKante) Then lineById.Add(obereKante, New List(Of dz.Strecke))
                    lineById(obereKante).Add(New dz.Strecke(startY, endY))

                    If Not lineById.ContainsKey(unterekante) Then lineById.Add(unterekante, New List(Of dz.Strecke))
                    lineById(unterekante).Add(New dz.Strecke(startY, endY))

                Next
            Next

            For Each lineid As KeyValuePair(Of Double, List(Of dz.Strecke)) In lineById

                Dim strecken As List(Of dz.Strecke) = dz.Strecke.bildeStrecken(lineid.Value)

                For Each stre As dz.Strecke In strecken

                    ' Same joint splitting as the horizontal case, using the Y joint settings and
                    ' swapping the position and size axes.
                    If Me.Gestellsystem.Dehnungsfuge.istYAktiv AndAlso stre.Laenge > System.Convert.ToDouble(Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm) Then

                        Dim PositionFirstSchiene As New PointF(lineid.Key / 10, stre.Start / 10)
                        Dim SizeSchieneErste As New SizeF(Schienenbreite_m * 100, stre.Laenge / 10)


                        ' wieviele Zwischenschienen benötige ich.
                        Dim bel_lk As Integer = CInt(System.Math.Ceiling(stre.Laenge / System.Convert.ToDouble(Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm))) - 1


                        Dim loopStream As Double = stre.Laenge
                        For modIterator = 0 To (bel_lk - 1) Step +1

                            Dim PositionZwischenSchiene As New PointF(lineid.Key / 10, (stre.Start + System.Convert.ToDouble((Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm) * modIterator)) / 10)
                            Dim sizeSchieneZwischen As New SizeF(Schienenbreite_m * 100, Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm / 10)

                            'Streckenverkürzung berücksichtigen

                            Dim zwischenSchiene As New Controls.Rail(PositionZwischenSchiene, skalierungsFaktor, RoofElemente, sizeSchieneZwischen, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                            zwischenSchiene.Selected = True
                            Schienen.Add(zwischenSchiene)

                            loopStream -= (System.Convert.ToDouble(Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm))
                        Next

                        Dim PositionLetzteSchiene As New PointF(lineid.Key / 10, (stre.Start + System.Convert.ToDouble((Me.Gestellsystem.Dehnungsfuge.YAbstandBeginnNach_mm + Me.Gestellsystem.Dehnungsfuge.yBreite_mm) * bel_lk)) / 10)
                        Dim SizeSchieneLetzte As New SizeF(Schienenbreite_m * 100, (loopStream) / 10)


                        Dim letzteSchiene As New Controls.Rail(PositionLetzteSchiene, skalierungsFaktor, RoofElemente, SizeSchieneLetzte, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                        letzteSchiene.Selected = True
                        Schienen.Add(letzteSchiene)
                    Else
                        Dim PositionFirstSchiene As New PointF(lineid.Key / 10, stre.Start / 10)
                        Dim SizeSchieneErste As New SizeF(Schienenbreite_m * 100, stre.Laenge / 10)


                        Dim SchieneObere As New Controls.Rail(PositionFirstSchiene, skalierungsFaktor, RoofElemente, SizeSchieneErste, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                        SchieneObere.Selected = True
                        Schienen.Add(SchieneObere)
                    End If


                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the whole frame system of this field from its current modules.
    ''' </summary>
    Public Overrides Sub setzeGestellsystem()

        ' Rails are laid across the members: horizontal rails when the members run vertically.
        Dim schienenrichtung_quer As Boolean = Me.DachKonstruktionenAusrichtungVertikal

        If Me.Gestellsystem IsNot Nothing AndAlso Me.Gestellsystem.Dehnungsfuge Is Nothing Then
            ' Gives a frame system with no joint settings a default Dehnungsfuge, so the rail
            ' builder can read its fields.
            Me.Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50D, 50D, 12000D, 12000D)
        End If

        'Altlasten vom Gestellsystem beseitigen
        Me.Schienen.Clear()
        ' Both lists are emptied first, so an early exit below leaves the field with no rails or
        ' points.
        Me.BefestigungsPunkte.Clear()

        ' Without a possible calculation the field keeps no rails or points, and its modules'
        ' error flags are left unchanged.
        If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then Exit Sub

        Me.setzeSchienenMontageSchiene(Me.Schienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.EndklemmAbstand_m, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Skalierungsfaktor, Me.RoofElemente, schienenrichtung_quer, Me.Gestellsystem.Toleranz_m, Me.EinrueckungMontageschieneProzent)

        ' The checks below read DachKonstruktionen(0), so they need at least one member.
        If Me.DachKonstruktionen.Count > 0 Then

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.Schienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.DatenZeichnung.BreiteDachkonstruktion_cm)

            Me.DachhakenSelecktieren(Me.DachKonstruktionen)

            Me.kragArmPruefen()

            Me.fehlerhafteModuleAufVerlaengernPruefen()

        Else

            ' With no roof members nothing can be fixed, so every module is marked faulty.
            For Each modul As PVModul In Me.PvModule
                modul.HasError = True
            Next

        End If

    End Sub

    ''' <summary>
    ''' Adds this field's rails and points to the roof-wide lists and its counts to the bill of
    ''' materials; these lists and totals are only added to, so each call adds them again.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        r_roofElemente.ListeSchienen.AddRange(Schienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        r_bedarfsListe.AnzahlEndklemmen_St += Me.anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += Me.anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.anzahlBefestigungsmittel

        ' Only frameless modules get anti-slip guards, which are counted as
        ' AnzahlAufstaenderungsStuetzen_St.
        If Me.Gestellsystem.Modul.ModulRahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.getAnzAbrutschsicherung()
        Else
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += 0
        End If

    End Sub

    ''' <summary>
    ''' Appends to the current lists without clearing them first.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Controls.Rail), ByVal p_bfm As List(Of Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)
    End Sub

    ''' <summary>
    ''' Without rails there is nothing to check, and the module flags are left as they are.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        If Me.Schienen.Count <> 0 Then

            Dim istVertikal As Boolean = Me.DachKonstruktionenAusrichtungVertikal
            Dim lokaleModule As List(Of Controls.PVModul) = PvModule
            ' Reads DachKonstruktionen(0), so callers must make sure a member exists; the module
            ' list is passed in and written back.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(lokaleModule, Me.BefestigungsPunkte, Me.Schienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.RoofElemente, Me.outofroof, istVertikal, Me.Gestellsystem.EndklemmAbstand_m)
            PvModule = lokaleModule

        End If

    End Sub

    ''' <summary>
    ''' Looks up the theoretical hooks per m² in the fixing-material table for the drawing's
    ''' material type.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double

        Dim dachneigung_grad As Double = Me.UserRoofComplete.DachNeigung_grad

        ' The module side running up the slope is its length in portrait and its width in
        ' landscape, converted to metres.
        Dim modulhoehe_m As Double = Me.UserRoofComplete.PVModul.Laenge_mm / 1000

        If Not ModulausrichtungHochkant Then
            modulhoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
        End If

        Dim modulwinddruck As Double = Me.Gestellsystem.Winddruck_kN_pro_m2
        Dim modulschneelast As Double = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2

        Dim StatikWerte1 As Galnelio.Statik.StatikWerteTabelle = Me.Gestellsystem.Befestigungsmittel(Me.DatenZeichnung.Materialart)

        ' The table is looked up by roof pitch, that module side, wind pressure and ground snow
        ' load.
        Return StatikWerte1.getTabellenwert(CDec(dachneigung_grad), CDec(modulhoehe_m), CDec(modulwinddruck), CDec(modulschneelast))

    End Function

End Class

End Namespace
