' Builds the rail layout of a two-layer clamp mounting field and answers which rails lie under a
' given module. setzeGrundSchienenParalellZurDk and setzeModultraegerSchienen turn module
' positions into coordinate segments and add selected Rail objects to the shared GrundSchienen and
' ModultraegerSchienen lists. getGrundtraegerUnterModul and getModultraegerUnterModul only read
' those lists, so they return empty results until the two builders have run.
' DachKonstruktionenAusrichtungVertikal decides on which axis the rails run. The shared
' GrundschieneParallelDachkonstruktion decides from roof data and module mounting whether ground
' rails run parallel to the roof construction.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung

Namespace RALLATIX.Modulfeld

    Partial Public Class KlemmenZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region " Attribute "

        ' die Grundschienen parallel zur Dachkonstruktion
        Private Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Dachkonstruktion, ByVal p_PvModule As List(Of PVModul))
            ' Without any roof construction no ground rails are placed, and GrundSchienen is left
            ' unchanged.
            If DachKonstruktionen.Count = 0 Then
                Exit Sub
            End If

            Dim xKalkulierteStreckenEinfachLinks As New Dictionary(Of Double, List(Of Strecke))
            Dim xKalkulierteStreckenEinfachRechts As New Dictionary(Of Double, List(Of Strecke))

            Dim xVerbleibendeDachkonstruktionen As New List(Of Dachkonstruktion)(DachKonstruktionen)
            Dim xVerbleibenderLookupBereitsKalkuliert As New List(Of Dachkonstruktion)

            Dim x_Dachkonstruktion As Dachkonstruktion = p_Dachkonstruktion

            ' die Module nach unten verbinden durch Schienen
            If DachKonstruktionenAusrichtungVertikal Then
                Dim xStrecken As New List(Of Strecke)
                ' oberkante

                For Each x_Modul As PVModul In p_PvModule
                    Dim yStart As Double = x_Modul.Top_cm
                    ' The +1 cm only remains when no lower neighbour is in p_PvModule; e.g. Top 0,
                    ' Bottom 100 gives 0..101, but a lower neighbour in the list with Bottom 200
                    ' gives 0..200.
                    Dim yEnde As Double = x_Modul.Bottom_cm + 1

                    ' Only the first lower neighbour that belongs to p_PvModule extends the
                    ' segment, so a module and that neighbour are covered by one continuous
                    ' stretch.
                    For Each x_untererN As PVModul In x_Modul.UntereNachbarn

                        If p_PvModule.Contains(x_untererN) Then
                            yEnde = x_untererN.Bottom_cm
                            Exit For
                        End If
                    Next

                    xStrecken.Add(New Strecke(yStart, yEnde))
                Next

                ' The segments go through Strecke.bildeStrecken before placement, and its result
                ' replaces the raw list.
                xStrecken = Strecke.bildeStrecken(xStrecken)
                ' The dictionary is new and gets a single key here, so Add cannot meet a duplicate
                ' key.
                xKalkulierteStreckenEinfachLinks.Add(CDbl(x_Dachkonstruktion.leftInCM), xStrecken)
                Dim xOffset As Double = CType(DatenZeichnung.BreiteDachkonstruktion_cm, Double) * 0.5

                ' Rails are scaled by the ratio of the roof elements' scale to the parent roof's
                ' scale, not by Skalierungsfaktor as the carrier rails are.
                Dim xScaleFactor As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor

                For Each x_entry As KeyValuePair(Of Double, List(Of Strecke)) In xKalkulierteStreckenEinfachLinks
                    For Each Segment As Strecke In x_entry.Value
                        Dim xLocation As New PointF(CSng(x_entry.Key), CSng(Segment.Start))
                        ' The rail width is given in metres and multiplied by 100 to match the
                        ' centimetre segment lengths; for vertical rails it is the rail's width
                        ' and the segment length is its height.
                        Dim xSize As New SizeF(CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), CSng(Segment.Laenge))
                        Dim yRail As New Rail(xLocation, xScaleFactor, RoofElemente, xSize, New List(Of Integer)({-1}), enumArtDerSchiene.Grundschiene)
                        yRail.Selected = True
                        GrundSchienen.Add(yRail)
                    Next
                Next

            Else

                Dim xStrecken As New List(Of Strecke)
                Dim PvModule As List(Of PVModul) = p_PvModule
                Dim xStreckenUnten As New List(Of Strecke)
                Dim XoY As Double = CDbl(p_Dachkonstruktion.top_cm(True))
                Dim X As Double = CDbl(UserRoofComplete.SizeInCM.Height - p_Dachkonstruktion.top_cm(True))
                Dim XoY_neu As Double = UserRoofComplete.SizeInCM.Height - (p_Dachkonstruktion.Location.Y / Skalierungsfaktor)

                Dim yBackup As Double = XoY
                For Each x_Modul As PVModul In PvModule
                    Dim Xone As Double = x_Modul.Left_cm
                    Dim Xtwo As Double = x_Modul.Right_cm

                    xStreckenUnten.Add(New Strecke(Xone, Xtwo))

                    For Each x_rechterN As PVModul In x_Modul.RechteNachbarn
                        If PvModule.Contains(x_rechterN) Then
                            ' Mirrors the vertical case on the x axis: a module's stretch reaches
                            ' to the right edge of its first right neighbour that is in the list.
                            Xtwo = x_rechterN.Right_cm
                            Exit For
                        End If
                    Next

                    xStrecken.Add(New Strecke(Xone, Xtwo))
                Next



                xStrecken = Strecke.bildeStrecken(xStrecken)
                xStreckenUnten = Strecke.bildeStrecken(xStreckenUnten)
                ' All horizontal ground rails of this construction share one y coordinate, taken
                ' from top_cm(True) of p_Dachkonstruktion.
                xKalkulierteStreckenEinfachLinks.Add(yBackup, xStrecken)
                xKalkulierteStreckenEinfachRechts.Add(yBackup, xStreckenUnten)

                Dim xOffset As Double = CType(DatenZeichnung.BreiteDachkonstruktion_cm, Double) * 0.5

                Dim xScaleFactor As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor

                For Each x_entry As KeyValuePair(Of Double, List(Of Strecke)) In xKalkulierteStreckenEinfachLinks
                    For Each Segment As Strecke In x_entry.Value
                        ' Axes are swapped compared with the vertical case: the segment runs along
                        ' x and the dictionary key is the y position.
                        Dim xLocation As New PointF(CSng(Segment.Start), CSng(x_entry.Key))
                        Dim xSize As New SizeF(CSng(Segment.Laenge), CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100))
                        Dim yRail As New Rail(xLocation, xScaleFactor, RoofElemente, xSize, New List(Of Integer)({-1}), enumArtDerSchiene.Grundschiene)
                        yRail.Selected = True
                        GrundSchienen.Add(yRail)
                    Next
                Next

            End If
        End Sub


        ' die Modulträgerschienen
        Private Sub setzeModultraegerSchienen(ByVal p_OberkanteModulreihe_mm As Single, ByVal p_LinkeKanteModulReihe_mm As Single, ByVal p_laenge_mm As Single, ByVal p_hoehe_mm As Single)
            Dim xStartVertikal As Double
            Dim xEndeVertikal As Double
            Dim xStartHorizontal As Double
            Dim xBreiteHorizontal As Double
            Dim xEndeHorizontal As Double

            Dim xSortedModultraegerSchienen As Dictionary(Of Double, List(Of Strecke))

            xSortedModultraegerSchienen = New Dictionary(Of Double, List(Of Strecke))

            ' The rail overhangs the module row by AbstandModulkanteUndModulrand on each side; the
            ' metre value is multiplied by 1000 because all inputs here are in millimetres.
            xStartHorizontal = p_LinkeKanteModulReihe_mm - (Gestellsystem.AbstandModulkanteUndModulrand_m * 1000D)
            xBreiteHorizontal = p_laenge_mm + Gestellsystem.AbstandModulkanteUndModulrand_m * 2 * 1000D

            ' Two rails are placed at 20 % and 80 % of the row height; e.g. top 1000 mm and height
            ' 1700 mm give 1340 mm and 2360 mm.
            xStartVertikal = p_OberkanteModulreihe_mm + p_hoehe_mm - (p_hoehe_mm * 0.2)
            xEndeVertikal = p_OberkanteModulreihe_mm + (p_hoehe_mm * 0.2)

            xEndeHorizontal = xStartHorizontal + xBreiteHorizontal

            ' The key check keeps both rails when the two positions are equal, e.g. at height 0,
            ' where both segments go into the same list instead of Add failing on a duplicate key.
            If Not xSortedModultraegerSchienen.ContainsKey(xEndeVertikal) Then
                xSortedModultraegerSchienen.Add(xEndeVertikal, New List(Of Strecke))
            End If
            xSortedModultraegerSchienen.Item(xEndeVertikal).Add(New Strecke(xStartHorizontal, xEndeHorizontal))

            If Not xSortedModultraegerSchienen.ContainsKey(xStartVertikal) Then
                xSortedModultraegerSchienen.Add(xStartVertikal, New List(Of Strecke))
            End If
            xSortedModultraegerSchienen.Item(xStartVertikal).Add(New Strecke(xStartHorizontal, xEndeHorizontal))

            Dim xStrecken As List(Of Strecke)
            Dim xStartPunkt As PointF
            Dim xGroesse As SizeF
            Dim xSchiene As Rail


            If DachKonstruktionenAusrichtungVertikal Then
                For Each x_kvp As KeyValuePair(Of Double, List(Of Strecke)) In xSortedModultraegerSchienen
                    xStrecken = Strecke.bildeStrecken(x_kvp.Value)
                    For Each xStrecke As Strecke In xStrecken
                        ' Division by 10 converts millimetres to centimetres; with vertical roof
                        ' construction the carrier rails run horizontally, crossing the vertical
                        ' ground rails.
                        xStartPunkt = New PointF(CSng(xStrecke.Start / 10), CSng(x_kvp.Key / 10))
                        xGroesse = New SizeF(CSng(xStrecke.Laenge / 10), CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100))
                        xSchiene = New Rail(xStartPunkt, Skalierungsfaktor, RoofElemente, xGroesse, New List(Of Integer), enumArtDerSchiene.Modulschiene)
                        xSchiene.Selected = True
                        ModultraegerSchienen.Add(xSchiene)
                    Next
                Next
            Else
                For Each x_kvp As KeyValuePair(Of Double, List(Of Strecke)) In xSortedModultraegerSchienen
                    xStrecken = Strecke.bildeStrecken(x_kvp.Value)
                    For Each xStrecke As Strecke In xStrecken
                        ' Transposed case: the key becomes the x position and the segment runs
                        ' along y, so carrier rails stand vertically across horizontal ground
                        ' rails.
                        xStartPunkt = New PointF(CSng(x_kvp.Key / 10), CSng(xStrecke.Start / 10))
                        xGroesse = New SizeF(CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), CSng(xStrecke.Laenge / 10))
                        xSchiene = New Rail(xStartPunkt, Skalierungsfaktor, RoofElemente, xGroesse, New List(Of Integer), enumArtDerSchiene.Modulschiene)
                        xSchiene.Selected = True
                        ModultraegerSchienen.Add(xSchiene)
                    Next
                Next
            End If

        End Sub
#End Region

#Region " Funktionen "

        ' die Modulträgerschienen unter einem Modul
        Private Function getModultraegerUnterModul(ByVal p_pvm As PVModul) As List(Of Rail)
            Dim xRet As New List(Of Rail)
            For Each xSchiene As Rail In ModultraegerSchienen
                ' prüfen ob Schiene unter Modul liegt
                If xSchiene.istHorizontal() Then
                    ' A horizontal carrier rail counts only if it lies strictly inside the
                    ' module's vertical span and reaches across the module's full width; a rail
                    ' flush with a module edge is not returned.
                    If p_pvm.Top_cm < xSchiene.Top_cm AndAlso p_pvm.Bottom_cm > xSchiene.Bottom_cm Then
                        If p_pvm.Left_cm >= xSchiene.Left_cm AndAlso p_pvm.Right_cm <= xSchiene.Right_cm Then
                            xRet.Add(xSchiene)
                        End If
                    End If
                Else
                    ' Same test turned by 90 degrees: the rail strictly inside the module's
                    ' horizontal span and covering its whole height.
                    If p_pvm.Left_cm < xSchiene.Left_cm AndAlso p_pvm.Right_cm > xSchiene.Right_cm Then
                        If p_pvm.Top_cm >= xSchiene.Top_cm AndAlso p_pvm.Bottom_cm <= xSchiene.Bottom_cm Then
                            xRet.Add(xSchiene)
                        End If
                    End If
                End If
            Next
            Return xRet
        End Function

        ' die Grundschienen unter einem Modul
        Private Function getGrundtraegerUnterModul(ByVal p_pvm As PVModul) As List(Of Rail)
            Dim xRet As New List(Of Rail)
            For Each xSchiene As Rail In GrundSchienen
                ' prüfen ob Schiene unter Modul liegt
                If xSchiene.istHorizontal() Then
                    ' Unlike the carrier test the bounds are inclusive, so a ground rail touching
                    ' the module's top or bottom edge still counts.
                    If p_pvm.Top_cm <= xSchiene.Top_cm AndAlso p_pvm.Bottom_cm >= xSchiene.Bottom_cm Then
                        If p_pvm.Left_cm >= xSchiene.Left_cm AndAlso p_pvm.Right_cm <= xSchiene.Right_cm Then
                            xRet.Add(xSchiene)
                        End If
                    End If
                Else
                    ' For vertical ground rails any horizontal overlap, touching included, is
                    ' enough, while the module must lie fully within the rail's vertical extent.
                    If p_pvm.Left_cm <= xSchiene.Right_cm AndAlso p_pvm.Right_cm >= xSchiene.Left_cm Then
                        If p_pvm.Top_cm >= xSchiene.Top_cm AndAlso p_pvm.Bottom_cm <= xSchiene.Bottom_cm Then
                            xRet.Add(xSchiene)
                        End If
                    End If
                End If
            Next
            Return xRet
        End Function

        ' liegen die Grundschienen parallel zur Dachkonstruktion
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean
            ' A drawn vertical roof construction decides alone: the result is then exactly
            ' p_ModuleHochkantMontiert, and the roof type is not checked.
            If DatenZeichnung.DachkonstruktionEingezeichnet Then
                If DatenZeichnung.Dachkonstruktionen.AusrichtungVertikal Then
                    If p_ModuleHochkantMontiert Then
                        Return True
                    End If
                    Return False
                End If
            End If

            ' Reached when no construction is drawn or it is not vertical; a SPARRENDACH gives
            ' parallel ground rails for upright modules, a PFETTENDACH for modules not mounted
            ' upright.
            If DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                If p_ModuleHochkantMontiert Then
                    Return True
                End If
            End If

            If DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                If Not p_ModuleHochkantMontiert Then
                    Return True
                End If
            End If

            ' Every other combination, including other roof types, means not parallel.
            Return False
        End Function

#End Region
    End Class
End Namespace
