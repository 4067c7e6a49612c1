' Computes load utilisation for the Calnovia mounting system and shows it as the second column of
' three list views: hooks, base rails and rails. Loads come from the project and the current roof,
' and module size and roof slope come from the parent. AuslastungMitStatikModulfeldBerechnen
' drives the run. It first rates the hooks, then picks the spans for the rail ratings: for a
' two-layer system it measures them from the rail and rafter geometry of the shared roof drawing,
' otherwise it takes the spacing it was given. The selected system type in comboGestellsystemTyp
' decides the branch in all three methods.
Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'Berechnet die Auslastung unter Berücksichtung der Statik (selektierte Module) in Dachzeichnung
    Private Sub AuslastungMitStatikModulfeldBerechnen(ByVal p_StatikModulfelder As List(Of IModulFeld), ByVal abstandBFM_m As Decimal, ByVal p_BerechnungDurchfuehren As Boolean)
        Me.Parent.GestellsystemWegschreiben(Me)

        'Statik Modul in Dachzeichnung markieren
        If p_BerechnungDurchfuehren = True Then
            ' The drawing's frame system is set only when a calculation is requested. This happens
            ' before the hook pass below, which counts the Selected rafter points of this same
            ' RoofElemente1.
            g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.SetGestellsystem(False, True)
            ' Assigns DachModus its own value, so the property setter runs again without changing
            ' the mode.
            g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.DachModus = g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.DachModus
        End If

        'Befestigungsmittel rechnen (ohne Stellerhöhungen)
        Me.BerechneAuslastungBefestigungsmittel(p_StatikModulfelder, g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1)
        'STATIK: Länge der Schienen suchen und weiterreichen
        If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then

            Dim p_Gestellsystem As Galnelio.Dachzeichnung.RoofElemente = g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1
            Dim ListeHorizontaleSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            ' Rails are split once by istHorizontal. Every element of ListeHorizontaleSchienen has
            ' it True and every element of listeVertikaleSchienen has it False, which fixes the
            ' branch each loop below takes.
            ListeHorizontaleSchienen = p_Gestellsystem.ListeSchienen.FindAll(Function(w) w.istHorizontal = True)
            Dim listeVertikaleSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            listeVertikaleSchienen = p_Gestellsystem.ListeSchienen.FindAll(Function(w) w.istHorizontal = False)

            ' Running maxima in cm. The Vertikal value collects the spacing of vertical rails
            ' along horizontal rails and becomes the base-rail span. The Horizontal value collects
            ' the spacing of selected rafters along vertical rails and becomes the rail span. Both
            ' start at 0, so with no rails both spans passed on are 0.
            Dim amGroesstenArrayAbstandVertikal_cm As Double = 0
            Dim amGroesstenArrayAbstandHorizontal_cm As Double = 0

            '1. Horizontale Schienen durchgehen und Vertikale suchen die obendrauf sind
            For Each horizontaleSchiene As Galnelio.Dachzeichnung.Controls.Rail In ListeHorizontaleSchienen
                'Obere Abstände suchen
                If horizontaleSchiene.istHorizontal Then
                    Dim listeSchienenDarueber As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    ' A vertical rail counts as lying on this horizontal rail when the
                    ' intersection of their cm bounds is not empty.
                    listeSchienenDarueber = listeVertikaleSchienen.FindAll(Function(w) w.getBoundsRail_cm.Intersect(horizontaleSchiene.getBoundsRail_cm).IsEmpty = False)
                    Dim listeAbstaendeOben As New List(Of Double)
                    ' Every rail here comes from the vertical list, so the Width branch applies
                    ' and the position is the x of the rail's centre line: Left_cm 100 with width
                    ' 4 gives 102.
                    For Each Schiene As Galnelio.Dachzeichnung.Controls.Rail In listeSchienenDarueber
                        If Schiene.istHorizontal Then
                            listeAbstaendeOben.Add(Schiene.Left_cm + Schiene.RailSize.Height * 0.5)
                        Else
                            listeAbstaendeOben.Add(Schiene.Left_cm + Schiene.RailSize.Width * 0.5)
                        End If
                    Next
                    ' Sorting orders the crossing positions along the rail before
                    ' findeGroesstenArrayAbstand reads them: centres 260, 20, 120 become 20, 120,
                    ' 260.
                    listeAbstaendeOben.Sort()
                    ' Keeps the largest result over all horizontal rails, so the single worst
                    ' spacing decides the base-rail span.
                    amGroesstenArrayAbstandVertikal_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeAbstaendeOben.ToArray), amGroesstenArrayAbstandVertikal_cm)

                    '2. Vertikale Schienen durchgehen und Horizontale suchen die darunter sind
                Else
                    Dim listeSchienenDrunter As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    listeSchienenDrunter = listeVertikaleSchienen.FindAll(Function(w) w.getBoundsRail_cm.Intersect(horizontaleSchiene.getBoundsRail_cm).IsEmpty = False)
                    Dim listeAbstaendeUnten As New List(Of Double)
                    For Each Schiene As Galnelio.Dachzeichnung.Controls.Rail In listeSchienenDrunter
                        If Schiene.istHorizontal Then
                            listeAbstaendeUnten.Add(Schiene.Top_cm + Schiene.RailSize.Height * 0.5)
                        Else
                            listeAbstaendeUnten.Add(Schiene.Top_cm + Schiene.RailSize.Width * 0.5)
                        End If
                    Next
                    listeAbstaendeUnten.Sort()
                    amGroesstenArrayAbstandVertikal_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeAbstaendeUnten.ToArray), amGroesstenArrayAbstandVertikal_cm)
                End If

            Next

            '1. Vertikale Schiene durchgehen, und Sparren darunter suchen
            For Each vertikaleSchiene As Galnelio.Dachzeichnung.Controls.Rail In listeVertikaleSchienen
                If vertikaleSchiene.istHorizontal Then
                    Dim listeSparrenUnten As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                    listeSparrenUnten = p_Gestellsystem.RafterPoints.FindAll(Function(w) w.Left_cm >= vertikaleSchiene.Left_cm AndAlso w.Right_cm <= vertikaleSchiene.Right_cm)
                    Dim listeAbstaende As New List(Of Double)
                    listeAbstaende.Add(CDbl(vertikaleSchiene.Left_cm))
                    listeAbstaende.Add(CDbl(vertikaleSchiene.Right_cm))
                    For Each sparren As Galnelio.Dachzeichnung.Controls.RafterPoint In listeSparrenUnten
                        If sparren.Selected Then
                            listeAbstaende.Add(sparren.Left_cm + sparren.PointSize * 0.5)
                        End If
                    Next
                    listeAbstaende.Sort()
                    amGroesstenArrayAbstandHorizontal_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeAbstaende.ToArray), amGroesstenArrayAbstandHorizontal_cm)
                Else
                    Dim listeSparrenUnten As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                    ' A rafter point belongs to this vertical rail when it lies fully within the
                    ' rail's top-to-bottom span and overlaps it sideways. The strict comparisons
                    ' exclude points that only touch the rail's left or right edge.
                    listeSparrenUnten = p_Gestellsystem.RafterPoints.FindAll(Function(w) w.Top_cm >= vertikaleSchiene.Top_cm AndAlso w.Bottom_cm <= vertikaleSchiene.Bottom_cm AndAlso w.Right_cm > vertikaleSchiene.Left_cm AndAlso w.Left_cm < vertikaleSchiene.Right_cm)
                    Dim listeAbstaende As New List(Of Double)
                    ' The rail's own ends join the positions, so the distances from each end to
                    ' the outer rafters are part of the array. For example, Top 0, Bottom 300 and
                    ' selected rafters centred at 80 and 190 give 0, 80, 190, 300 after sorting.
                    listeAbstaende.Add(CDbl(vertikaleSchiene.Top_cm))
                    listeAbstaende.Add(CDbl(vertikaleSchiene.Bottom_cm))
                    For Each sparren As Galnelio.Dachzeichnung.Controls.RafterPoint In listeSparrenUnten
                        ' Only selected rafter points add a position, namely their centre, Top_cm
                        ' plus half of PointSize. Unselected points that passed the filter are
                        ' ignored.
                        If sparren.Selected Then
                            listeAbstaende.Add(sparren.Top_cm + sparren.PointSize * 0.5)
                        End If
                    Next
                    listeAbstaende.Sort()
                    ' Maximum over all vertical rails, giving the rail span in cm.
                    amGroesstenArrayAbstandHorizontal_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeAbstaende.ToArray), amGroesstenArrayAbstandHorizontal_cm)
                End If
            Next
            'Schienenauslastung rechnen
            Me.BerechneAuslastungSchienen(New Decimal(amGroesstenArrayAbstandHorizontal_cm / 100), New Decimal(amGroesstenArrayAbstandVertikal_cm / 100))
        Else
            'kein Zweilagiges Gestell
            Me.BerechneAuslastungSchienen(abstandBFM_m)

        End If

    End Sub

    'Berechnet die Auslastung der Befestigungsmittel und schreibt sie in die ListBox der Dialogs
    Private Sub BerechneAuslastungBefestigungsmittel(ByVal p_StatikModulfelder As List(Of IModulFeld), ByVal p_UserRoofComplete As Galnelio.Dachzeichnung.UserRoofComplete)
        'Last ermitteln
        Dim p_projekt As Projekt = Me.Parent.Projekt
        Dim p_aktuellesDach As PVscout.Dachzeichnung.DatenDachzeichnung = getAktuellesDach()
        ' The code reads Item2 as the snow load and Item1 as the wind load, both in kN per m², and
        ' passes them on in those roles to the table lookup.
        Dim last As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(p_projekt, p_aktuellesDach)
        Dim Schneelast As Decimal = last.Item2
        Dim Windlast As Decimal = last.Item1
        'Modul
        Dim p_modul As Galnelio.Artikel.PVModul = Me.Parent.PVModul
        Dim p_DachNeigung_grad As Decimal = p_aktuellesDach.DachNeigung_grad
        ' Read once: for every row, the checkbox decides whether the hook variant with or without
        ' bearing support is looked up.
        Dim p_mitAufliegen As Boolean = Me.cbMitAufliegen.Checked
        'Liste füllen
        For Each p_item As System.Windows.Forms.ListViewItem In Me.lvAuslastungBFM.Items
            'Haken (maxWert) mit Aufliegen, ohne Aufliegen, oder null/nothing
            Dim auslastung As Double = 999
            'Module durchsuchen und Fläche/Anzahl summieren
            Dim p_Modulflaeche As Double = 0
            ' The total generator area of all given fields is summed again for each row, and an
            ' empty list gives 0. For Each converts each IModulFeld to StatischesModulfeld and
            ' throws if an element is of another type.
            For Each p_ModulFeld As PVscout.Gestellsystem.StatischesModulfeld In p_StatikModulfelder
                p_Modulflaeche += p_ModulFeld.GeneratorFlaeche_m2
            Next
            Dim AnzahlBefestigungspunkteInSelektion As Integer = 0
            ' Counts the selected rafter points of the whole drawing as the number of fastening
            ' points that share the load.
            For Each p_Sparren As Galnelio.Dachzeichnung.Controls.RafterPoint In p_UserRoofComplete.RoofElemente1.RafterPoints
                If p_Sparren.Selected Then
                    AnzahlBefestigungspunkteInSelektion += 1
                End If
            Next
            ' maxWert stays -1 and auslastung stays 999 when the hook has no variant for this
            ' setting. Because 999 is above 100, such a row shows text 282494 unless the system is
            ' two-layer.
            Dim maxWert As Decimal = -1
            ' Tag must hold a Calnovia.Artikel.Haken, otherwise CType throws. getHakenByType
            ' chooses the variant with or without bearing support.
            If CType(p_item.Tag, Calnovia.Artikel.Haken).getHakenByType(p_mitAufliegen) IsNot Nothing Then
                'Sparrenanzahl mit einbeziehen + getAuslastungMontagematerial
                maxWert = CType(p_item.Tag, Calnovia.Artikel.Haken).getHakenByType(p_mitAufliegen).getTabellenwert(p_DachNeigung_grad, p_modul.Laenge_mm / 1000, Schneelast,
                                                                       Windlast)
                ' The table value depends on roof slope, module length in m (1700 mm gives 1.7),
                ' snow load and wind load. It is combined with the summed area and the point count
                ' into the utilisation.
                auslastung = GestellsystemFunktionen.AuslastungBefMittel(maxWert, p_Modulflaeche, AnzahlBefestigungspunkteInSelektion)
            End If
            Dim p_lvSubitem As New System.Windows.Forms.ListViewItem.ListViewSubItem
            ' Two-layer systems always show text 282408 instead of a figure, even though
            ' auslastung was computed.
            If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
                p_lvSubitem.Text = PVscout.Sprache.Sprache.getText(282408)
            ElseIf auslastung > 100 Then
                p_lvSubitem.Text = PVscout.Sprache.Sprache.getText(282494)
            Else
                p_lvSubitem.Text = auslastung.ToString & "%"
            End If

            ' A ListViewItem's first subitem is its own text, so a count of 1 means the result
            ' column does not exist yet. Otherwise column 1 is replaced, which keeps each row to
            ' one result.
            If p_item.SubItems.Count = 1 Then
                p_item.SubItems.Add(p_lvSubitem)
            Else
                p_item.SubItems(1) = p_lvSubitem
            End If
        Next


    End Sub
    'Berechnet die Auslastung der Schienen
    Private Sub BerechneAuslastungSchienen(ByVal abstandBFM_m As Decimal, ByVal abstandGrundSchiene_m As Decimal)
        'Last ermitteln
        Dim p_projekt As Projekt = CType(Me.Parent, FrmGestellsystem).Projekt
        Dim aktuellesDach As PVscout.Dachzeichnung.DatenDachzeichnung = getAktuellesDach()
        Dim last As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(p_projekt, aktuellesDach)
        Dim Schneelast As Decimal = last.Item2
        Dim Windlast As Decimal = last.Item1
        'Modul
        Dim p_modul As Galnelio.Artikel.PVModul = CType(Me.Parent, FrmGestellsystem).PVModul
        Dim DachNeigung_grad As Decimal = New Decimal(aktuellesDach.DachNeigung_grad)
        'Modulgewicht
        Dim modulGewichtFaktor As Integer
        modulGewichtFaktor = 1
        If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
            modulGewichtFaktor = 2
        End If

        'Liste füllen (Grundschienen)
        For Each p_item As System.Windows.Forms.ListViewItem In Me.lvAuslastungGrundschienen.Items
            ' Rows whose Tag is not a TraegerProfilArt are skipped and keep whatever text they
            ' had.
            If TypeOf p_item.Tag Is Calnovia.Typ.TraegerProfilArt Then
                Dim Traegerprofil As Calnovia.Typ.TraegerProfilArt = CType(p_item.Tag, Calnovia.Typ.TraegerProfilArt)
                Dim auslastung As Double = 0
                ' Base rails are rated with the vertical-rail spacing, while the rail list below
                ' uses the fastener spacing.
                Dim abstand_m As Double = CDbl(abstandGrundSchiene_m)
                Dim Schienentyp As Calnovia.Typ.Schienentyp = Traegerprofil.getSchienentyp()
                Dim tabellenwert As Decimal
                ' With ModuleQuer set, the module width is the length looked up in the table,
                ' otherwise the module length, both converted to m. The rail list below makes the
                ' same choice.
                If g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.ModuleQuer Then
                    tabellenwert = Schienentyp.Schiene.getTabellenWert(DachNeigung_grad, p_modul.Breite_mm / 1000, Schneelast, Windlast)
                    auslastung = GestellsystemFunktionen.AuslastungTraegerprofil(abstand_m, CDbl(tabellenwert))
                Else
                    tabellenwert = Schienentyp.Schiene.getTabellenWert(DachNeigung_grad, p_modul.Laenge_mm / 1000, Schneelast, Windlast)
                    auslastung = GestellsystemFunktionen.AuslastungTraegerprofil(abstand_m, CDbl(tabellenwert))
                End If
                Dim p_lvSubitem As New System.Windows.Forms.ListViewItem.ListViewSubItem

                ' A result of 0 or less clears the row's earlier text.
                If auslastung > 0 Then
                    ' Values above 100 show text 282494 instead of a percentage, so 134.5 is never
                    ' printed as a number.
                    If auslastung > 100 Then
                        p_lvSubitem.Text = PVscout.Sprache.Sprache.getText(282494)
                    Else
                        p_lvSubitem.Text = auslastung.ToString & "%"
                    End If
                    If p_item.SubItems.Count = 1 Then
                        p_item.SubItems.Add(p_lvSubitem)
                    Else
                        p_item.SubItems(1) = p_lvSubitem
                    End If
                ElseIf p_item.SubItems.Count > 1 Then
                    p_item.SubItems(1) = p_lvSubitem
                End If
            End If
        Next

        'Liste füllen (Schienen)
        For Each p_item As System.Windows.Forms.ListViewItem In Me.lvAuslastungSchienen.Items
            ' Same procedure as the base-rail list, but for lvAuslastungSchienen and with
            ' abstandBFM_m as the span.
            If TypeOf p_item.Tag Is Calnovia.Typ.TraegerProfilArt Then
                Dim Traegerprofil As Calnovia.Typ.TraegerProfilArt = CType(p_item.Tag, Calnovia.Typ.TraegerProfilArt)
                Dim auslastung As Double = 0
                Dim abstand_m As Double = CDbl(abstandBFM_m)
                Dim Schienentyp As Calnovia.Typ.Schienentyp = Traegerprofil.getSchienentyp()
                Dim tabellenwert As Decimal
                If g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.ModuleQuer Then
                    tabellenwert = Schienentyp.Schiene.getTabellenWert(DachNeigung_grad, p_modul.Breite_mm / 1000, Schneelast, Windlast)
                    auslastung = GestellsystemFunktionen.AuslastungTraegerprofil(abstand_m, CDbl(tabellenwert))
                Else
                    tabellenwert = Schienentyp.Schiene.getTabellenWert(DachNeigung_grad, p_modul.Laenge_mm / 1000, Schneelast, Windlast)
                    auslastung = GestellsystemFunktionen.AuslastungTraegerprofil(abstand_m, CDbl(tabellenwert))
                End If
                Dim p_lvSubitem As New System.Windows.Forms.ListViewItem.ListViewSubItem

                ' As for the base rails, a result of 0 or less clears the row's earlier text.
                If auslastung > 0 Then
                    If auslastung > 100 Then
                        p_lvSubitem.Text = PVscout.Sprache.Sprache.getText(282494)
                    Else
                        p_lvSubitem.Text = auslastung.ToString & "%"
                    End If
                    If p_item.SubItems.Count = 1 Then
                        p_item.SubItems.Add(p_lvSubitem)
                    Else
                        p_item.SubItems(1) = p_lvSubitem
                    End If
                ElseIf p_item.SubItems.Count > 1 Then
                    p_item.SubItems(1) = p_lvSubitem
                End If
            End If
        Next

    End Sub


End Class
