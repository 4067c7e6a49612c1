' Lays out the base insert rails of a two-layer mounting field in one of two ways: along a
' thinned-out set of roof construction members, or on an even grid that ignores where the members
' are. Both methods find the PV modules that lie on each rail line and record each module's extent
' along that line as a span. Each span is stretched to a neighbouring module on the same line, and
' the spans of a line are merged with Strecke.bildeStrecken. Spans are collected in centimetres in
' a dictionary keyed by the rail's position across the field, then scaled to millimetres and
' passed to SchieneNachDehungsfugeBauen. Its rails are appended to the caller's Schienen list,
' which is never cleared here.
Imports Galnelio.Dachzeichnung

Namespace elmenia.Modulfeld
Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Keeps only as many roof constructions as are needed so that no gap between kept ones exceeds
    ''' the maximum fixing spacing. It then builds one rail line along each kept construction that
    ''' carries modules. Vertical constructions give rail lines keyed by their left edge, and
    ''' horizontal ones by their top.
    ''' </summary>
    Public Sub setzeGrundSchienenParalellZurDk(ByRef Schienen As System.Collections.Generic.List(Of Controls.Rail), ByVal PvModule As System.Collections.Generic.List(Of Controls.PVModul), ByVal DachKonstruktionen As System.Collections.Generic.List(Of Controls.Dachkonstruktion), ByVal MaximaleBreite_m As Decimal, ByVal MaximaleHoehe_m As Decimal, ByVal MaximalerBefestigungsMittelabstandErsteDimension_m As Decimal, ByVal schienenbreite_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As RoofElemente, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal p_OffsetEinlegeschienen_cm As Double)
        If DachKonstruktionen.Count = 0 Then
            Return
        End If

        ' Jeweils oberes und unteres Element innerhalb eines Blockes verbinden

        Dim unteresElement As New Dictionary(Of Double, List(Of Strecke))
        Dim oberesElement As New Dictionary(Of Double, List(Of Strecke))

        ' Working copy; curDachkonstruktionenNeu may end up referring to this copy instead of
        ' holding a subset.
        Dim curDachkonstruktionen = New System.Collections.Generic.List(Of Controls.Dachkonstruktion)(DachKonstruktionen)

        Dim anzahlDK As Integer
        Dim curDachkonstruktionenNeu As New System.Collections.Generic.List(Of Controls.Dachkonstruktion)
        anzahlDK = 0
        If DachKonstruktionenAusrichtungVertikal Then
            ' Fewest members for which no gap exceeds the spacing, plus one for the closing
            ' member. Example: 6 m width with 1.4 m spacing gives Ceiling(4.29) = 5, plus 1 = 6.
            anzahlDK = CInt(System.Math.Ceiling(MaximaleBreite_m / MaximalerBefestigungsMittelabstandErsteDimension_m) + 1)
        Else
            anzahlDK = CInt(System.Math.Ceiling(MaximaleHoehe_m / MaximalerBefestigungsMittelabstandErsteDimension_m) + 1)
        End If

        ' Thinning only happens when there are more constructions than needed; otherwise all of
        ' them are kept.
        If anzahlDK < curDachkonstruktionen.Count Then
            Dim ok As Boolean = False
            While Not ok
                ' A fractional step spreads anzahlDK picks evenly over the indices, starting at 0.
                ' Example: 7 constructions and anzahlDK 4 give step 2 and indices 0, 2, 4, 6. idx
                ' takes the Double type of the step, Item rounds it to an Integer, and the +0.01
                ' keeps the last index reachable despite floating-point drift.
                Dim abstand = (curDachkonstruktionen.Count - 1) / (anzahlDK - 1)
                Dim curAnzahlDk As New List(Of Controls.Dachkonstruktion)
                For idx = 0 To curDachkonstruktionen.Count - 1 + 0.01 Step abstand
                    curDachkonstruktionenNeu.Add(curDachkonstruktionen.Item(idx))
                Next

                Dim curDistanzen As New System.Collections.Generic.List(Of Double)
                For Each dk In curDachkonstruktionenNeu
                    If dk.istHorizontal Then
                        curDistanzen.Add(dk.topInCM)
                    Else
                        curDistanzen.Add(dk.leftInCM)
                    End If
                Next

                ' Positions are in cm: horizontal members are measured by top, others by left.
                ' They are sorted so that the gaps are measured between neighbours in order.
                curDistanzen.Sort()
                Dim maxAbstand = GestellsystemFunktionen.findeGroesstenArrayAbstand(curDistanzen.ToArray)
                ' maxAbstand is in cm and the spacing in metres, hence the /100. Once anzahlDK
                ' reaches the full count, the original list is taken whole, so the loop always
                ' ends.
                If maxAbstand / 100 <= CDbl(MaximalerBefestigungsMittelabstandErsteDimension_m) OrElse anzahlDK >= curDachkonstruktionen.Count Then
                    ok = True
                    If anzahlDK >= curDachkonstruktionen.Count Then
                        curDachkonstruktionenNeu = curDachkonstruktionen
                    End If
                Else
                    ' Too wide a gap remains, so the next pass picks one more construction from an
                    ' empty list.
                    anzahlDK += 1
                    curDachkonstruktionenNeu = New System.Collections.Generic.List(Of Controls.Dachkonstruktion)
                End If

            End While
        Else
            curDachkonstruktionenNeu = curDachkonstruktionen
        End If


        If DachKonstruktionenAusrichtungVertikal Then
            ' Each left edge must be unique, because Dictionary.Add throws ArgumentException on a
            ' repeated key.
            For index = curDachkonstruktionenNeu.Count - 1 To 0 Step -1
                Dim dachkonstruktion = curDachkonstruktionenNeu.Item(index)
                Dim strecken As New List(Of Strecke)
                Dim strecken2 As New List(Of Strecke)
                Dim myPVs As System.Collections.Generic.IList(Of Controls.PVModul)

                ' Selects modules whose left edge is 0 to 0.5 cm right of the construction's left
                ' edge, or whose right edge sits exactly half a construction width past it.
                ' BreiteDachkonstruktion_m * 50 turns metres into cm and halves the result.
                myPVs = PvModule.FindAll(Function(module1 As Controls.PVModul) ((module1.Left_cm >= dachkonstruktion.leftInCM And module1.Left_cm <= dachkonstruktion.leftInCM + 0.5) Or (module1.Right_cm <= dachkonstruktion.leftInCM + BreiteDachkonstruktion_m * 50 And module1.Right_cm >= dachkonstruktion.leftInCM + BreiteDachkonstruktion_m * 50)))

                If myPVs.Count = 0 Then
                    Continue For
                End If

                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In myPVs

                    Dim yStartFinden = pv.Top_cm
                    Dim yEndeFinden = pv.Bottom_cm

                    ' strecken2 gets the module's own top-to-bottom extent.
                    strecken2.Add(New Strecke(yStartFinden, yEndeFinden))

                    ' The extended span runs to the bottom of the first lower neighbour that also
                    ' sits on this construction, so stacked modules join up. Example: a module at
                    ' 0–170 with a lower neighbour at 172–342 gives 0–342.
                    For Each Pv2 As Controls.PVModul In pv.UntereNachbarn
                        If myPVs.Contains(Pv2) Then
                            yEndeFinden = Pv2.Bottom_cm
                            Exit For
                        End If
                    Next

                    strecken.Add(New Strecke(yStartFinden, yEndeFinden))
                Next
                ' Merges the spans of this line so overlapping or chained module spans form single
                ' runs.
                strecken = Strecke.bildeStrecken(strecken)
                strecken2 = Strecke.bildeStrecken(strecken2)
                unteresElement.Add(dachkonstruktion.leftInCM, strecken)
                oberesElement.Add(dachkonstruktion.leftInCM, strecken2)
            Next

            Dim bereich As Double
            bereich = BreiteDachkonstruktion_m * 50 'cm
            ' Only the extended spans in unteresElement become rails. The key and the span ends
            ' are multiplied by 10 to go from cm to mm.
            For Each elem As KeyValuePair(Of Double, Generic.List(Of Strecke)) In unteresElement
                Dim curStrecken As New List(Of Strecke)
                For Each st As Strecke In elem.Value
                    curStrecken.Add(New Strecke(st.Start * 10, st.Ende * 10)) ' streckensystem wieder in mm umrechnen
                Next
                Schienen.AddRange(SchieneNachDehungsfugeBauen(elem.Key * 10, curStrecken, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not DachKonstruktionenAusrichtungVertikal, enumArtDerSchiene.einlegeschiene))
            Next
        Else
            For Each dachkonstruktion In curDachkonstruktionenNeu
                Dim strecken = New List(Of Strecke)
                Dim strecken2 = New List(Of Strecke)
                Dim myPVs As System.Collections.Generic.IList(Of Controls.PVModul)

                ' Selects modules whose bottom edge is 0 to 0.5 cm below the construction's top,
                ' or whose top lies within half a construction width above or below it.
                myPVs = PvModule.FindAll(Function(module1 As Controls.PVModul) ((module1.Bottom_cm >= dachkonstruktion.topInCM And module1.Bottom_cm <= dachkonstruktion.topInCM + 0.5) Or (module1.Top_cm <= dachkonstruktion.topInCM + BreiteDachkonstruktion_m * 50 And module1.Top_cm >= dachkonstruktion.topInCM - BreiteDachkonstruktion_m * 50)))
                ' The dictionary key comes from top_cm(True), not from the topInCM used in the
                ' filter above.
                Dim curDKtopInCm = CDbl(dachkonstruktion.top_cm(True))
                If myPVs.Count = 0 Then
                    Continue For
                End If

                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In myPVs
                    Dim yPVInBefestigungsfeld = pv.Left_cm
                    Dim yPVInBefestigungsfeldEnd = pv.Right_cm

                    strecken2.Add(New Strecke(yPVInBefestigungsfeld, yPVInBefestigungsfeldEnd))

                    ' Horizontal counterpart: the span runs to the right edge of the first right
                    ' neighbour that is on the same construction.
                    For Each Pv2 As Controls.PVModul In pv.RechteNachbarn
                        If myPVs.Contains(Pv2) Then
                            yPVInBefestigungsfeldEnd = Pv2.Right_cm
                            Exit For
                        End If
                    Next

                    strecken.Add(New Strecke(yPVInBefestigungsfeld, yPVInBefestigungsfeldEnd))

                Next
                strecken = Strecke.bildeStrecken(strecken)
                strecken2 = Strecke.bildeStrecken(strecken2)
                unteresElement.Add(curDKtopInCm, strecken)
                oberesElement.Add(curDKtopInCm, strecken2)
            Next

            Dim bereich As Double ' in cm
            bereich = BreiteDachkonstruktion_m * 50
            For Each elem As KeyValuePair(Of Double, Generic.List(Of Strecke)) In unteresElement
                Dim curStrecken As New List(Of Strecke)
                For Each st As Strecke In elem.Value
                    curStrecken.Add(New Strecke(st.Start * 10, st.Ende * 10)) ' streckensystem wieder in mm umrechnen
                Next
                ' The orientation flag is Not DachKonstruktionenAusrichtungVertikal, which is True
                ' in this branch.
                Schienen.AddRange(SchieneNachDehungsfugeBauen(elem.Key * 10, curStrecken, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not DachKonstruktionenAusrichtungVertikal, enumArtDerSchiene.einlegeschiene))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Places rails on an even grid instead of on construction positions. The rail count is raised
    ''' until rails × used constructions reaches the theoretical hook count, Ceiling(area × hooks
    ''' per m²). Portrait modules get vertical rails stepped across the width from Links_m.
    ''' Otherwise horizontal rails are stepped down from Oben_m, plus extra rows at module edges
    ''' that have no neighbour.
    ''' </summary>
    Public Sub setzeGrundSchienenFrei(ByRef Schienen As System.Collections.Generic.List(Of Controls.Rail), ByVal PvModule As System.Collections.Generic.List(Of Controls.PVModul), ByVal DachKonstruktionen As System.Collections.Generic.List(Of Controls.Dachkonstruktion), ByVal MaximaleBreite_m As Decimal, ByVal MaximaleHoehe_m As Decimal, ByVal MaximalerBefestigungsMittelabstandErsteDimension_m As Decimal, ByVal KragarmEindimensional_m As Decimal, ByVal GeneratorFlaeche_m2 As Decimal, ByVal getHakenProQmTheoretisch As Decimal, ByVal schienenbreite_m As Decimal, ByVal Links_m As Decimal, ByVal Oben_m As Decimal, ByVal BreiteDachkonstruktion_m As Decimal, ByVal skalierungsFaktor As Single, ByVal RoofElemente As RoofElemente, ByVal DachKonstruktionenAusrichtungVertikal As Boolean, ByVal ModulausrichtungHochkant As Boolean, ByVal p_JedeXDK As Integer, ByVal p_OffsetEinlegeschienen_cm As Double)
        Dim maximalerAbstandZweiPV As Double = MaximalerBefestigungsMittelabstandErsteDimension_m * 100 ' cm
        Dim anzahlDK As Integer = 0
        ' Only every p_JedeXDK-th construction counts, with 1 and -1 meaning all. Example: 10
        ' constructions and p_JedeXDK 3 give Ceiling(3.33) = 4.
        If p_JedeXDK = 1 Or p_JedeXDK = -1 Then
            anzahlDK = DachKonstruktionen.Count
        Else
            anzahlDK = CInt(System.Math.Ceiling(DachKonstruktionen.Count / p_JedeXDK))
        End If

        ' Nun Schienen im Querraster setzen
        If ModulausrichtungHochkant Then
            Dim anzahlSchienenSollIst As Integer


            ' Example: 10 m width and 1.2 m spacing (120 cm) give Ceiling(8.33) + 1 = 10 rails.
            anzahlSchienenSollIst = CInt(System.Math.Ceiling(MaximaleBreite_m * 100 / maximalerAbstandZweiPV) + 1)
            ' Jeweils oberes und unteres Element innerhalb eines Blockes verbinden
            Dim unteresElement As New System.Collections.Generic.Dictionary(Of Double, List(Of Strecke))
            Dim oberesElement As New System.Collections.Generic.Dictionary(Of Double, List(Of Strecke))
            Dim hKragarm As Single
            hKragarm = CSng(KragarmEindimensional_m * 100)
            Dim abstandSchienen As Double
            Dim anzahlSchienenIst As Integer
            Dim oberkante_cY0 As Single
            oberkante_cY0 = CSng(Links_m * 100) + hKragarm
            anzahlSchienenIst = anzahlSchienenSollIst * anzahlDK
            Dim anzahlModule = CInt(System.Math.Ceiling(GeneratorFlaeche_m2 * getHakenProQmTheoretisch))
            ' Example: 10 rails × 3 constructions = 30, against 50 m² × 0.8 = 40 hooks, raises the
            ' count to 14 rails (42).
            While anzahlSchienenIst < anzahlModule
                anzahlSchienenSollIst = anzahlSchienenSollIst + 1
                anzahlSchienenIst = anzahlSchienenSollIst * anzahlDK
            End While
            ' The first rail sits at Links and the last ends at the far edge. Example: 10 m width,
            ' 0.04 m rail and 14 rails give 996 / 13 ≈ 76.6 cm spacing.
            abstandSchienen = CDbl((MaximaleBreite_m - schienenbreite_m) * 100 / (anzahlSchienenSollIst - 1))

            For idI As Integer = 0 To anzahlSchienenSollIst - 1 Step 1

                Dim x As Single
                ' Narrowed to Single, and that narrowed value becomes the dictionary key.
                x = CDbl(Links_m * 100) + idI * abstandSchienen

                Dim strecken As New System.Collections.Generic.List(Of Strecke)
                Dim strecken2 As New System.Collections.Generic.List(Of Strecke)
                Dim myPVs As System.Collections.Generic.IList(Of Controls.PVModul)

                ' The condition holds for every module: either Left_cm >= x, or Right_cm <= x, or
                ' x lies between the two. So myPVs holds all modules, and the skip below only
                ' applies when PvModule is empty.
                myPVs = PvModule.FindAll(Function(module1 As Controls.PVModul) (((module1.Left_cm >= x) Or (module1.Right_cm <= x))) OrElse ((module1.Left_cm <= x) And (module1.Right_cm >= x)))

                If myPVs.Count = 0 Then
                    Continue For
                End If

                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In myPVs

                    Dim yStartFinden = pv.Top_cm
                    Dim yEndeFinden = pv.Bottom_cm

                    strecken2.Add(New Strecke(yStartFinden, yEndeFinden))

                    ' Extends each span down to the first lower neighbour in the selection, as in
                    ' the construction-based method.
                    For Each Pv2 As Controls.PVModul In pv.UntereNachbarn
                        If myPVs.Contains(Pv2) Then
                            yEndeFinden = Pv2.Bottom_cm
                            Exit For
                        End If
                    Next

                    strecken.Add(New Strecke(yStartFinden, yEndeFinden))
                Next
                strecken = Strecke.bildeStrecken(strecken)
                strecken2 = Strecke.bildeStrecken(strecken2)
                unteresElement.Add(x, strecken)
                oberesElement.Add(x, strecken2)
            Next
            Dim yBereich As Double
            yBereich = CDbl(BreiteDachkonstruktion_m * 100) 'cm
            For Each elem As KeyValuePair(Of Double, Generic.List(Of Strecke)) In unteresElement
                Dim curStrecken = New List(Of Strecke)
                For Each st As Strecke In elem.Value
                    curStrecken.Add(New Strecke(st.Start * 10, st.Ende * 10)) ' streckensystem wieder in mm umrechnen
                Next
                ' Here the orientation flag Not ModulausrichtungHochkant is False.
                Schienen.AddRange(SchieneNachDehungsfugeBauen(elem.Key * 10, curStrecken, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, enumArtDerSchiene.einlegeschiene))
            Next
        Else ' NUN KRAGARM QUER LEGEN

            Dim anzahlSchienenSollIst As Integer


            anzahlSchienenSollIst = CInt(System.Math.Ceiling(MaximaleHoehe_m * 100 / maximalerAbstandZweiPV) + 1)
            ' Jeweils oberes und unteres Element innerhalb eines Blockes verbinden
            Dim oberesElement As New System.Collections.Generic.Dictionary(Of Double, List(Of Strecke))
            Dim hKragarm As Single
            hKragarm = CSng(KragarmEindimensional_m * 100)
            Dim abstandSchienen As Double
            Dim anzahlSchienenIst As Integer
            Dim oberkante_cY0 As Single
            oberkante_cY0 = CSng(Oben_m * 100) + hKragarm

            ' The first check compares anzahlDK alone with the hook count; from the first loop
            ' pass on it compares rails × anzahlDK. If anzahlDK alone already reaches the count,
            ' the height-based rail count stays as it is.
            anzahlSchienenIst = anzahlDK
            Dim anzahlModule = CInt(System.Math.Ceiling(GeneratorFlaeche_m2 * getHakenProQmTheoretisch))
            While anzahlSchienenIst < anzahlModule
                anzahlSchienenSollIst = anzahlSchienenSollIst + 1
                anzahlSchienenIst = anzahlSchienenSollIst * anzahlDK
            End While
            ' A single row is raised to two so that the divisor below is not zero. With two rows,
            ' they sit at the top edge and at the height less one rail width.
            If anzahlSchienenSollIst = 1 Then
                anzahlSchienenSollIst = anzahlSchienenSollIst + 1
            End If
            abstandSchienen = CDbl((MaximaleHoehe_m - schienenbreite_m) * 100 / (anzahlSchienenSollIst - 1))

            For idI As Integer = 0 To anzahlSchienenSollIst - 1 Step 1

                Dim yEin As Single

                yEin = CDbl(Oben_m * 100) + idI * abstandSchienen
                Dim strecken2 As New System.Collections.Generic.List(Of Strecke)
                Dim myPVs As System.Collections.Generic.IList(Of Controls.PVModul)

                myPVs = PvModule.FindAll(Function(module1 As Controls.PVModul) (((module1.Top_cm >= yEin) Or (module1.Bottom_cm <= yEin))) OrElse ((module1.Top_cm <= yEin) And (module1.Bottom_cm >= yEin)))
                ' The FindAll result is discarded. The loop instead selects modules that cover the
                ' line yEin or start up to 10 cm below it.
                myPVs.Clear()
                For Each mod1 In PvModule
                    If mod1.Top_cm <= yEin + 10 AndAlso mod1.Bottom_cm >= yEin Then
                        myPVs.Add(mod1)
                    End If
                Next
                If myPVs.Count = 0 Then
                    Continue For
                End If

                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In myPVs
                    Dim xPVInBefestigungsfeld = pv.Left_cm
                    Dim xPVInBefestigungsfeldEnd = pv.Right_cm

                    ' Only the extended span, reaching to the first right neighbour on this row,
                    ' is recorded.
                    For Each Pv2 As Controls.PVModul In pv.RechteNachbarn
                        If myPVs.Contains(Pv2) Then
                            xPVInBefestigungsfeldEnd = Pv2.Right_cm
                            Exit For
                        End If
                    Next

                    strecken2.Add(New Strecke(xPVInBefestigungsfeld, xPVInBefestigungsfeldEnd))

                Next

                strecken2 = Strecke.bildeStrecken(strecken2)

                ' The keys stay distinct as long as abstandSchienen is positive.
                oberesElement.Add(yEin, strecken2)
            Next

            ' Nun die übrigen Module in der Schrittweite Abtasten
            Dim verwendeteModuleOben As New List(Of Integer)
            Dim verwendeteModuleUnten As New List(Of Integer)
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In PvModule

                Dim yStart = pv.Top_cm
                ' Places the bottom-edge line one full construction width (metres × 100) above the
                ' module's bottom.
                Dim yEnd = pv.Bottom_cm - CSng(BreiteDachkonstruktion_m * 100)
                Dim key As Double

                ' For a top-edge module not yet covered, the code uses an existing row within one
                ' construction width of the top, else a new row at the top. key = -1 means no
                ' match. The search exits before the dictionary is changed, because changing a
                ' Dictionary during For Each throws.
                If Not pv.hatOberenNachbar AndAlso Not verwendeteModuleOben.Contains(pv.ID) Then
                    key = -1
                    For Each item In oberesElement
                        If Math.Abs(item.Key - yStart) <= CDbl(BreiteDachkonstruktion_m * 100) Then
                            key = item.Key
                            Exit For
                        End If
                    Next

                    If key = -1 Then
                        ' True selects the top edge, and the same ID list that gated this call is
                        ' passed along.
                        oberesElement.Add(yStart, GestellsystemFunktionen.streckenSetzenY(PvModule, yStart, True, verwendeteModuleOben))
                    Else
                        oberesElement(key).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, yStart, True, verwendeteModuleOben))
                        ' Merges again after appending, so the grid-row spans and the edge spans
                        ' combine.
                        oberesElement(key) = Strecke.bildeStrecken(oberesElement(key))
                    End If
                End If

                ' Same handling for bottom edges, placed at yEnd in the same dictionary.
                ' Bottom-edge rows can therefore snap onto grid rows or top-edge rows.
                If Not pv.hatUnterenNachbar AndAlso Not verwendeteModuleUnten.Contains(pv.ID) Then
                    key = -1
                    For Each item In oberesElement
                        If Math.Abs(item.Key - yEnd) <= CDbl(BreiteDachkonstruktion_m * 100) Then
                            key = item.Key
                            Exit For
                        End If
                    Next

                    If key = -1 Then
                        oberesElement.Add(yEnd, GestellsystemFunktionen.streckenSetzenY(PvModule, yEnd, False, verwendeteModuleUnten))
                    Else
                        oberesElement(key).AddRange(GestellsystemFunktionen.streckenSetzenY(PvModule, yEnd, False, verwendeteModuleUnten))
                        oberesElement(key) = Strecke.bildeStrecken(oberesElement(key))
                    End If

                End If
            Next

            ' Every row, whether from the grid or from a module edge, becomes an insert rail in
            ' mm.
            For Each elem As KeyValuePair(Of Double, Generic.List(Of Strecke)) In oberesElement
                Dim curStrecken0 = New List(Of Strecke)

                For Each st As Strecke In elem.Value
                    curStrecken0.Add(New Strecke(st.Start * 10, st.Ende * 10)) ' streckensystem wieder in mm umrechnen
                Next

                Schienen.AddRange(SchieneNachDehungsfugeBauen(elem.Key * 10, curStrecken0, Gestellsystem.Dehnungsfuge, schienenbreite_m, skalierungsFaktor, RoofElemente, Not ModulausrichtungHochkant, enumArtDerSchiene.einlegeschiene))
            Next

        End If
    End Sub
End Class
End Namespace
