' Works out the mounting system for one module field: it builds the rails, places fixing points
' where rails cross the chosen roof structures, and hands the results to the roof elements and the
' bill of materials. The lists Schienen and BefestigungsPunkte are shared by every step.
' setzeGestellsystem rebuilds both from scratch, and schienenVerlaengern reshapes them for one
' edge. setzeGestellsystemInRoofelemente only reads them and the counts derived from them, so it
' must run after they are filled. getHakenProQmTheoretisch supplies the fasteners-per-m² target
' used when fixing points are selected.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Artikel
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Statik
Imports Galnelio.Interface
Imports Renvotro.Gestellsystem
Imports Galnelio.Interface.Rechnung
Imports Galnelio.Rechnung
Imports PVscout.Dachzeichnung
Imports Renvotro.Artikel

Namespace Renvotro.Modulfeld
Partial Class KlemmsystemEinlagigChronos
#Region "Gestellsystem und Befestiungsmittel Bedarf festlegen"

#Region "Setzen von Schienen inkl. Hakenmaße und Hakenmaße anpassung"

    ''' <summary>
    ''' Lengthens the rails at one edge of a module, then rebuilds all fixing points for this field
    ''' from the roof structures inside the field. It does not call
    ''' fehlerhafteModuleAufVerlaengernPruefen, so the error state is set only by the reset further
    ''' down.
    ''' </summary>
    Public Overloads Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)

        'Liste der Module vorbereiten, die an gleicher Kante verlängert werden müssen
        Dim relevanteModule1_vorListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim relevanteModule2_vorListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' The helper fills both lists. Only the one passed third (relevanteModule2_vorListe) is
        ' used further on, and relevanteModule1_vorListe is left untouched here.
        RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, relevanteModule2_vorListe, relevanteModule1_vorListe)

        Dim relevanteModule2 As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        'Füllen der relevante Modulliste
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In relevanteModule2_vorListe
            ' The module is looked up again by its ID, so the flag and the rail changes apply to
            ' this field's own instance.
            Dim modulImFeld As Galnelio.Dachzeichnung.Controls.PVModul = getModul(modul.ID)
            Dim istRelevanzTraeger As Boolean = istModulRelevantZumVerlaengern(modulImFeld, p_Richtung)
            If istRelevanzTraeger = True Then
                relevanteModule2.Add(modulImFeld)
            End If
        Next

        Dim vert As Boolean = DachKonstruktionenAusrichtungVertikal
        Dim zugehoerigesModulFeld As Galnelio.Dachzeichnung.Controls.ModulField = Nothing

        ' The module field is taken from the first relevant module only. If the lookup throws,
        ' zugehoerigesModulFeld stays Nothing and the rail correction still runs without it.
        If relevanteModule2 IsNot Nothing AndAlso relevanteModule2.Count > 0 Then
            Dim modulFeldID As Integer = -1
            modulFeldID = RoofElemente.getModulFeldID(relevanteModule2(0).ID)
            Try
                zugehoerigesModulFeld = RoofElemente.ListeModulFelder(modulFeldID)
            Catch ex As Exception
            End Try
        End If

        ' Without roof elements nothing is extended, because DachKonstruktionen(0) is read.
        If DachKonstruktionen.Count = 0 Then Exit Sub
        ' The end clamp distance is passed in cm (m * 100).
        GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(relevanteModule2, p_Richtung, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, vert, Gestellsystem.EndklemmAbstand_m * 100, zugehoerigesModulFeld)

        ' Errors on the lengthened modules are cleared unconditionally after the correction. No
        ' check runs here to set them again.
        For Each tmpMod As Galnelio.Dachzeichnung.Controls.PVModul In relevanteModule2
            tmpMod.HasError = False
        Next

        'Dachkonstruktionen im Bereich des Modulfeldes sammeln
        Dim dachKonstruktionenImFeld As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
        ' Only structures of the same kind as the first entry of DachKonstruktionen are collected,
        ' and only if they lie within the field's bounds widened by AbstandDK_cm, with 1 cm slack.
        For Each aktuelleDk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
            If aktuelleDk.ArtDerDachkonstruktion <> DachKonstruktionen(0).ArtDerDachkonstruktion Then
                Continue For
            End If
            If DachKonstruktionenAusrichtungVertikal Then
                ' Example: with Links_m = 2.0 and AbstandDK_cm = 80 the left limit is 120 cm. A
                ' vertical structure with left_cm = 119.5 passes, because 119.5 + 1 >= 120. The
                ' right edge is tested the same way against Rechts_m.
                If aktuelleDk.left_cm + 1 >= Links_m * 100 - AbstandDK_cm AndAlso Rechts_m * 100 + AbstandDK_cm >= aktuelleDk.right_cm - 1 AndAlso aktuelleDk.IstVertikal Then
                    dachKonstruktionenImFeld.Add(aktuelleDk)
                End If
            Else
                If aktuelleDk.top_cm(True) + 1 >= Oben_m * 100 - AbstandDK_cm AndAlso Unten_m * 100 + AbstandDK_cm >= aktuelleDk.Bottom_cm(True) - 1 AndAlso aktuelleDk.istHorizontal Then
                    dachKonstruktionenImFeld.Add(aktuelleDk)
                End If
            End If
        Next

        ' Setzen der Befestigungspunkte
        BefestigungsPunkte.Clear()
        ' BefestigungsPunkte was cleared just before, so points are rebuilt from the filtered
        ' structures only. Hooks are then selected, and cantilevers are trimmed against that
        ' selection.
        GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, dachKonstruktionenImFeld, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
        DachhakenSelecktieren(dachKonstruktionenImFeld)
        kragArmPruefen()

    End Sub

    ''' <summary>
    ''' Reads DachKonstruktionen(0), so it must only be called when roof structures exist.
    ''' setzeGestellsystem calls it only in that branch. Without rails it does nothing.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        If Schienen.Count = 0 Then
            Return
        End If
        Dim vert As Boolean = DachKonstruktionenAusrichtungVertikal
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlagig(PvModule, BefestigungsPunkte, Schienen, RoofElemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, RoofElemente, outofroof, vert, Gestellsystem.EndklemmAbstand_m * 100)
    End Sub

    ''' <summary>
    ''' Funktion ermittelt die Haken pro qm aus der Statiktabelle des Befestigungsmittels
    ''' </summary>
    Protected Overloads Overrides Function getHakenProQmTheoretisch() As Double

        Dim dachneigung_Grad As Double = UserRoofComplete.DachNeigung_grad
        ' Module height follows orientation: length in portrait and width in landscape, both
        ' converted from mm to m.
        Dim modulhoehe_m As Double = UserRoofComplete.PVModul.Laenge_mm / 1000
        If Not ModulausrichtungHochkant Then
            'Querformat: Modulbreite als Höhe
            modulhoehe_m = UserRoofComplete.PVModul.Breite_mm / 1000
        End If
        Dim windlast_kN As Double = Gestellsystem.Winddruck_kN_pro_m2
        Dim schneelast_kN As Double = Gestellsystem.SchneelastAmBoden_kN_pro_m2
        Dim max_kN_inWindlastzoneA As Double = 1

        ' Without a statics table the value stays at its default of 1.
        If Gestellsystem.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
            'Befestigungspunkte pro qm
            max_kN_inWindlastzoneA = Gestellsystem.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(dachneigung_Grad, modulhoehe_m, windlast_kN, schneelast_kN)
        End If

        'Wenn Befestigungsmitteltechnik gegeben
        If Gestellsystem.Befestigungsmittel.istHaken Then
            ' For hooks and stock screws the table value is returned unchanged, even when it is
            ' below 1.
            Return max_kN_inWindlastzoneA
        ElseIf Gestellsystem.Befestigungsmittel.istStockSchraube Then
            'Wenn Stockschraube gegeben
            Return max_kN_inWindlastzoneA
        End If

        ' The minimum of 1 applies only to other fastener types. Example: a table value of 0.6
        ' gives 0.6 for a hook but 1 for any other fastener.
        If max_kN_inWindlastzoneA < 1 Then
            'Mindestens einen Haken pro m²
            Return 1
        End If

        Return max_kN_inWindlastzoneA

    End Function

#End Region
#End Region

#Region "Setzen der Gestellsystems im Roofelemente"
    ''' <summary>
    ''' Both lists are cleared first, so when BerechnungMoeglich fails the field ends up with no
    ''' rails and no points. The later steps run in a fixed order, each working on the lists left by
    ''' the one before.
    ''' </summary>
    Public Overloads Overrides Sub setzeGestellsystem()

        Dim vert As Boolean = DachKonstruktionenAusrichtungVertikal

        Schienen.Clear()
        BefestigungsPunkte.Clear()

        If Not BerechnungMoeglich(Gestellsystem.Modul) Then
            Return
        End If

        'Die Schienen erstellen
        GestellsystemFunktionen.setzeSchienenMontageSchiene(Schienen, ModulSpaltenVonLinks, ModulReihenVonOben, Gestellsystem.EndklemmAbstand_m, Gestellsystem.SchienenbreiteEindimensional_m, Skalierungsfaktor, RoofElemente, vert, Gestellsystem.Toleranz_m, EinrueckungMontageschieneProzent)

        If DachKonstruktionen.Count > 0 Then
            ' Setzen der Befestigungspunkte
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(BefestigungsPunkte, Schienen, DachKonstruktionen, RoofElemente, DachKonstruktionenAusrichtungVertikal, DatenZeichnung.BreiteDachkonstruktion_cm)
            'Positionieren der Haken auf den Dachkonstruktionen
            DachhakenSelecktieren(DachKonstruktionen)
            'Überstehende Kragarme anpassen
            kragArmPruefen()
            ' Runs last, so modules are checked against the rails and points as they are after
            ' cantilever trimming.
            fehlerhafteModuleAufVerlaengernPruefen()
        Else
            ' With no roof structure to fix to, every module is flagged as faulty and no fixing
            ' points exist.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                modul.HasError = True
            Next
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Counts are added with +=, so totals build up over all module fields passed in. Calling this
    ''' twice for the same field counts it twice. The module-holder count goes into
    ''' AnzahlAufstaenderungsStuetzen_St.
    ''' </summary>
    Public Overloads Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        'Neue Schienen in RoofElemente
        r_roofElemente.ListeSchienen.AddRange(Schienen)

        'Neuen Haken in RoofElemente
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
        r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel

        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter
    End Sub

    ''' <summary>
    ''' Appends to the existing lists rather than replacing them. The Rail and RafterPoint objects
    ''' are shared with the caller's lists.
    ''' </summary>
    Public Overloads Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
        Schienen.AddRange(p_schienen)
        BefestigungsPunkte.AddRange(p_bfm)
    End Sub

End Class
End Namespace
