' Computes load utilisation for a frame system on the current roof and shows it in list views,
' inside a control hosted by FrmGestellsystem. AuslastungBerechnen is the hub: the calculate
' button calls it with a module reset, and the frame occupancy combo's SelectedIndexChanged
' handler calls it without one. It derives a spacing from the selected occupancy and the roof's
' adjustment percentage, then either takes the static module field path or goes straight to the
' rail calculation. The static path writes the frame settings back to the parent, optionally
' rebuilds the roof frame, fills lvAuslastungBFM and then computes rail loads, using measured
' spans for the two-layer type. All roof state is reached through the shared ModPVscout.g_dlgMain
' drawing, and Handler attaches or detaches the list and combo events as a pair.
Namespace elmenia.GUI
Partial Public Class UserGestellsystemAuslastung
    Inherits Galnelio.UserControl

    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' True attaches and False detaches the same eight subscriptions, so both branches must list
    ''' identical pairs. Calls should alternate: two AddHandler calls with the same delegate make
    ''' the event run its handler twice, and each RemoveHandler removes only one subscription. The
    ''' selection change of lvAuslastungSchiene is wired to
    ''' lvAuslastungSchieneMt_ItemSelectionChanged.
    ''' </summary>
    Private Sub Handler(ByVal p_aktivieren As Boolean)
        If p_aktivieren Then
            AddHandler Me.lvAuslastungBFM.ItemChecked, AddressOf lvAuslastungBFM_ItemChecked
            AddHandler Me.lvAuslastungBFM.ItemSelectionChanged,
                    AddressOf lvAuslastungBFM_ItemSelectionChanged
            AddHandler Me.lvAuslastungSchiene.ItemChecked, AddressOf lvAuslastungSchiene_ItemChecked
            AddHandler Me.lvAuslastungSchiene.ItemSelectionChanged,
                    AddressOf lvAuslastungSchieneMt_ItemSelectionChanged
            AddHandler Me.lvAuslastungSchienenGt.ItemChecked, AddressOf lvAuslastungSchienenGt_ItemChecked
            AddHandler Me.lvAuslastungSchienenGt.ItemSelectionChanged,
                    AddressOf lvAuslastungSchienenGt_ItemSelectionChanged
            AddHandler Me.comboDachhaken.SelectedIndexChanged, AddressOf comboDachhaken_SelectedIndexChanged
            AddHandler Me.comboTraegerProfilArt.SelectedIndexChanged, AddressOf comboTraegerProfilArt_SelectedIndexChanged
        Else
            RemoveHandler Me.lvAuslastungBFM.ItemChecked, AddressOf lvAuslastungBFM_ItemChecked
            RemoveHandler Me.lvAuslastungBFM.ItemSelectionChanged,
                    AddressOf lvAuslastungBFM_ItemSelectionChanged
            RemoveHandler Me.lvAuslastungSchiene.ItemChecked, AddressOf lvAuslastungSchiene_ItemChecked
            RemoveHandler Me.lvAuslastungSchiene.ItemSelectionChanged,
                    AddressOf lvAuslastungSchieneMt_ItemSelectionChanged
            RemoveHandler Me.lvAuslastungSchienenGt.ItemChecked, AddressOf lvAuslastungSchienenGt_ItemChecked
            RemoveHandler Me.lvAuslastungSchienenGt.ItemSelectionChanged,
                    AddressOf lvAuslastungSchienenGt_ItemSelectionChanged
            RemoveHandler Me.comboDachhaken.SelectedIndexChanged, AddressOf comboDachhaken_SelectedIndexChanged
            RemoveHandler Me.comboTraegerProfilArt.SelectedIndexChanged, AddressOf comboTraegerProfilArt_SelectedIndexChanged
        End If
    End Sub

    Private Function getAnzahlZuSenderDks() As Integer
        ' This needs the control to be hosted in a FrmGestellsystem, because CType fails for any
        ' other form type.
        Dim projektAktuell = CType(Me.ParentForm, FrmGestellsystem).Projekt
        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

        ' Item1 carries the surcharge load and Item2 the snow part, both in kN/m², unpacked the
        ' same way in BerechneAuslastungBefestigungsmittel.
        Dim schneeZus = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(projektAktuell, daten)
        Dim zusatzLast_schnee_kN_m2 As Decimal = schneeZus.Item2
        Dim zusatzLast_kN_m2 As Decimal = schneeZus.Item1

        Dim modul = CType(Me.ParentForm, FrmGestellsystem).PVModul

        Dim verfAnzahlDks As Decimal = CDec(daten.getVorhandeneSender)

        Dim listeAnzahl As New List(Of Decimal)
        Dim liProfile = ModDatenbankElmenia.getDatabaseSchieneelmenia
        ' An empty listeAnzahl returns 0 before the division, so the percentage is never read in
        ' that case.
        If listeAnzahl.Count = 0 Then Return 0

        Dim anzahlZuSender As Decimal = 0D
        For Each anzahl In listeAnzahl
            anzahlZuSender += anzahl
        Next

        ' The summed count is scaled by the roof's adjustment percentage and rounded up. For
        ' example, a sum of 10 at 80 % gives 10 / 0.8 = 12.5, which is returned as 13; percentages
        ' above 100 lower the count.
        Return CInt(Math.Ceiling(anzahlZuSender /
                (daten.AnpassungDKAnzahl_prozent / 100)))
    End Function

    ''' <summary>
    ''' A changed frame occupancy recalculates without requesting a module reset or a frame rebuild,
    ''' so the drawn roof is kept.
    ''' </summary>
    Private Sub comboGestellbelegung_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
        AuslastungBerechnen(False)
    End Sub

    ''' <summary>
    ''' The modules are rebuilt in order: the module list is cleared, the drawn modules are deleted,
    ''' new ones are generated and the drawing is refreshed. Then the static module fields and both
    ''' rail result lists are emptied so that no stale results stay visible. All of this runs only
    ''' when modulNeu is True and static module fields exist.
    ''' </summary>
    Private Sub ModuleZuruecksezen()
        Dim modulNeu As Boolean = False

        If ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.StatikModulfelder.Count > 0 AndAlso
                modulNeu Then
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.ListePVModule.Clear()
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.DeleteAllModule()
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.ModuleErzeugen(True)
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.Refresh()
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.StatikModulfelder.Clear()
            Me.AuslastungListeLeeren(Me.lvAuslastungSchiene)
            Me.AuslastungListeLeeren(Me.lvAuslastungSchienenGt)
        End If

    End Sub


    ''' <summary>
    ''' The button runs a full calculation, which resets the modules first and rebuilds the frame on
    ''' the static path.
    ''' </summary>
    Private Sub buAuslastungBerechnen_Click(sender As Object, e As EventArgs)
        AuslastungBerechnen(True)
    End Sub

    Private Sub AuslastungBerechnen(ByVal p_BerechnungDurchfuehren As Boolean)
        Dim abstandBFMAktuell_m As Double

        ' Without a selected frame occupancy nothing is computed and IsLoading is left unchanged.
        If Me.comboGestellbelegung.SelectedItem Is Nothing Then
            Return
        End If

        ' The spacing is the occupancy value scaled by the roof's adjustment percentage, e.g. 90 %
        ' of 1.2 gives 1.08. It is held as Double here and converted back to Decimal for both
        ' callees.
        abstandBFMAktuell_m = CDbl(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).AnpassungDKAnzahl_prozent / 100 *
            CDec(CType(Me.comboGestellbelegung.SelectedItem, Galnelio.Typ.GestellBelegung).getValue()))

        ' The reset runs before the branch test. A reset that actually clears StatikModulfelder
        ' therefore sends this call to the rail-only branch below.
        If p_BerechnungDurchfuehren Then
            ModuleZuruecksezen()
        End If

        ' The static path needs at least one static module field and a elmenia frame system on
        ' the current roof. In every other case only the rail loads are computed from the spacing.
        If ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.StatikModulfelder.Count > 0 AndAlso
                TypeOf CType(ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem Is PVscout.BaseGestellsystem.elmenia Then
            AuslastungMitStatikModulfeldBerechnen(ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.StatikModulfelder,
                CDec(abstandBFMAktuell_m),
                p_BerechnungDurchfuehren)
            ' IsLoading is cleared only after the chosen calculation returns; an exception inside
            ' it leaves the flag as it was.
            Me.Parent.IsLoading = False
        Else
            BerechneAuslastungSchienen(CDec(abstandBFMAktuell_m))
            Me.Parent.IsLoading = False
        End If

    End Sub

    ''' <summary>
    ''' The control's frame settings are written to the parent first, so the roof and the
    ''' calculations below use them. On a full calculation the roof frame is rebuilt through
    ''' SetGestellsystem(False, True), and DachModus is assigned its own value, which re-runs its
    ''' setter if it is a property. The fastener list is filled before the rail loads are computed.
    ''' </summary>
    Private Sub AuslastungMitStatikModulfeldBerechnen(ByVal p_StatikModulfelder As List(Of IModulFeld),
        ByVal abstandBFM_m As Decimal,
        ByVal p_BerechnungDurchfuehren As Boolean)
        Me.Parent.GestellsystemWegschreiben(Me)
        If p_BerechnungDurchfuehren Then
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.SetGestellsystem(False, True)
            ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.DachModus = ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1.DachModus
        End If
        Me.BerechneAuslastungBefestigungsmittel(p_StatikModulfelder, ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1)
        ' The two-layer type measures its spans from the drawn rails and rafter points instead of
        ' using the passed spacing.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) =
            PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG Then

            Dim roofSol = ModPVscout.g_dlgMain.navUserMainFrameUserContainer.userDachZeichnung1.Roof1.RoofElemente1
            Dim listeSchieneVer As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            ' The rails are split by orientation. Vertical rails are then paired with the
            ' horizontal rails they accept, and horizontal rails are paired with the rafter
            ' points.
            listeSchieneVer = roofSol.ListeSchienen.FindAll(
                    Function(a)
                        Return Not a.istHorizontal
                    End Function)
            Dim listeSchieneHor As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            listeSchieneHor = roofSol.ListeSchienen.FindAll(
                    Function(a)
                        Return a.istHorizontal
                    End Function)

            Dim hoeheReihe_cm As Double = 0
            Dim breiteReihe_cm As Double = 0

            For Each r In listeSchieneVer
                If r.istHorizontal Then
                    Dim listeInReihe As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    listeInReihe = listeSchieneHor.FindAll(
                        Function(a)
                            Return a.istSchieneInSpalte(r)
                        End Function)
                    Dim listeXStreben As New List(Of Double)
                    For Each streb In listeInReihe
                        If streb.istHorizontal Then
                            listeXStreben.Add(streb.Left_cm + streb.RailSize.Height * 0.5)
                        Else
                            listeXStreben.Add(streb.Top_cm + streb.RailSize.Width * 0.5)
                        End If
                    Next
                    listeXStreben.Sort()
                    hoeheReihe_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeXStreben.ToArray), hoeheReihe_cm)
                Else
                    ' The centre positions of the horizontal rails that r.istSchiene1_inSpalte
                    ' accepts are sorted before findeGroesstenArrayAbstand. The largest result
                    ' over all vertical rails becomes hoeheReihe_cm.
                    Dim listeInSpalte As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    listeInSpalte = listeSchieneHor.FindAll(
                        Function(a)
                            Return r.istSchiene1_inSpalte(a)
                        End Function)
                    Dim listeYStreben As New List(Of Double)
                    For Each streb In listeInSpalte
                        If streb.istHorizontal Then
                            listeYStreben.Add(streb.Top_cm + streb.RailSize.Height * 0.5)
                        Else
                            listeYStreben.Add(streb.Top_cm + streb.RailSize.Width * 0.5)
                        End If
                    Next
                    listeYStreben.Sort()
                    hoeheReihe_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeYStreben.ToArray), hoeheReihe_cm)
                End If
            Next

            ' For each horizontal rail, the list holds its left and right ends plus the centre of
            ' each selected rafter point that istPareschenMittelSchiene rejects. Unselected points
            ' are skipped, so with none selected only the two ends enter the list. The largest
            ' result over all rails becomes breiteReihe_cm.
            For Each sparr In listeSchieneHor
                If sparr.istHorizontal Then
                    Dim listeInSpalte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = roofSol.RafterPoints.FindAll(
                       Function(a)
                           Return Not a.istPareschenMittelSchiene(sparr)
                       End Function)

                    Dim listeYPares As New List(Of Double)
                    listeYPares.Add(sparr.Left_cm)
                    listeYPares.Add(sparr.Right_cm)
                    For Each pares In listeInSpalte
                        If pares.Selected Then
                            listeYPares.Add(pares.Left_cm + pares.PointSize * 0.5)
                        End If
                    Next
                    listeYPares.Sort()
                    breiteReihe_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeYPares.ToArray), breiteReihe_cm)
                Else
                    Dim listeInSpalte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint) = roofSol.RafterPoints.FindAll(
                       Function(a)
                           Return Not a.istPareschenMittelSchiene(sparr)
                       End Function)

                    Dim listeYPares As New List(Of Double)
                    listeYPares.Add(sparr.Top_cm)
                    listeYPares.Add(sparr.Bottom_cm)
                    For Each pares In listeInSpalte
                        If pares.Selected Then
                            listeYPares.Add(pares.Top_cm + pares.PointSize * 0.5)
                        End If
                    Next
                    listeYPares.Sort()
                    breiteReihe_cm = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(listeYPares.ToArray), breiteReihe_cm)
                End If
            Next

            ' Both spans are converted from cm to m, e.g. 180 cm becomes 1.8. Width is passed
            ' first and height second.
            BerechneAuslastungSchienen(CType(breiteReihe_cm / 100, Decimal), CType(hoeheReihe_cm / 100, Decimal))
        Else
            ' Other frame types use the spacing derived from the occupancy and the adjustment
            ' percentage.
            BerechneAuslastungSchienen(abstandBFM_m)

        End If
    End Sub


    ''' <summary>
    ''' For each row of lvAuslastungBFM, a result text is written into column 1. The loads, module,
    ''' pitch, area total and selected rafter point count are gathered here, but the displayed text
    ''' is chosen from the frame type and dachHakenMax.
    ''' </summary>
    Private Sub BerechneAuslastungBefestigungsmittel(ByVal p_StatikModulfelder As List(Of IModulFeld),
                    ByVal p_UserRoofComplete As Galnelio.Dachzeichnung.UserRoofComplete)

        Dim daten = Me.Parent.Projekt
        Dim dachZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach
        Dim zusatzLastenDach = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(daten,
            dachZeichnung)
        Dim zusatzLast_schnee_kN_m2 = zusatzLastenDach.Item2
        Dim zusatzLast_kN_m2 = zusatzLastenDach.Item1
        Dim modul = Me.Parent.PVModul
        Dim modulNeigung_grad = CDec(dachZeichnung.DachNeigung_grad)

        For Each item As ListViewItem In Me.lvAuslastungBFM.Items

            ' dachHakenMax starts at 999 for every row, and any value above 100 shows text 1830
            ' instead of a number with "KN".
            Dim dachHakenMax As Double = 999

            'statische Grenzbelegung
            Dim statAktuell_kN As Double = 0

            ' A For Each with a typed loop variable casts each IModulFeld to StatischesModulfeld,
            ' so any other implementation in the list raises InvalidCastException. The total is
            ' the sum of GeneratorFlaeche_m2 over all fields.
            For Each statModulfeld As PVscout.Gestellsystem.StatischesModulfeld In p_StatikModulfelder
                statAktuell_kN += statModulfeld.GeneratorFlaeche_m2
            Next


            Dim anzahlParesselected As Integer = 0
            ' Only selected rafter points on the given roof are counted, and the count is the same
            ' for every row.
            For Each p As Galnelio.Dachzeichnung.Controls.RafterPoint In p_UserRoofComplete.RoofElemente1.RafterPoints
                If p.Selected Then
                    anzahlParesselected += 1
                End If
            Next

            Dim statAuslastung As Decimal = -1

            Dim subItem As New ListViewItem.ListViewSubItem
            ' The two-layer type shows text 1816 and takes precedence over the dachHakenMax check.
            If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) =
                PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG Then
                subItem.Text = PVscout.Sprache.Sprache.getText("1816")
            ElseIf dachHakenMax > 100 Then
                subItem.Text = PVscout.Sprache.Sprache.getText("1830")
            Else
                subItem.Text = dachHakenMax.ToString & "KN"
            End If

            ' A ListViewItem holds its own text as subitem 0, so Count = 1 means the result column
            ' does not exist yet. Otherwise column 1 is replaced rather than appended, so repeated
            ' calculations never add columns.
            If item.SubItems.Count = 1 Then
                item.SubItems.Add(subItem)
            Else
                item.SubItems(1) = subItem
            End If


        Next

    End Sub

End Class
End Namespace
