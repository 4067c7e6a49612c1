' Builds the horizontal battens for the module field as Dachkonstruktion elements and appends them
' to Querlattungen. erzeugeQuerlattung places a batten line along the top and the bottom edge of
' every module row, widened by 100 mm per side plus optional side margins, and groups the lines by
' y position. On a SPARRENDACH roof it then stretches each batten to reach the rafters beneath it.
' For rack system version 2.4 or higher it then calls erzeugeQuerlattungZwischenDenModulen, which
' adds one batten across the middle of each row using the same width rule.
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Welvotia.Modulfeld
Partial Public Class StatischesModulfeldGarleren
    Inherits StatischesModulfeld

    Private Sub erzeugeQuerlattung()
        Dim modulreihen_zeilen_index_liste As New List(Of Double)

        modulreihen_zeilen_index_liste.AddRange(ModulReihenVonOben.Keys)

        ' Fixed overhang on each side of a row, in millimetres like Laenge_mm.
        Dim min_dist As Double = 100

        Dim max_dist As Double = 100

        ' Keyed by a row's top or bottom y. Rows whose edges fall on the same value share one key,
        ' so their segments land in one list.
        Dim lattung_liste As New Dictionary(Of Double, List(Of Strecke))

        For i As Integer = 0 To modulreihen_zeilen_index_liste.Count - 1
            For Each reihe_1 As ModulReihe In ModulReihenVonOben(modulreihen_zeilen_index_liste(i))

                Dim lattung_breite As Double = reihe_1.Laenge_mm
                lattung_breite = lattung_breite + min_dist + max_dist

                If Me.Gestellsystem.MitRandabstand Then
                    ' Margin widths are multiplied by 10, so a margin Width of 5 adds 50 mm.
                    ' Example: Laenge_mm 1700 gives 1900, and with two margins of width 5 it gives
                    ' 2000.
                    lattung_breite = lattung_breite + Me.RandabstandLinks.Width * 10 + Me.RandabstandRechts.Width * 10
                End If

                Dim y_oben As Double = modulreihen_zeilen_index_liste(i)
                Dim y_unten As Double = modulreihen_zeilen_index_liste(i) + reihe_1.Hoehe_mm

                ' The batten is centred on the row. X_Links_mm 1000 and X_Rechts_mm 2700 give a
                ' centre of 1850, so a 1900-wide batten runs from 900 to 2800.
                Dim x_links As Double = (reihe_1.X_Links_mm + reihe_1.X_Rechts_mm) / 2 - lattung_breite / 2
                Dim x_rechts As Double = x_links + lattung_breite

                If Not lattung_liste.ContainsKey(y_oben) Then
                    lattung_liste.Add(y_oben, New List(Of Strecke))
                End If

                ' Each row adds the same segment under both its top key and its bottom key.
                lattung_liste(y_oben).Add(New Strecke(x_links, x_rechts))

                If Not lattung_liste.ContainsKey(y_unten) Then
                    lattung_liste.Add(y_unten, New List(Of Strecke))
                End If

                lattung_liste(y_unten).Add(New Strecke(x_links, x_rechts))

            Next
        Next

        For Each kvp As KeyValuePair(Of Double, List(Of Strecke)) In lattung_liste
            ' Each segment that Strecke.bildeStrecken returns for one y becomes one batten.
            Dim sparren_sparten_liste As List(Of Strecke) = Strecke.bildeStrecken(kvp.Value)

            For Each lattung As Strecke In sparren_sparten_liste

                ' Rafter alignment runs only on a SPARRENDACH roof. On other roofs the segment is
                ' used as returned.
                If Me.RoofElemente.parentRoof.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then

                    ' These are the rafters whose span, divided by 10, overlaps the segment.
                    ' Sorting them left to right makes the first and last entries the outermost
                    ' ones.
                    Dim sparren_liste As List(Of Dachkonstruktion) = New List(Of Dachkonstruktion)(Me.RoofElemente.ListeDachkonstruktion).FindAll(Function(d) d.Rechts / 10 >= lattung.Start AndAlso d.Links / 10 <= lattung.Ende)

                    sparren_liste.Sort(New SparrenSorterVonLinksNachRechts())

                    ' Either end rafter may be Nothing, in which case this step leaves that end of
                    ' the segment unchanged.
                    Dim linker_sparren As Dachkonstruktion = getDachkonstruktionLautPos(CSng(lattung.Start / 10), True, True, Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                    Dim rechter_sparren As Dachkonstruktion = getDachkonstruktionLautPos(CSng(lattung.Ende / 10), False, True, Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                    If linker_sparren IsNot Nothing Then
                        Dim rect_links As New RectangleF(CSng(linker_sparren.Links / 10), CSng(kvp.Key), 10, 10)
                        Dim region_links As Region = Me.RoofElemente.Region

                        ' The start moves to the rafter's left edge only when IsRegionInRegion
                        ' reports the 10 by 10 probe there as not in the region.
                        If Not Me.RoofElemente.IsRegionInRegion(New Region(rect_links), region_links) Then
                            lattung.Start = linker_sparren.Links / 10
                        End If
                    End If

                    If rechter_sparren IsNot Nothing Then
                        ' The right probe begins 10 units left of the rafter's right edge, so the
                        ' 10-wide square ends at that edge. The left probe starts at the rafter's
                        ' left edge.
                        Dim rect_rechts As New RectangleF(CSng(rechter_sparren.Rechts / 10 - 10), CSng(kvp.Key), 10, 10)
                        Dim region_rechts As Region = Me.RoofElemente.Region

                        If Not Me.RoofElemente.IsRegionInRegion(New Region(rect_rechts), region_rechts) Then
                            lattung.Ende = rechter_sparren.Rechts / 10
                        End If
                    End If

                    ' After this the segment can only grow: its start is pulled left to the first
                    ' overlapping rafter and its end right to the last one.
                    If sparren_liste.Count > 0 Then
                        Dim erster_sparren As Dachkonstruktion = sparren_liste(0)
                        Dim letzter_sparren As Dachkonstruktion = sparren_liste(sparren_liste.Count - 1)

                        If lattung.Start > erster_sparren.Links / 10 Then
                            lattung.Start = erster_sparren.Links / 10
                        End If

                        If lattung.Ende < letzter_sparren.Rechts / 10 Then
                            lattung.Ende = letzter_sparren.Rechts / 10
                        End If
                    End If

                End If

                ' The drawing y is the roof height minus the row key, both divided by 10. It is
                ' then moved by minus half of HoeheHolzlattung and plus 6.5, which is half of the
                ' 13-high size used below.
                Dim linker_punkt As New PointF(CSng(lattung.Start / 10), CSng(Me.RoofElemente.Height / 10.0F - kvp.Key / 10 - Me.RoofElemente.HoeheHolzlattung * 0.5 + 6.5))

                ' Each new ID is the ID of the last entry in Querlattungen plus one, or 0 when the
                ' list is empty.
                Dim neue_id As Integer = 0

                If Querlattungen.Count > 0 Then
                    neue_id = Querlattungen(Querlattungen.Count - 1).ID + 1
                End If

                Dim neue_dach_konstruktion As New Dachkonstruktion(neue_id, linker_punkt, Me.RoofElemente.ScaleFactor / Me.DatenZeichnung.Zoom, Me.RoofElemente, New SizeF(CSng(lattung.Laenge / 10), 13))

                neue_dach_konstruktion.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_QUERLATTUNG
                neue_dach_konstruktion.Visible = True
                neue_dach_konstruktion.BringToFront()

                Querlattungen.Add(neue_dach_konstruktion)

            Next

        Next

        Dim version As Double = Me.Gestellsystem.Version

        ' Middle battens are added after all edge battens, so their IDs continue the numbering.
        If version >= 2.4 Then
            erzeugeQuerlattungZwischenDenModulen()
        End If

    End Sub

    ''' <summary>
    ''' Adds one batten across the vertical middle of each module row, typed
    ''' DACHKONSTRUKTION_MITTELQUERLATTUNG. Rows are handled one at a time, with no grouping by y,
    ''' no region probe and no check of the roof construction type.
    ''' </summary>
    Private Sub erzeugeQuerlattungZwischenDenModulen()
        Dim modulreihen_zeilen_index_liste As New List(Of Double)

        modulreihen_zeilen_index_liste.AddRange(ModulReihenVonOben.Keys)

        Dim abstand1 As Double = 100
        Dim abstand2 As Double = 100

        For i As Integer = 0 To modulreihen_zeilen_index_liste.Count - 1
            For Each reihe_1 As ModulReihe In ModulReihenVonOben(modulreihen_zeilen_index_liste(i))

                Dim zwischen_raum As Double = reihe_1.Laenge_mm
                zwischen_raum = zwischen_raum + abstand1 + abstand2

                If Me.Gestellsystem.MitRandabstand Then
                    zwischen_raum = zwischen_raum + Me.RandabstandLinks.Width * 10 + Me.RandabstandRechts.Width * 10
                End If

                Dim x_links As Double = (reihe_1.X_Links_mm + reihe_1.X_Rechts_mm) / 2 - zwischen_raum / 2
                Dim x_rechts As Double = x_links + zwischen_raum

                ' All entries of ListeDachkonstruktion are candidates here, whatever their type.
                Dim sparren As List(Of Dachkonstruktion) = New List(Of Dachkonstruktion)(Me.RoofElemente.ListeDachkonstruktion).FindAll(Function(d) d.Rechts / 10 >= x_links AndAlso d.Links / 10 <= x_rechts)

                sparren.Sort(New SparrenSorterVonLinksNachRechts())

                Dim linker_sparren As Dachkonstruktion = getDachkonstruktionLautPos(CSng(x_links / 10), True, True, Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Dim rechter_sparren As Dachkonstruktion = getDachkonstruktionLautPos(CSng(x_rechts / 10), False, True, Galnelio.Typ.Dachkonstruktion.SPARRENDACH)

                ' Any end rafter found replaces that end outright. The bounds are then widened to
                ' cover the first and last overlapping rafter.
                If linker_sparren IsNot Nothing Then
                    x_links = linker_sparren.Links / 10
                End If

                If rechter_sparren IsNot Nothing Then
                    x_rechts = rechter_sparren.Rechts / 10
                End If

                If sparren.Count > 0 Then
                    Dim erster_sparren As Dachkonstruktion = sparren(0)
                    Dim letzter_sparren As Dachkonstruktion = sparren(sparren.Count - 1)

                    If x_links > erster_sparren.Links / 10 Then
                        x_links = erster_sparren.Links / 10
                    End If

                    If x_rechts < letzter_sparren.Rechts / 10 Then
                        x_rechts = letzter_sparren.Rechts / 10
                    End If
                End If

                ' The length is recomputed from the adjusted ends, so the drawn width follows the
                ' snapped span.
                zwischen_raum = x_rechts - x_links

                ' The y position uses the row's middle, Y_Oben_mm plus half of Hoehe_mm. A row at
                ' 500 with height 1000 gives 1000 mm, which becomes 100 after dividing by 10 and
                ' is then subtracted from the roof height.
                Dim linker_punkt As New PointF(CSng(x_links / 10), CSng(Me.RoofElemente.Height / 10.0F - reihe_1.Y_Oben_mm / 10 - reihe_1.Hoehe_mm / 2 / 10 - Me.RoofElemente.HoeheHolzlattung * 0.5 + 6.5))

                Dim neue_id As Integer = 0

                ' IDs continue from the last entry, which after erzeugeQuerlattung is the last
                ' edge batten.
                If Querlattungen.Count > 0 Then
                    neue_id = Querlattungen(Querlattungen.Count - 1).ID + 1
                End If

                Dim quer_lattung As New Dachkonstruktion(neue_id, linker_punkt, Me.RoofElemente.ScaleFactor / Me.DatenZeichnung.Zoom, Me.RoofElemente, New SizeF(CSng(zwischen_raum / 10), 13))

                quer_lattung.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.DACHKONSTRUKTION_MITTELQUERLATTUNG
                quer_lattung.Visible = True
                quer_lattung.BringToFront()

                Querlattungen.Add(quer_lattung)

            Next
        Next

    End Sub
End Class
End Namespace
