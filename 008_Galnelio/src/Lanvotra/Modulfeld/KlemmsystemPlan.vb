' Computes the rail layout, the fastening points and the end and middle clamp counts for one
' connected field of PV modules on a clamp mounting system. setzeGestellsystem resets the results,
' checks that calculation is possible, then picks a layout by the article number of the configured
' fastener. One layout runs two full-length rails per module row, with evenly spaced fasteners
' snapped to the roof structure. The other places short rail pieces at each module edge, with
' fasteners at both ends of each piece. The results are kept in Schienen, Befestiger and the two
' clamp counters until setzeGestellsystemInRoofelemente adds them to the roof elements and the
' requirement list, so it must run after setzeGestellsystem. A shared grouping routine links
' modules by gap tolerance and creates one KlemmsystemPlan per connected group.
Imports PVscout.Gestellsystem.Lanvotra
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface
Imports PVscout.Dachzeichnung
Imports System.Drawing

Namespace Lanvotra.Modulfeld


    ''' <summary>
    ''' One instance covers one group of same-orientation modules, built by the grouping routine
    ''' through the private constructor.
    ''' </summary>
    Public Class KlemmsystemPlan : Inherits StatischesModulfeld


        ' Artikelnummern der Befestigungsschienen, nach denen die Verlegung gewählt wird (Schlüssel mit eigenem Namen)
        Private Const GESTELLSYSTEM_LANVOTRA_SCHIENE_VA37 As String = "GESTELLSYSTEM_LANVOTRA_SCHIENE_VA37"
        Private Const GESTELLSYSTEM_LANVOTRA_SCHIENE_VA35 As String = "GESTELLSYSTEM_LANVOTRA_SCHIENE_VA35"

        ''' <summary>
        ''' Clamp counters are reset in setzeGestellsystem and increased only inside getSchienenPlan
        ''' or getSchienenPlanKurz. setzeGestellsystemInRoofelemente reads them.
        ''' </summary>
        Private m_AnzahlEndklemmen As Int32 = 0
        Private m_AnzahlMittelklemmen As Int32 = 0
        ''' <summary>
        ''' Backing fields for Schienen and Befestiger. The property getters create them on first
        ''' access, so callers never see Nothing.
        ''' </summary>
        Private m_Schienen As List(Of Rail)
        Private m_Befestiger As List(Of RafterPoint)


#Region "Methoden"


        '-----------------------------------------------------------------------
        Protected Overrides Function getHakenProQmTheoretisch() As Double

            ' The pitch, module height, wind pressure and snow load are read here, but the method
            ' returns the constant 1 whatever their values.
            Dim dachneigung_grad As Decimal = Me.UserRoofComplete.DachNeigung_grad

            ' Modulhöhe je nach Ausrichtung
            Dim modulhoehe_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            ' The height along the slope is the module length in portrait orientation and the
            ' module width otherwise.
            If Not Me.ModulausrichtungHochkant Then
                modulhoehe_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If

            Dim winddruck_kN_pro_m2 As Decimal = Me.Gestellsystem.Winddruck_kN_pro_m2
            Dim schneelast_kN_pro_m2 As Decimal = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2

            Return 1
        End Function


        Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)

        End Sub


        Public Overrides Sub setzeGestellsystem()

            ' Clearing before the feasibility check means a failed check leaves empty lists and
            ' zero counters rather than results from a previous run.
            Schienen.Clear()
            Befestiger.Clear()

            m_AnzahlEndklemmen = 0
            m_AnzahlMittelklemmen = 0

            ' BerechnungMoeglich belongs to the base class. When it rejects the module, nothing is
            ' planned and later totals add only zeros and empty lists.
            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then Exit Sub

            Dim typBefestigungsmittel As String = Gestellsystem.Befestigungsmittel.Artikelnummer
            ' The layout is chosen by exact string comparison. If the article number matches
            ' neither constant, no rails or fasteners are produced and the counters stay zero.
            If typBefestigungsmittel = GESTELLSYSTEM_LANVOTRA_SCHIENE_VA37 Then

                ' getSchienenPlan also increases both clamp counters. getBefestigerPlan works from
                ' the module rows directly rather than from the rails.
                Schienen = getSchienenPlan()
                Befestiger = getBefestigerPlan()

            ElseIf typBefestigungsmittel = GESTELLSYSTEM_LANVOTRA_SCHIENE_VA35 Then

                Schienen = getSchienenPlanKurz()
                ' The short fasteners are derived from the rail pieces just built, so the rails
                ' must be computed first and passed in.
                Befestiger = getBefestigerPlanKurz(Schienen)

            End If


        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

            ' AddRange appends, so each call adds this field's rails and fasteners again. Totals
            ' from all fields accumulate into the same shared objects.
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.RafterPoints.AddRange(Befestiger)

            ' Klemmen und Befestiger aufaddieren
            r_bedarfsListe.AnzahlEndklemmen_St += m_AnzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += m_AnzahlMittelklemmen
            ' Each fastening point counts as one unit of fastening material.
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.Count
            ' anzahlModulhalter is evaluated at this moment, from the current first rail and the
            ' current module neighbour flags.
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Me.anzahlModulhalter

        End Sub

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

    
        End Sub

        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
            ' Appends the given rails and fasteners to the existing lists instead of replacing
            ' them. Callers wanting a fresh state must clear first.
            Me.Schienen.AddRange(p_schienen)
            Me.Befestiger.AddRange(p_bfm)
        End Sub

#Region "Private Methoden"

#Region "Zusammenfassung"

        ''' <summary>
        ''' Fasst benachbarte Module zu zusammenhängenden Modulfeldern zusammen.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                                                   ByVal p_AbstandHorizontal_mm As Double,
                                                                   ByVal p_AbstandVertikal_mm As Double,
                                                                   ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

            ' Toleranz für die Abstände
            Dim toleranz As Double = 0.01
            ' A 1 % tolerance widens the allowed gap. For example, 20 mm becomes 20.2 mm, so
            ' rounding in positions does not break a neighbour link.
            p_AbstandHorizontal_mm *= (1 + toleranz)
            p_AbstandVertikal_mm *= (1 + toleranz)

            ' Liste der verbleibenden Module bei der Methode
            Dim liste As List(Of PVModul)

            ' Neighbour lists are recreated for every module so links from an earlier grouping run
            ' do not persist.
            For Each pvmodul In p_ListeModule
                pvmodul.LinkeNachbarn = New List(Of PVModul)
                pvmodul.RechteNachbarn = New List(Of PVModul)
                pvmodul.ObereNachbarn = New List(Of PVModul)
                pvmodul.UntereNachbarn = New List(Of PVModul)
            Next

            '###############################
            ' die Nachbarn in die 4 Richtungen setzen
            '###############################
            For Each pvmodul In p_ListeModule
                ' Edges are in mm with Y growing downward: oben is the smaller Y and unten is Y
                ' plus height.
                Dim links As Double = pvmodul.PositionInMM.X
                Dim rechts As Double = pvmodul.PositionInMM.X + pvmodul.sizeInMM.Width
                Dim oben As Double = pvmodul.PositionInMM.Y
                Dim unten As Double = pvmodul.PositionInMM.Y + pvmodul.sizeInMM.Height
                For Each pvmodulAnrainer In p_ListeModule
                    ' nur wenn nicht es selbst ist
                    If Not pvmodul Is pvmodulAnrainer Then
                        Dim links_Anrainer As Double = pvmodulAnrainer.PositionInMM.X
                        Dim rechts_Anrainer As Double = pvmodulAnrainer.PositionInMM.X + pvmodulAnrainer.sizeInMM.Width
                        Dim oben_Anrainer As Double = pvmodulAnrainer.PositionInMM.Y
                        Dim unten_Anrainer As Double = pvmodulAnrainer.PositionInMM.Y + pvmodulAnrainer.sizeInMM.Height

                        ' linker Nachbar
                        If rechts_Anrainer + p_AbstandHorizontal_mm >= links AndAlso rechts_Anrainer < links Then
                            ' The other module must overlap vertically, meaning its top or bottom
                            ' edge lies within this module's span. Each pair is visited in both
                            ' orders and the link is written on both modules, so it is enough that
                            ' one of the two passes satisfies this test.
                            If oben_Anrainer >= oben AndAlso oben_Anrainer <= unten OrElse
                                unten_Anrainer >= oben AndAlso unten_Anrainer <= unten Then
                                ' beide müssen sich einander als Nachbarn zugewiesen haben
                                If Not pvmodul.LinkeNachbarn.Contains(pvmodulAnrainer) Then pvmodul.LinkeNachbarn.Add(pvmodulAnrainer)
                                ' Contains prevents duplicate entries when the same pair is found
                                ' again from the other module's pass.
                                If Not pvmodulAnrainer.RechteNachbarn.Contains(pvmodul) Then pvmodulAnrainer.RechteNachbarn.Add(pvmodul)
                            End If
                        End If

                        ' rechter Nachbar
                        If links_Anrainer - p_AbstandHorizontal_mm <= rechts AndAlso links_Anrainer > rechts Then
                            ' Mirror of the left case: the other module starts to the right of
                            ' this one, within the gap, and overlaps vertically.
                            If oben_Anrainer >= oben AndAlso oben_Anrainer <= unten OrElse
                                unten_Anrainer >= oben AndAlso unten_Anrainer <= unten Then

                                ' beide müssen sich einander als Nachbarn zugewiesen haben
                                If Not pvmodul.RechteNachbarn.Contains(pvmodulAnrainer) Then pvmodul.RechteNachbarn.Add(pvmodulAnrainer)
                                If Not pvmodulAnrainer.LinkeNachbarn.Contains(pvmodul) Then pvmodulAnrainer.LinkeNachbarn.Add(pvmodul)
                            End If
                        End If

                        ' oberer Nachbar
                        If unten_Anrainer + p_AbstandVertikal_mm >= oben AndAlso unten_Anrainer < oben Then
                            ' Above: the other module's bottom edge lies above this top edge
                            ' within the vertical gap, and its left or right edge falls within
                            ' this module's horizontal span.
                            If links_Anrainer >= links AndAlso links_Anrainer <= rechts OrElse
                                rechts_Anrainer >= links AndAlso rechts_Anrainer <= rechts Then

                                ' beide müssen sich einander als Nachbarn zugewiesen haben
                                If Not pvmodul.ObereNachbarn.Contains(pvmodulAnrainer) Then pvmodul.ObereNachbarn.Add(pvmodulAnrainer)
                                If Not pvmodulAnrainer.UntereNachbarn.Contains(pvmodul) Then pvmodulAnrainer.UntereNachbarn.Add(pvmodul)
                            End If
                        End If

                        ' unterer Nachbar
                        If oben_Anrainer - p_AbstandVertikal_mm <= unten AndAlso oben_Anrainer >= unten Then
                            ' Below: the other module starts at or below this bottom edge within
                            ' the vertical gap, with the same horizontal overlap test as above.
                            If links_Anrainer >= links AndAlso links_Anrainer <= rechts OrElse
                                rechts_Anrainer >= links AndAlso rechts_Anrainer <= rechts Then

                                ' beide müssen sich einander als Nachbarn zugewiesen haben
                                If Not pvmodul.UntereNachbarn.Contains(pvmodulAnrainer) Then pvmodul.UntereNachbarn.Add(pvmodulAnrainer)
                                If Not pvmodulAnrainer.ObereNachbarn.Contains(pvmodul) Then pvmodulAnrainer.ObereNachbarn.Add(pvmodul)
                            End If
                        End If
                    End If
                Next
            Next

            ' A working copy is used so that removing grouped modules does not alter the caller's
            ' collection.
            liste = New List(Of PVModul)()
            liste.AddRange(p_ListeModule)

            ' Stays Nothing when there are no modules, so the function then returns Nothing. The
            ' public overload checks for this before AddRange.
            Dim liste_ModulFeld As List(Of IModulFeld) = Nothing

            Do While liste.Count > 0

                Dim zusammenhängendesModulFeld As List(Of PVModul) = New List(Of PVModul)()
                ' Grows a group from the first remaining module using the base-class routine.
                ' Every module of the returned group is then taken out of liste, so the loop ends
                ' when all modules are grouped.
                zusammenhängendesModulFeld = StatischesModulfeld.erzeugeZusammenhaengendesFeld(liste(0), zusammenhängendesModulFeld)

                If liste_ModulFeld Is Nothing Then liste_ModulFeld = New List(Of IModulFeld)
                ' Each group becomes its own plan, sharing the roof's RoofElemente1 and
                ' DatenZeichnung.
                liste_ModulFeld.Add(New KlemmsystemPlan(zusammenhängendesModulFeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                For Each pvm In zusammenhängendesModulFeld
                    liste.Remove(pvm)
                Next
            Loop

            Return liste_ModulFeld
        End Function

        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double,
                                                                     ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            ' nach hoch und Querfeldern trennen

            Dim fOMM As List(Of PVModul) = New List(Of PVModul)()
            ' fOMM collects modules with Hochkant set and fUMM the rest. Portrait and landscape
            ' modules therefore never share a field, and each set is grouped with its own gap
            ' distances.
            Dim fUMM As List(Of PVModul) = New List(Of PVModul)()
            For Each uM As PVModul In p_ListeModule
                If uM.Hochkant Then
                    fOMM.Add(uM)
                Else
                    fUMM.Add(uM)
                End If
            Next

            Dim modulFelder As List(Of IModulFeld) = New List(Of IModulFeld)

            ' Each call returns Nothing for an empty orientation set, hence the checks before
            ' AddRange.
            Dim modulFelder_hochkant = erzeugeZusammenGefassteModulFelder(fOMM, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If modulFelder_hochkant IsNot Nothing Then modulFelder.AddRange(modulFelder_hochkant)

            Dim modulFelder_Quer = erzeugeZusammenGefassteModulFelder(fUMM, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If modulFelder_Quer IsNot Nothing Then modulFelder.AddRange(modulFelder_Quer)

            Return modulFelder

        End Function


#End Region


        Private Function getSpannweite_m() As Single


            ' Looks up the allowed span in the rail type's statics table, keyed by pitch, module
            ' length along the slope, wind pressure and snow load. getBefestigerPlan multiplies
            ' the result by 100 to get the maximum fastener spacing in cm.
            Dim dachneigung_grad As Decimal = Me.UserRoofComplete.DachNeigung_grad
            Dim laengeModul_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not Me.ModulausrichtungHochkant Then
                laengeModul_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim winddruck_kN_pro_m2 As Decimal = Me.Gestellsystem.Winddruck_kN_pro_m2
            Dim schneelast_kN_pro_m2 As Decimal = Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2
            Dim statikWerteTabelle = Me.Gestellsystem.Schienentyp.StatikWerteTabelle

            Dim pkwTrennerVA = statikWerteTabelle.getTabellenwert(dachneigung_grad, laengeModul_m, winddruck_kN_pro_m2, schneelast_kN_pro_m2)

            Return CSng(pkwTrennerVA)

        End Function

      
      
        Private Function getBefestigerPlan() As List(Of RafterPoint)
            Dim liste As New List(Of RafterPoint)

            ' ermittelt die Haken/m²
            Dim hakenProQm As Double = 1
            ' The hook density is never below 1.
            hakenProQm = Math.Max(Me.getHakenProQmTheoretisch, hakenProQm)

            ' maximaler Abstand der Befestiger aus der Spannweite
            Dim maxAbstandBefestiger_cm As Single = getSpannweite_m() * 100
            ' Actual spacing between fastener columns in cm, recomputed for each row.
            Dim maxStutzeAbstandReales_cm As Single

            ' Rows are grouped by key in ModulReihenVonOben. Every row of every key gets its own
            ' fastener columns.
            For Each spaltenBreite In ModulReihenVonOben.Keys

                For Each mr In Me.ModulReihenVonOben.Item(spaltenBreite)

                    ' Die Reihen sind natürlich alle waagerecht
                    Dim breite_cm = CSng(mr.X_Rechts_mm - mr.X_Links_mm) / 10

                    ' erst Anzahl Stützen, dann geschaut, ob nach dieser Anzahl der Abstand zu gross wird
                    Dim anzahlStuetzen As Int32 = Math.Max(Math.Ceiling(mr.Flache_qm * hakenProQm / 2), 2)
                    ' The post count comes from row area times hook density divided by 2, with a
                    ' minimum of 2 so that dividing by anzahlStuetzen - 1 is safe. Example: 6.5 m²
                    ' at density 1 gives 4 posts, so a 500 cm row has spacing 166.7 cm.
                    maxStutzeAbstandReales_cm = breite_cm / (anzahlStuetzen - 1)


                    If maxStutzeAbstandReales_cm > maxAbstandBefestiger_cm Then
                        ' When the spacing exceeds the span limit, posts are added until it fits.
                        ' Example: 500 cm with a 120 cm limit gives Ceiling(4.17)+1 = 6 posts at
                        ' 100 cm spacing.
                        anzahlStuetzen = CInt(Math.Ceiling(breite_cm / maxAbstandBefestiger_cm)) + 1
                        maxStutzeAbstandReales_cm = breite_cm / (anzahlStuetzen - 1)
                    End If

                    ' zu untersuchende X-Punkte festlegen = sind gleichmässig in der Reihe verteilt
                    Dim x_cm As Single

                    ' Index 0 lies on the row's left edge and the last index on its right edge,
                    ' with equal steps between them.
                    For index = 0 To anzahlStuetzen - 1

                        x_cm = CSng(mr.X_Links_mm) / 10 + index * maxStutzeAbstandReales_cm


                        ' Finds the nearest roof structure member of the metal roof type on the
                        ' left side and on the right side of the ideal position.
                        Dim dk_links As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = Me.getDachkonstruktionLautPos(x_cm, True, True, Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                        Dim dk_rechts As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = Me.getDachkonstruktionLautPos(x_cm, False, True, Galnelio.Typ.Dachkonstruktion.BLECHDACH)

                        ' Sentinel values stand in when no member is found on a side, so the
                        ' comparisons below fall through to the other side.
                        Dim pos_dk_links As Single = Single.MinValue
                        Dim pos_dk_rechts As Single = Single.MaxValue

                        If Not dk_links Is Nothing Then pos_dk_links = CSng(dk_links.left_cm)
                        If Not dk_rechts Is Nothing Then pos_dk_rechts = CSng(dk_rechts.left_cm)


                        ' x_cm auf die nächstgelegene Dachkonstruktion innerhalb des Feldes legen
                        If pos_dk_links < Links_m * 100 Then
                            ' A left member outside the field's left border is not used, and the
                            ' position moves to the right member instead. A right member beyond
                            ' the right border likewise yields the left one.
                            x_cm = pos_dk_rechts
                        ElseIf pos_dk_rechts > Rechts_m * 100 Then
                            x_cm = pos_dk_links
                        Else
                            ' Otherwise the position snaps to the nearer member. On equal distance
                            ' the right member wins.
                            If Math.Abs(x_cm - pos_dk_links) < Math.Abs(x_cm - pos_dk_rechts) Then
                                x_cm = pos_dk_links
                            Else
                                x_cm = pos_dk_rechts
                            End If
                        End If

                        ' y_cm Befestigungen so legen, dass alle Befestiger an der Position sind, egal ob unter der Reihe oder oberhalb.
                        Dim rafterPosition_y_cm As Single = CSng(mr.Y_Oben_mm + mr.ModuleDerReihe.Item(0).Laenge_mm * 0.25F) / 10 + 5
                        ' Both Y positions lie a quarter of the first module's length inside the
                        ' row's top and bottom edges, matching the rail lines of getSchienenPlan.
                        ' The +5 cm is half of the 10 cm rail height used there.
                        Dim rafterPosition_y_cm2 As Single = CSng(mr.Y_Unten_mm - mr.ModuleDerReihe.Item(0).Laenge_mm * 0.25F) / 10 + 5

                        ' RafterPoint anfügen
                        Dim rp As Galnelio.Dachzeichnung.Controls.RafterPoint = New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(x_cm, rafterPosition_y_cm),
                                                                                                                                       Me.RoofElemente.GetFactor(), Me.RoofElemente,
                                                                                                                                        -1, 10)
                        ' Two fastening points per post, one on the upper rail and one on the
                        ' lower rail, so a row with n posts yields 2n points.
                        rp.Selected = True
                        Dim rp2 As Galnelio.Dachzeichnung.Controls.RafterPoint = New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(x_cm, rafterPosition_y_cm2),
                                                                                                                                       Me.RoofElemente.GetFactor(), Me.RoofElemente,
                                                                                                                                        -1, 10)
                        rp2.Selected = True
                        liste.Add(rp)
                        liste.Add(rp2)

                    Next

                Next

            Next

            Return liste
        End Function

        Private Function getSchienenPlan() As List(Of Rail)
            Dim liste As New List(Of Rail)

            ' The rails overhang the row by 2 cm at each end, so a rail is the row length plus 4
            ' cm long and 10 cm high.
            Dim einrueckung As Single = 2
            Dim Faktor = RoofElemente.GetFactor()
            For Each h_Oben In ModulReihenVonOben.Keys

                For Each mr In Me.ModulReihenVonOben.Item(h_Oben)

                    Dim size As New SizeF(CSng(mr.Laenge_mm) / 10 + 2 * einrueckung, 10)

                    ' Schienen bei einem Viertel der Modullänge von oben und von unten
                    Dim oben As Single = CSng(mr.Y_Oben_mm / 10 + mr.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F)
                    ' The lower rail sits a quarter of the first module's length above the row's
                    ' bottom edge. All modules of the row are assumed to share that length.
                    Dim unten As Single = CSng(mr.Y_Unten_mm / 10 - mr.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F)
                    Dim links As Single = CSng(mr.X_Links_mm) / 10 - einrueckung

                    Dim objRail_Links As Rail
                    ' Each row gets exactly two continuous rails, at the upper and lower quarter
                    ' lines, both starting 2 cm left of the row.
                    objRail_Links = New Rail(New PointF(links, oben), Faktor, RoofElemente, size, -1, True)
                    objRail_Links.Selected = True
                    Dim objRail_Links_vorne As Rail
                    objRail_Links_vorne = New Rail(New PointF(links, unten), Faktor, RoofElemente, size, -1, True)
                    objRail_Links_vorne.Selected = True
                    liste.Add(objRail_Links)
                    liste.Add(objRail_Links_vorne)

                    ' 4 Endklemmen pro Reihe
                    m_AnzahlEndklemmen += 4
                    ' 2 Mittelklemmen zwischen je zwei Modulen
                    m_AnzahlMittelklemmen += (mr.ModuleDerReihe.Count - 1) * 2

                Next

            Next
            ' The counters have by now accumulated over all rows. For example, a row of 5 modules
            ' adds 4 end clamps and (5 - 1) * 2 = 8 middle clamps.
            Return liste
        End Function

        Private Function getBefestigerPlanKurz(ByVal schienenstuecke As IList(Of Rail)) As List(Of RafterPoint)
            Dim liste As New List(Of RafterPoint)

            ' For each rail piece, fasteners go at its left and right ends, 5 cm below its top. A
            ' module without a right neighbour has four pieces and so gets eight points.
            For Each schiene In schienenstuecke
                Dim rp1 As Galnelio.Dachzeichnung.Controls.RafterPoint =
                    New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(schiene.Left_cm, schiene.Top_cm + 5),
                                                                        RoofElemente.GetFactor(), RoofElemente,
                                                                         -1, 10)
                rp1.Selected = True

                Dim rp2 As Galnelio.Dachzeichnung.Controls.RafterPoint =
                         New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(schiene.Right_cm, schiene.Top_cm + 5),
                                                                              RoofElemente.GetFactor(), RoofElemente,
                                                                         -1, 10)
                rp2.Selected = True
                liste.Add(rp1)
                liste.Add(rp2)

            Next
            Return liste
        End Function


        Private Function getSchienenPlanKurz() As List(Of Rail)

            ' Schienenstück: 50 cm lang, 10 cm hoch
            Dim hohlprofilHoehe_cm As Single = 50

            ' Lage der Schienen relativ zur Modullänge
            Dim groesseSchiene_Relativ_zu_Modul As Single = 0.25
            ' Every short piece measures 50 cm by 10 cm. The 50 cm is used both as the piece
            ' length and for centring the piece on module edges.
            Dim groesseSchienenbreite_cm As New SizeF(hohlprofilHoehe_cm, 10)
            Dim grWert As Single = RoofElemente.GetFactor()

            Dim liste As New List(Of Rail)

            For Each h_Oben In ModulReihenVonOben.Keys
                For Each mr In Me.ModulReihenVonOben.Item(h_Oben)

                    ' Schiene pro Modul
                    For Each modul In mr.ModuleDerReihe

                        ' The upper and lower pieces sit a quarter of the module length inside its
                        ' top and bottom edges, matching the quarter lines of the long-rail
                        ' layout.
                        Dim oben As Single = modul.Top_cm + modul.Laenge_mm / 10 * groesseSchiene_Relativ_zu_Modul
                        Dim unten As Single = modul.Bottom_cm - modul.Laenge_mm / 10 * groesseSchiene_Relativ_zu_Modul
                        ' The left piece is centred on the module's left edge and never starts
                        ' below 0. Example: Left_cm 200 gives a piece from 175 to 225 cm.
                        Dim links As Single = Math.Max(0, modul.Left_cm - hohlprofilHoehe_cm / 2)
                        ' The right piece starts 25 cm left of the module's right edge but at most
                        ' 50 cm before the roof's right edge. Example: Right_cm 300 with
                        ' Roofright_mm 3200 gives Min(275, 270) = 270.
                        Dim rechts As Single = Math.Min(modul.Right_cm - hohlprofilHoehe_cm / 2, RoofElemente.Roofright_mm / 10 - hohlprofilHoehe_cm)

                        Dim objRail_Links As Rail
                        objRail_Links = New Rail(New PointF(links, oben), grWert, RoofElemente, groesseSchienenbreite_cm, -1, True)
                        objRail_Links.Selected = True
                        Dim objRail_Links_vorne As Rail
                        objRail_Links_vorne = New Rail(New PointF(links, unten), grWert, RoofElemente, groesseSchienenbreite_cm, -1, True)
                        objRail_Links_vorne.Selected = True
                        liste.Add(objRail_Links)
                        liste.Add(objRail_Links_vorne)

                        ' zuzätzliche Schienen für rechte Seite
                        If Not modul.hatRechtenNachbar Then
                            Dim objRail_Rechts As Rail
                            ' Only the last module of a run adds right-hand pieces. Inner edges
                            ' share the left pieces of the module to their right, so each joint
                            ' carries one pair of pieces.
                            objRail_Rechts = New Rail(New PointF(rechts, oben), grWert, RoofElemente, groesseSchienenbreite_cm, -1, True)
                            objRail_Rechts.Selected = True
                            Dim objRail_Rechts_vorne As Rail
                            objRail_Rechts_vorne = New Rail(New PointF(rechts, unten), grWert, RoofElemente, groesseSchienenbreite_cm, -1, True)
                            objRail_Rechts_vorne.Selected = True
                            liste.Add(objRail_Rechts)
                            liste.Add(objRail_Rechts_vorne)
                        End If

                        ' Klemmenanzahl zählen
                        If modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                            ' Mittelklemme
                            m_AnzahlMittelklemmen += 2
                        ElseIf modul.hatLinkenNachbar AndAlso Not modul.hatRechtenNachbar Then
                            ' Mittelklemme und Endklemme
                            m_AnzahlMittelklemmen += 2
                            ' Each module counts the clamps on its own sides. A row of three
                            ' modules adds 2 end clamps for the first, 2 middle clamps for the
                            ' inner one, and 2 middle plus 2 end clamps for the last. That totals
                            ' 4 end and 4 middle clamps, the same as the long-rail count.
                            m_AnzahlEndklemmen += 2
                        ElseIf Not modul.hatLinkenNachbar AndAlso modul.hatRechtenNachbar Then
                            m_AnzahlEndklemmen += 2
                        Else
                            ' A module with no horizontal neighbour is clamped on both sides with
                            ' end clamps.
                            m_AnzahlEndklemmen += 4
                        End If

                    Next

                Next
            Next

            Return liste
        End Function

#End Region

#Region "Properties"
        Private ReadOnly Property Gestellsystem() As PlanKlemmsystem
            Get
                ' CType throws an InvalidCastException if the drawing's mounting system is not a
                ' PlanKlemmsystem.
                Return CType(MyBase.DatenZeichnung.Gestellsystem, PlanKlemmsystem)
            End Get
        End Property




        Public Property Schienen As List(Of Rail)
            Get
                ' Lazy creation lets setzeGestellsystem call Clear even before the first layout is
                ' assigned.
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Rail))
                ' The setter also accepts Nothing, and the getter then creates a new empty list on
                ' the next read.
                m_Schienen = value
            End Set
        End Property

        Public Property Befestiger As List(Of RafterPoint)
            Get
                If m_Befestiger Is Nothing Then
                    m_Befestiger = New List(Of RafterPoint)
                End If
                Return m_Befestiger
            End Get
            Set(ByVal value As List(Of RafterPoint))
                m_Befestiger = value
            End Set
        End Property

        Public ReadOnly Property anzahlModulhalter() As Int32
            Get
                ' Counts modules with no lower neighbour, but only for portrait fields whose first
                ' rail is horizontal, or landscape fields whose first rail is not. Without rails,
                ' dachrinneVorhanden stays True, so portrait fields still count and landscape
                ' fields give 0.
                Dim anzahlKlammern As Int32 = 0
                Dim dachrinneVorhanden As Boolean = True

                If Me.Schienen.Count > 0 Then

                    ' hat das Dachmodul eine Dachrinne?
                    Dim schiene As Rail = Me.Schienen.Item(0)

                    ' Only the first rail is inspected. The result applies to the whole field.
                    dachrinneVorhanden = schiene.istHorizontal()

                End If

                If Me.ModulausrichtungHochkant Then

                    If dachrinneVorhanden Then
                        ' durch die Module iterieren. Bei jedem ohne unteren Nachbarn einen Modulhalter addieren.
                        For Each pvm In Me.PvModule
                            ' Each module at the lower edge of the field counts as one holder.
                            If Not pvm.hatUnterenNachbar Then anzahlKlammern += 1
                        Next
                    End If

                End If

                If Not Me.ModulausrichtungHochkant Then

                    If Not dachrinneVorhanden Then
                        ' durch die Module iterieren. Bei jedem ohne unteren Nachbarn einen Modulhalter addieren.
                        For Each pvm In Me.PvModule
                            ' Same counting rule as for portrait, here applied to landscape fields
                            ' whose first rail is not horizontal.
                            If Not pvm.hatUnterenNachbar Then anzahlKlammern += 1
                        Next
                    End If

                End If

                Return anzahlKlammern
            End Get
        End Property
#End Region

#Region "Shared"

        ''' <summary>
        ''' Public parameterless constructor, calling the base constructor without modules.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by the grouping routine to create one plan per connected module group on the given
        ''' roof.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub


#End Region

#End Region


    End Class


End Namespace
