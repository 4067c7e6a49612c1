' Builds the rail controls of a two-layer insertion mounting system for a module field and
' collects them in the class's GrundSchienen and EinlegeSchienen lists. The two base-rail routines
' turn module positions into Strecke lists. Each module contributes its own extent, stretched to
' the far edge of the first neighbour below or to the right that belongs to the same module set.
' Strecke.bildeStrecken then processes each list, and each resulting segment becomes one Rail at a
' fixed cross position. ModulausrichtungHochkant and DachKonstruktionenAusrichtungVertikal decide
' whether a rail runs vertically (x fixed, y from the segment) or horizontally (y fixed, x from
' the segment). The insertion-rail routine works in millimetres, places two rails across a row of
' given height and divides by 10 when it creates the controls.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports System.Drawing

Namespace LANDANEX.Modulfeld
    Partial Public Class EinlegesystemZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methods"
        ''' <summary>
        ''' Schienen werden in Zeilen angelegt, die immer an einer Modulreihe parallel laufen.
        ''' </summary>
        ''' <param name="p_listeModule">Liste mit Modulen aus der Modulreihe nach der der Grundschienenabstand ermittelt worden ist </param>
        Private Sub setzeGrundTraegerSchienenFrei(p_pos_cm As Single, p_listeModule As List(Of Controls.PVModul))

            ' Upright modules: rails run vertically at the x position p_pos_cm, and their extent
            ' is taken from the module edges along y.
            If Me.ModulausrichtungHochkant Then
                Dim hf As New VariablenHochkant()
                Dim trägerschienenUnterkanteVomDach As New Dictionary(Of Double, List(Of Strecke))
                Dim trägerschienenOberkanteVomDach As New Dictionary(Of Double, List(Of Strecke))
                Dim ueberlappungTraegerschienenParalellzurDk_cm As Single = CSng(Me.Gestellsystem.KragarmEindimensional_m * 100)
                Dim pos_links As Single = CSng(Links_m * 100 + ueberlappungTraegerschienenParalellzurDk_cm)
                ' Assigned before FindAll because the filter below is a method of this same hf
                ' instance, so any state it reads must already hold p_pos_cm.
                hf.reihenverbindungOberkante_cm = p_pos_cm
                Dim allePositionenUnten As New List(Of Strecke)
                Dim allePositionenOben As New List(Of Strecke)

                ' Only modules accepted by the predicate take part, and the Contains checks below
                ' test membership in this filtered list, not in p_listeModule.
                Dim pvModule As IList(Of Controls.PVModul) = p_listeModule.FindAll(AddressOf hf.selectionCriteriaSearchFirstHorizontalNeighbour)
                For Each p In pvModule
                    Dim top = p.Top_cm
                    Dim bottom = p.Bottom_cm
                    allePositionenOben.Add(New Strecke(top, bottom))
                    ' Takes the first lower neighbour that is also in the filtered set and
                    ' stretches the segment to that neighbour's bottom edge; without one, the
                    ' module's own bottom is kept. Example: top 100, bottom 270 and a qualifying
                    ' neighbour with bottom 440 give a segment between 100 and 440.
                    For Each ppp In p.UntereNachbarn
                        If pvModule.Contains(ppp) Then
                            bottom = ppp.Bottom_cm
                            Exit For
                        End If
                    Next

                    allePositionenUnten.Add(New Strecke(top, bottom))
                Next

                ' The per-module segments overlap wherever a module and its neighbour both
                ' contributed; the output of bildeStrecken replaces the raw lists before any rail
                ' is built.
                allePositionenUnten = Strecke.bildeStrecken(allePositionenUnten)
                allePositionenOben = Strecke.bildeStrecken(allePositionenOben)
                ' Each dictionary receives a single key, the row position, so Add cannot collide
                ' within one call; only the lower-edge dictionary is turned into rails below.
                trägerschienenUnterkanteVomDach.Add(CDbl(hf.reihenverbindungOberkante_cm), allePositionenUnten)
                trägerschienenOberkanteVomDach.Add(CDbl(hf.reihenverbindungOberkante_cm), allePositionenOben)

                Dim breite_cm = CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                ' Relates the RoofElemente drawing scale to that of UserRoofComplete; the routine
                ' for rails parallel to the roof structure uses parentRoof instead.
                Dim scale = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor
                For Each tfu In trägerschienenUnterkanteVomDach
                    For Each ste In tfu.Value
                        ' Vertical rail: x is the dictionary key (p_pos_cm) and y is the segment
                        ' start.
                        Dim punkt As New PointF(CSng(tfu.Key), CSng(ste.Start))
                        ' Width is the rail profile width converted from metres to centimetres;
                        ' height is the segment length.
                        Dim größe As New SizeF(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, ste.Laenge)
                        ' Every base rail gets the kind Gestellsystem and a one-element integer
                        ' list holding -1.
                        Dim schiene As New Controls.Rail(punkt, scale, RoofElemente, größe, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Gestellsystem)
                        schiene.Selected = True
                        Me.GrundSchienen.Add(schiene)
                    Next
                Next
            Else
                ' Landscape modules: the same procedure turned by ninety degrees, with horizontal
                ' rails at the y position p_pos_cm, extended to the right instead of downward.
                Dim hf As New VariablenQuer()
                Dim trägerschienenLinksVomDach As New Dictionary(Of Double, List(Of Strecke))
                Dim trägerschienenRechtsVomDach As New Dictionary(Of Double, List(Of Strecke))
                Dim ueberlappungTraegerschienenParalellzurDk_cm As Single = CSng(Me.Gestellsystem.KragarmEindimensional_m * 100)
                Dim pos_oben As Single = CSng(Oben_m * 100 + ueberlappungTraegerschienenParalellzurDk_cm)
                hf.reihenverbindungLinks_cm = p_pos_cm
                Dim allePositionenLinks As New List(Of Strecke)
                Dim allePositionenRechts As New List(Of Strecke)

                ' Filtering uses the vertical-neighbour predicate of VariablenQuer after its
                ' reference position is set; the neighbour lookups below again test membership in
                ' this filtered list.
                Dim pvModule As IList(Of Controls.PVModul) = p_listeModule.FindAll(AddressOf hf.selectionCriteriaSearchFirstVerticalNeighbour)
                For Each p In pvModule
                    Dim left = p.Left_cm
                    Dim right = p.Right_cm
                    allePositionenRechts.Add(New Strecke(left, right))
                    ' Stretches the segment to the right edge of the first right-hand neighbour in
                    ' the filtered set. Example: left 0, right 170 and neighbour right 340 give a
                    ' segment between 0 and 340.
                    For Each ppp In p.RechteNachbarn
                        If pvModule.Contains(ppp) Then
                            right = ppp.Right_cm
                            Exit For
                        End If
                    Next

                    allePositionenLinks.Add(New Strecke(left, right))
                Next

                allePositionenLinks = Strecke.bildeStrecken(allePositionenLinks)
                allePositionenRechts = Strecke.bildeStrecken(allePositionenRechts)
                trägerschienenLinksVomDach.Add(CDbl(hf.reihenverbindungLinks_cm), allePositionenLinks)
                trägerschienenRechtsVomDach.Add(CDbl(hf.reihenverbindungLinks_cm), allePositionenRechts)

                Dim breite_cm = CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                Dim scale = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor
                For Each tfu In trägerschienenLinksVomDach
                    For Each ste In tfu.Value
                        ' Horizontal rail: x comes from the segment start, y from the key, the
                        ' length runs along x and the profile width along y.
                        Dim punkt As New PointF(CSng(ste.Start), CSng(tfu.Key))
                        Dim größe As New SizeF(CSng(ste.Laenge), Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100)
                        Dim schiene As New Controls.Rail(punkt, scale, RoofElemente, größe, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Gestellsystem)
                        schiene.Selected = True
                        Me.GrundSchienen.Add(schiene)
                    Next
                Next
            End If

        End Sub

        ''' <summary>
        ''' Erstellt Schienen parallel zur Dachkonstruktion auf Höhe der Dachreihenverbindungen 
        ''' </summary>
        ''' <param name="p_PvModule">Alle Module zur Vollständigkeit</param>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Dachkonstruktion, p_PvModule As List(Of PVModul))

            ' Nothing is built when the class holds no roof structures, even if p_Dachkonstruktion
            ' itself is given.
            If DachKonstruktionen.Count = 0 Then
                Exit Sub
            End If

            Dim trägerschienenLinksVomDach As New Dictionary(Of Double, List(Of Strecke))
            Dim trägerschienenRechtsVomDach As New Dictionary(Of Double, List(Of Strecke))

            Dim dks As New List(Of Dachkonstruktion)(Me.DachKonstruktionen)

            Dim anDk As New List(Of Dachkonstruktion)
            ' The given roof structure supplies the fixed cross position of every rail created
            ' here: leftInCM in the vertical case, top_cm(True) in the other.
            Dim kandidat = p_Dachkonstruktion

            ' Unlike setzeGrundTraegerSchienenFrei, all passed modules are used, with no selection
            ' predicate.
            If Me.DachKonstruktionenAusrichtungVertikal Then
                'DACHKONSTRUKTIONEN WERDEN VON LINKS NACH RECHTS AUFGEZOGEN

                Dim allePositionenRechts As New List(Of Strecke)
                Dim allePositionenLinks As New List(Of Strecke)

                For Each p In p_PvModule
                    ' The variables named left and right hold the module's top and bottom, which
                    ' are y values because these rails run vertically.
                    Dim left = p.Top_cm
                    Dim right = p.Bottom_cm
                    allePositionenLinks.Add(New Strecke(left, right))
                    ' Extends each segment downward to the bottom edge of the first lower
                    ' neighbour that is also in p_PvModule; Contains is a linear search of that
                    ' list for every neighbour checked.
                    For Each ppp In p.UntereNachbarn
                        If p_PvModule.Contains(ppp) Then
                            right = ppp.Bottom_cm
                            Exit For
                        End If
                    Next

                    allePositionenRechts.Add(New Strecke(left, right))
                Next

                allePositionenRechts = Strecke.bildeStrecken(allePositionenRechts)
                allePositionenLinks = Strecke.bildeStrecken(allePositionenLinks)
                ' The downward-extended segments are stored under the Links dictionary, and only
                ' that dictionary produces rails.
                trägerschienenLinksVomDach.Add(CDbl(kandidat.leftInCM), allePositionenRechts)
                trägerschienenRechtsVomDach.Add(CDbl(kandidat.leftInCM), allePositionenLinks)

                Dim halbeBreite_cm = CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5
                ' The scale here is relative to RoofElemente.parentRoof, not to UserRoofComplete.
                Dim scale = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
                For Each tfu In trägerschienenLinksVomDach
                    For Each ste In tfu.Value
                        ' Rails stand at x = leftInCM of the roof structure and span each segment
                        ' along y.
                        Dim punkt As New PointF(CSng(tfu.Key), CSng(ste.Start))
                        Dim größe As New SizeF(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, ste.Laenge)
                        Dim schiene As New Controls.Rail(punkt, scale, RoofElemente, größe, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Gestellsystem)
                        schiene.Selected = True
                        Me.GrundSchienen.Add(schiene)
                    Next
                Next
            Else
                'DACHKONSTRUKTIONEN WERDEN VON OBEN NACH UNTEN AUFGEZOGEN
                Dim allePositionenOberkante As New List(Of Strecke)
                Dim pvModule As IList(Of PVModul) = p_PvModule
                Dim allePositionenUnterkante As New List(Of Strecke)
                ' The y position of every rail in this branch is the roof structure's
                ' top_cm(True).
                Dim posOben As Double = kandidat.top_cm(True)
                Dim posUnten As Double = UserRoofComplete.SizeInCM.Height - kandidat.top_cm(True)
                Dim referenzHoehe As Double = UserRoofComplete.SizeInCM.Height - kandidat.Location.Y / Me.Skalierungsfaktor

                Dim XochenKandidat = posOben
                For Each p In pvModule
                    Dim left = p.Left_cm
                    Dim right = p.Right_cm
                    allePositionenUnterkante.Add(New Strecke(left, right))
                    ' Same right-hand extension as in the landscape branch of
                    ' setzeGrundTraegerSchienenFrei, but checked against all of p_PvModule.
                    For Each ppp In p.RechteNachbarn
                        If pvModule.Contains(ppp) Then
                            right = ppp.Right_cm
                            Exit For
                        End If
                    Next

                    allePositionenOberkante.Add(New Strecke(left, right))
                Next

                allePositionenOberkante = Strecke.bildeStrecken(allePositionenOberkante)
                allePositionenUnterkante = Strecke.bildeStrecken(allePositionenUnterkante)
                ' Both dictionaries are keyed by the roof structure's top position; the
                ' right-extended Oberkante segments are the ones turned into rails.
                trägerschienenLinksVomDach.Add(XochenKandidat, allePositionenOberkante)
                trägerschienenRechtsVomDach.Add(XochenKandidat, allePositionenUnterkante)

                Dim halbeBreite_cm = CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5
                Dim scale = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
                For Each tfu In trägerschienenLinksVomDach
                    For Each ste In tfu.Value
                        ' Horizontal rail at y = top_cm(True), running from the segment start over
                        ' its length.
                        Dim punkt As New PointF(CSng(ste.Start), CSng(tfu.Key))
                        Dim größe As New SizeF(CSng(ste.Laenge), Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100)
                        Dim schiene As New Controls.Rail(punkt, scale, RoofElemente, größe, New List(Of Integer)(New Integer() {-1}), enumArtDerSchiene.Gestellsystem)
                        schiene.Selected = True
                        Me.GrundSchienen.Add(schiene)
                    Next
                Next

            End If
        End Sub

        ''' <summary>
        ''' Legt Einlegeschienen auf 20% und 80% der Höhe einer Modulreihe an, beidseitig um den Kragarm verlängert.
        ''' </summary>
        Private Sub setzeEinlegeschienen(ByVal p_OberkanteModulreihe_mm As Single, ByVal p_LinkeKanteModulReihe_mm As Single, ByVal p_laenge_mm As Single, ByVal p_hoehe_mm As Single)
            Dim start As Double
            Dim laenge As Double
            Dim ende As Double
            Dim lage_Y As Double
            Dim lage_Y_versatz As Double

            ' Created anew on every call, so it holds at most the two keys added below.
            Dim TraegerschienenAufdenSchienen As New Dictionary(Of Double, List(Of Strecke))    'Key: Y-Wert (OberKante, Value List of Strecke (start = linke kante, laenge bis rechte kante)

            ' Total length in millimetres is the row length plus the Kragarm (metres × 1000) at
            ' both ends. Example: a 4000 mm row with a 0.2 m Kragarm gives 4400 mm.
            laenge = p_laenge_mm + Me.Gestellsystem.KragarmEindimensional_m * 2 * 1000

            'Schienen nach unten durchlaufen lassen
            lage_Y_versatz = p_OberkanteModulreihe_mm + p_hoehe_mm * 0.2

            'Schienen von oben beziehen....
            lage_Y = p_OberkanteModulreihe_mm + p_hoehe_mm - p_hoehe_mm * 0.2

            ' The start moves left by one Kragarm, so the overhang is split evenly: with a left
            ' edge of 500 the example above gives start 300 and end 4700.
            start = p_LinkeKanteModulReihe_mm - Me.Gestellsystem.KragarmEindimensional_m * 1000
            ende = start + laenge

            ' With a top edge of 1000 and a height of 1700, the two keys are 1340 and 2360 mm.
            ' With height 0 both keys are equal, and these checks put the second segment into the
            ' same list instead of letting Add throw on a duplicate key.
            If TraegerschienenAufdenSchienen.ContainsKey(lage_Y_versatz) = False Then
                TraegerschienenAufdenSchienen.Add(lage_Y_versatz, New List(Of Strecke))
            End If
            TraegerschienenAufdenSchienen(lage_Y_versatz).Add(New Strecke(start, ende))

            If TraegerschienenAufdenSchienen.ContainsKey(lage_Y) = False Then
                TraegerschienenAufdenSchienen.Add(lage_Y, New List(Of Strecke))
            End If
            TraegerschienenAufdenSchienen(lage_Y).Add(New Strecke(start, ende))

            ' Upright modules get horizontal rails with y from the dictionary key; otherwise the
            ' same values are swapped into vertical rails.
            If Me.ModulausrichtungHochkant Then
                'ZEILENWEISE
                For Each md In TraegerschienenAufdenSchienen
                    For Each pt In Strecke.bildeStrecken(md.Value)
                        ' Dividing by 10 converts millimetres to centimetres, so start 300 and key
                        ' 1340 become the point (30, 134).
                        Dim pos As New PointF(pt.Start / 10, md.Key / 10)
                        ' The length runs along x. The profile width is converted from metres to
                        ' centimetres, while the other values come from millimetres.
                        Dim grösse As New SizeF(pt.Laenge / 10, Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100)
                        ' Unlike the base rails, insertion rails use Skalierungsfaktor directly,
                        ' an empty integer list and the kind Modulschiene.
                        Dim r = New Controls.Rail(pos, Me.Skalierungsfaktor, RoofElemente, grösse, New List(Of Integer), enumArtDerSchiene.Modulschiene)

                        r.Selected = True

                        EinlegeSchienen.Add(r)
                    Next

                Next

            Else
                'SPALTENWEISE
                For Each md In TraegerschienenAufdenSchienen
                    For Each pt In Strecke.bildeStrecken(md.Value)
                        ' Here the 20%/80% offsets become x coordinates and the segment start
                        ' becomes y, so in the example one vertical rail sits at x 134 and starts
                        ' at y 30.
                        Dim punkt_start As New PointF(md.Key / 10, pt.Start / 10)
                        ' The profile width runs along x, and the segment length, converted to
                        ' centimetres, runs along y.
                        Dim größe As New SizeF(Me.Gestellsystem.SchienenbreiteZweindimensional_m * 100, pt.Laenge / 10)
                        Dim r = New Controls.Rail(punkt_start, Me.Skalierungsfaktor, RoofElemente, größe, New List(Of Integer), enumArtDerSchiene.Modulschiene)

                        r.Selected = True

                        EinlegeSchienen.Add(r)
                    Next

                Next

            End If
        End Sub
#End Region

    End Class
End Namespace
