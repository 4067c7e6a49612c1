' Copies a roof-drawing data object into this control's input widgets. Stored fractions become
' percentages, millimetres and centimetres become metres, and each selection list falls back to a
' default when the stored value is not one of its items. All ten roof-type and mounting
' radio-button handlers are detached before the roof type and mounting are selected, and
' reattached only at the end, so those selections do not run the user-change logic. The license
' then decides which action-bar buttons are shown or enabled.
Imports System.Reflection

Imports Galnelio.Artikel

Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.CBerechnungsErgebnis

Imports Galnelio.CAD

Imports Galnelio.Controls
Imports Galnelio.Controls.RadioButton

Imports Galnelio.Dachzeichnung

Imports Galnelio.Daten
Imports Galnelio.Dokumente

Imports Galnelio.DTO.Enumeration.Typ

Imports Galnelio.Interface

Imports Galnelio.Lizenz

Imports Galnelio.Typ

Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl


    Public Sub schreibeWerteAufGui(ByVal p_sender As Object, ByVal p_DDZ As PVscout.Dachzeichnung.DatenDachzeichnung)
        ' Stored before any control is touched.
        Me.dach = p_DDZ

        ' Verluste in Prozent
        txtVerlustKabel.Text = CStr(p_DDZ.VerlustKabel * 100)
        ' Like the cable loss above, each loss is held as a fraction and multiplied by 100 for
        ' display, so 0.03 shows as 3.
        txtVerlustWechselrichter.Text = CStr(p_DDZ.VerlustWechselrichter * 100)
        txtVerlustVerschmutzung.Text = CStr(p_DDZ.VerlustVerschmutzung * 100)
        txtVerlustMismatch.Text = CStr(p_DDZ.VerlustMismatch * 100)

        ' Margins are divided by 100, so a stored 250 shows as 2.5.
        zbRandabstandOben.Value = p_DDZ.RandabstandVertikal / 100
        zbRandabstandLinks.Value = p_DDZ.RandabstandHorizontal / 100

        numAnzahlFelder.Value = CDec(p_DDZ.AnzahlFelder)

        ' Modulausrichtung
        cbModulausrichtung.Clear()
        ' The list always holds these two translated texts, and ControlBinding below selects by
        ' the same translated text, so both must come from the same uebersetze call.
        cbModulausrichtung.Items.AddRange(New Object() {uebersetze(MODULAUSRICHTUNG_DACHKANTENPARALLEL), uebersetze(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)})

        If p_DDZ.ModuleDachkantenparallel Then
            cbModulausrichtung.ControlBinding = uebersetze(MODULAUSRICHTUNG_DACHKANTENPARALLEL)
        Else
            cbModulausrichtung.ControlBinding = uebersetze(MODULAUSRICHTUNG_NACHSUEDENAUSGERICHTET)
        End If

        numAnzahlModulreihen.Value = CDec(p_DDZ.AnzahlModulreihen)
        ' Total power is divided by 1000, so 5400 shows as 5.4.
        numLeistungGesamt.Value = CDec(p_DDZ.LeistungGesamt / 1000)

        ' Module sizes and gaps are divided by 1000, so a height of 1650 shows as 1.65.
        numModulbreite.Value = p_DDZ.Modulbreite / 1000
        numModulhoehe.Value = p_DDZ.Modulhoehe / 1000
        numAbstandModuleHorizontal.Value = p_DDZ.AbstandModuleHorizontal / 1000
        numAbstandModuleVertikal.Value = p_DDZ.AbstandModuleVertikal / 1000
        numAbstandModulreihen.Value = p_DDZ.AbstandModulreihen / 1000

        ' Right and bottom margins take the same horizontal and vertical values as left and top,
        ' so opposite margins always show equal values.
        zbRandabstandRechts.Value = p_DDZ.RandabstandHorizontal / 100
        zbRandabstandUnten.Value = p_DDZ.RandabstandVertikal / 100
        zbRandabstandOben.Value = p_DDZ.RandabstandVertikal / 100
        zbRandabstandRechts.Value = p_DDZ.RandabstandHorizontal / 100

        ' Ereignisse während des Setzens abhängen
        RemoveHandler rbpMontageFlachdach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        ' Without detaching, the waehleDachart calls and the Checked assignments below would fire
        ' the change handlers while the rest of the values are still being loaded.
        RemoveHandler rbpMontageIndach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        RemoveHandler rbpMontageAufdach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        RemoveHandler rbpSatteldach.CheckedChanged, AddressOf rbpSatteldach_CheckedChanged
        RemoveHandler rbpPultdach.CheckedChanged, AddressOf rbpPultdach_CheckedChanged
        RemoveHandler rbpWalmdach.CheckedChanged, AddressOf rbpWalmdach_CheckedChanged
        RemoveHandler rbpSchleppdach.CheckedChanged, AddressOf rbpSchleppdach_CheckedChanged
        RemoveHandler rbpFlachdach.CheckedChanged, AddressOf rbpFlachdach_CheckedChanged
        RemoveHandler rbpKrueppelwalmdach.CheckedChanged, AddressOf rbpKrueppelwalmdach_CheckedChanged
        RemoveHandler rbpDreieckdach.CheckedChanged, AddressOf rbpDreieckdach_CheckedChanged

        ' Dachart
        If p_DDZ.DachartID = Galnelio.Typ.Dachart.SATTELDACH Then
            ' Each known DachartID selects its radio button, FASSADE passes Nothing, and any other
            ' ID falls back to the Satteldach button.
            Me.waehleDachart(rbpSatteldach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.PULTDACH Then
            Me.waehleDachart(rbpPultdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.WALMDACH Then
            Me.waehleDachart(rbpWalmdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.SCHLEPPDACH Then
            Me.waehleDachart(rbpSchleppdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.KRUEPPELWALMDACH Then
            Me.waehleDachart(rbpKrueppelwalmdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.FLACHDACH Then
            Me.waehleDachart(rbpFlachdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.DREIECKDACH Then
            Me.waehleDachart(rbpDreieckdach, False)
        ElseIf p_DDZ.DachartID = Galnelio.Typ.Dachart.FASSADE Then
            Me.waehleDachart(Nothing, False)
        Else
            Me.waehleDachart(rbpSatteldach, False)
        End If

        ' Anzahl der Module
        If p_DDZ.Belegung IsNot Nothing AndAlso p_DDZ.Belegung.AnzahlModule > 0 Then
            ' Priority is the occupancy's count if positive, then the object's own count, then a
            ' computed count. For example, an occupancy with 0 modules and AnzahlModule 12 shows
            ' "12".
            lblAnzahlModule.Text = CStr(p_DDZ.Belegung.AnzahlModule)
        ElseIf p_DDZ.AnzahlModule > 0 Then
            lblAnzahlModule.Text = CStr(p_DDZ.AnzahlModule)
        Else
            Try
                ' If the computation throws, the label is left empty instead of stopping the load.
                lblAnzahlModule.Text = ermittleAnzahlModule().ToString()
            Catch ex As System.Exception
                lblAnzahlModule.Text = ""
            End Try
        End If

        ' Montageart
        If Galnelio.Typ.Dachart.FLACHDACH = p_DDZ.DachartID Then
            ' Only a flat roof selects flat-roof mounting and enables orientation and tilt. Every
            ' other roof type selects on-roof mounting and disables both.
            rbpMontageFlachdach.Checked = True
            cbModulausrichtung.Enabled = True
            numAufstaenderwinkel.Enabled = True
        Else
            rbpMontageAufdach.Checked = True
            cbModulausrichtung.Enabled = False
            numAufstaenderwinkel.Enabled = False
        End If

        ' Dachkonstruktion
        cbDachkonstruktion.ControlBinding = p_DDZ.Dachkonstruktion
        ' A stored value that is not in the list leaves the index at -1. The code then uses
        ' SPARRENDACH if it is listed, otherwise the first item.
        If cbDachkonstruktion.SelectedIndex < 0 Then
            If cbDachkonstruktion.Items.Contains(Galnelio.Typ.Dachkonstruktion.SPARRENDACH) Then
                cbDachkonstruktion.ControlBinding = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            Else
                cbDachkonstruktion.SelectedIndex = 0
            End If
        End If

        Me.setVisibleFlaeche(p_DDZ.DachartID)

        ' Dacheindeckung
        If p_DDZ.IstTrapezblechdach Then
            ' The trapezoidal-sheet flag overrides the stored covering. An unlisted covering falls
            ' back to ZIEGEL_DACHPFANNE, then to the first item, and an empty list is left
            ' unchanged.
            cb_Dacheindeckung.ControlBinding = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
        ElseIf cb_Dacheindeckung.Items.Contains(p_DDZ.Dacheindeckung) Then
            cb_Dacheindeckung.ControlBinding = p_DDZ.Dacheindeckung
        ElseIf cb_Dacheindeckung.Items.Count > 0 Then
            cb_Dacheindeckung.ControlBinding = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            If cb_Dacheindeckung.SelectedIndex = -1 Then
                cb_Dacheindeckung.SelectedIndex = 0
            End If
        End If

        txtNeigung.Text = CStr(p_DDZ.Neigung)
        ' Integer.MinValue: kein Azimut gesetzt (der Leser ModPVscout.2 bei gesperrtem Feld).
        If p_DDZ.Azimut <> Integer.MinValue Then NumericUpDownAzimut.Value = p_DDZ.Azimut

        ' A Nothing zone leaves the current selection as it is.
        If p_DDZ.Schneelastzone IsNot Nothing Then
            cbSchneelastzone.ControlBinding = p_DDZ.Schneelastzone
        End If

        ' Ist der Wert nicht in der Liste, den nächstgelegenen Wert auswählen
        If cb_DachausrichtungKleinMP1.Items.Contains(p_DDZ.Danr3) Then
            cb_DachausrichtungKleinMP1.ControlBinding = p_DDZ.Danr3
        Else
            ' Every item is read as a Decimal, and the index returned by
            ' findenahegelegenenWert_Index for Danr3 is selected.
            Dim arr_mmp As New List(Of Decimal)
            For Each wert As Decimal In cb_DachausrichtungKleinMP1.Items
                arr_mmp.Add(wert)
            Next
            cb_DachausrichtungKleinMP1.SelectedIndex = findenahegelegenenWert_Index(arr_mmp, p_DDZ.Danr3)
        End If

        ' Maximale Modulreihenzahl
        Dim auswahlIndex As Integer = -1
        For i As Integer = 0 To cmbMaxModulreihenzahl.Items.Count - 1
            ' The stored value is compared with each item's text and the first match wins. For
            ' example, "3" against items "2", "3", "4" gives index 1, and no match selects index
            ' 0.
            If p_DDZ.MaxModulreihenzahl = cmbMaxModulreihenzahl.Items(i).ToString() Then
                auswahlIndex = i
                Exit For
            End If
        Next

        If auswahlIndex = -1 Then
            cmbMaxModulreihenzahl.SelectedIndex = 0
        Else
            cmbMaxModulreihenzahl.SelectedIndex = auswahlIndex
        End If

        ' In die Eingaben, die der Leser (ModPVscout.2) nimmt, in Metern: Sparren- und Pfettenabstand (cm), Maße a bis e und Gebäudehöhe (mm).
        NumericUpDownSparrenabstand.Value = p_DDZ.AbstandDachkonstruktion_cm / 100
        ' Rafter and purlin spacing both receive the same stored distance, so 80 cm shows as 0.8
        ' in each. Dimensions in millimetres turn 12000 into 12.
        NumericUpDownAbstandPfetten.Value = p_DDZ.AbstandDachkonstruktion_cm / 100
        NumericUpDownDachlaenge.Value = p_DDZ.Dachlaenge / 1000
        NumericUpDownDachbreite.Value = p_DDZ.Dachbreite / 1000
        NumericUpDownZusatzlaenge.Value = p_DDZ.DachAbmessung_c_mm / 1000
        NumericUpDownZusatzhoehe.Value = p_DDZ.DachAbmessung_d_mm / 1000
        NumericUpDownZusatzbreite.Value = p_DDZ.DachAbmessung_e_mm / 1000
        txtSchneelast.Text = CStr(p_DDZ.Schneelast)
        txtWindlast.Text = CStr(p_DDZ.Windlast)
        NumericUpDownGebaeudehoehe.Value = CDec(p_DDZ.Gebaeudehoehe / 1000)
        txtHoeheUeberNN.Text = CStr(p_DDZ.HoeheUeberNN)

        ' As with the snow zone, Nothing keeps the current wind zone.
        If p_DDZ.Windzone IsNot Nothing Then
            cbWindzone.ControlBinding = p_DDZ.Windzone
        End If

        ' Runs only after the zones, snow load and wind load are set, so it works on the loaded
        ' values.
        Me.aktualisiereLastzonen()

        ' The hint comes from the global project's country and postal code, not from the roof data
        ' object.
        Me.setzeStandortHinweis(ermittleStandortHinweis(ModPVscout.g_projekt.Standort.Land, ModPVscout.g_projekt.Standort.Postleitzahl))

        ' Schaltflächen je nach Lizenz
        If Lizenzverwaltung.IstLizenziert() Then
            ' Unlicensed, the buttons are left as they are. Licensed, everything except the
            ' license hint is hidden first, and the branches below reveal buttons only for full or
            ' ballast versions.
            ucAktionsleiste.btnLizenzHinweis.Visible = True
            ucAktionsleiste.btnBerechnen.Visible = False
            ucAktionsleiste.btnStatik.Visible = False
            ucAktionsleiste.btnBallast.Visible = False
            ucAktionsleiste.btnDemoHinweis.Visible = False

            If Lizenzverwaltung.AktuelleLizenz.IstVollversion OrElse Lizenzverwaltung.AktuelleLizenz.IstBallastversion Then
                If Lizenzverwaltung.AktuelleLizenz.IstVollversion Then
                    ucAktionsleiste.btnStatik.Enabled = True
                    ucAktionsleiste.btnBallast.Enabled = True
                    ucAktionsleiste.btnLizenzHinweis.Visible = False
                    ucAktionsleiste.btnBerechnen.Visible = True
                    ' A full version that is also a ballast version shows Ballast and hides
                    ' Statik, and a plain full version does the reverse.
                    ucAktionsleiste.btnStatik.Visible = Not Lizenzverwaltung.AktuelleLizenz.IstBallastversion
                    ucAktionsleiste.btnBallast.Visible = Lizenzverwaltung.AktuelleLizenz.IstBallastversion
                Else
                    ' A ballast-only license shows the demo hint, and Statik and Ballast stay
                    ' hidden as well as disabled.
                    ucAktionsleiste.btnDemoHinweis.Visible = True
                    ucAktionsleiste.btnStatik.Enabled = False
                    ucAktionsleiste.btnBallast.Enabled = False
                End If
            End If
        End If

        ' Ereignisse wieder anhängen
        AddHandler rbpMontageFlachdach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        AddHandler rbpMontageIndach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        AddHandler rbpMontageAufdach.CheckedChanged, AddressOf rbpMontage_CheckedChanged
        AddHandler rbpSatteldach.CheckedChanged, AddressOf rbpSatteldach_CheckedChanged
        AddHandler rbpPultdach.CheckedChanged, AddressOf rbpPultdach_CheckedChanged
        AddHandler rbpWalmdach.CheckedChanged, AddressOf rbpWalmdach_CheckedChanged
        AddHandler rbpSchleppdach.CheckedChanged, AddressOf rbpSchleppdach_CheckedChanged
        AddHandler rbpFlachdach.CheckedChanged, AddressOf rbpFlachdach_CheckedChanged
        AddHandler rbpKrueppelwalmdach.CheckedChanged, AddressOf rbpKrueppelwalmdach_CheckedChanged
        AddHandler rbpDreieckdach.CheckedChanged, AddressOf rbpDreieckdach_CheckedChanged

    End Sub

End Class
