' Handles user interaction for a partial user control that filters a list of inverters for a PV
' plant design. Most handlers read or write settings on the shared project object
' ModPVscout.g_projekt and then call reload or invalidate_ResultTableCache so that dependent
' results are computed again. The inverter list is a virtual ListView whose items live in
' m_ListeWR, so click handlers write the clicked item back into that collection before they toggle
' it or invalidate. Status messages are raised and cleared through setMsg, unsetMsg and the status
' monitor, and the design-limit settings pass through FrmAuslegungsgrenzen and back.
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Lizenz
Imports Galnelio.Controls
Imports Galnelio.Typ

Namespace GUI
	Namespace Auslegung
        Partial Public Class UserFilterWechselrichter
            Inherits Galnelio.UserControl
            Implements Navigation.IControlUserMainFrame
            Implements Controls.IReloadable

#Region "Variablen"

#End Region

#Region "Methoden"

#Region "Planfilter_Datei"

#End Region ' Planfilter_Datei

#Region "Auslegungsgrenzen"

            ''' <summary>
            ''' Opens the design-limits dialog filled with the current project values and copies the
            ''' edited values back only when the user confirms with OK, so Cancel leaves the project
            ''' unchanged.
            ''' </summary>
            Private Sub buAuslegungsgrenzenBearbeiten_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)

                Dim frmAG As FrmAuslegungsgrenzen

                ' The overload flag is passed as True only when both the project's overload
                ' setting and m_NSRBeachten are set; IIf returns Object, so both branches are
                ' boxed.
                frmAG = New FrmAuslegungsgrenzen( _
                    ModPVscout.g_projekt.Auslegungsfaktor_UEberschreitung_beruecksichtigen, _
                    ModPVscout.g_projekt.Auslegungsfaktor_NennLeistungWr_pro_kWp, _
                    ModPVscout.g_projekt.Auslegungsfaktor_kVA_pro_kWp, _
                    ModPVscout.g_projekt.WR_Effizienz_erfordert_mehr_WR_Leistung_als_PV_Anlage, _
                    ModPVscout.g_projekt.Pv_Anlage_groesser_Trager_Leistung_verboten, _
                    ModPVscout.g_projekt.Ueberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist, _
                    ModPVscout.g_projekt.Faktor_Zusammenfasssung_AC_Kabel, _
                    IIf(ModPVscout.g_projekt.Einspeiseregelung_UeberlastBeruecksichtigen And m_NSRBeachten, CType(True, Object), CType(False, Object)), _
                    ModPVscout.g_projekt.Einspeiseregelung_MaxReductionTime, _
                    m_NSRBeachten, _
                    ModPVscout.g_projekt.WR_Bevorzugen_Faktor_Ausnutzung_Trafoleistung, _
                    ModPVscout.g_projekt.WR_Bevorzugen_SuchFaktorSchrittweite_Einstellbedarf_WR_fuer_Trafoausnutzung, _
                    ModPVscout.g_projekt.WR_Bevorzugen_Faktor_Ueberschreitung_Trafoa_zu_PV, _
                    ModPVscout.g_projekt.Auslegungsokorrigierer2_auslegungsdiff_faktor, _
                    ModPVscout.g_projekt.Auslegungsokorrigierer2_aufrunden_faktor)

                If frmAG.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ModPVscout.g_projekt.Auslegungsfaktor_UEberschreitung_beruecksichtigen = frmAG.chkUeberschreitung.Checked
                    ModPVscout.g_projekt.WR_Effizienz_erfordert_mehr_WR_Leistung_als_PV_Anlage = frmAG.chkMaxWR_nicht_kleiner_als_Pv_Anlage.Checked
                    ModPVscout.g_projekt.Faktor_Zusammenfasssung_AC_Kabel = frmAG.tbFaktor_Zusammenfasssung_AC_Kabel.getValueAsDecimal
                    ModPVscout.g_projekt.Auslegungsfaktor_NennLeistungWr_pro_kWp = frmAG.tbAuslegungsfaktor_NennLeistungWr_pro_kWp.getValueAsDecimal
                    ModPVscout.g_projekt.Auslegungsfaktor_kVA_pro_kWp = frmAG.tbAuslegungsfaktor_kVA_pro_kWp.getValueAsDecimal
                    ModPVscout.g_projekt.Ueberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist = frmAG.tbUeberlastfaktor_kurzzeitig_WR_Nennleistung_zu_Erreichung_PV_Anl_Nennleist.getValueAsDecimal
                    'Einspeiseregelung
                    m_NSRBeachten = frmAG.chkNSR_Beachten.Checked
                    ' m_NSRBeachten is taken from the dialog whatever the license, but the status
                    ' message and the two feed-in control project values are updated only when the
                    ' license enables the feed-in control add-on; otherwise those project values
                    ' keep their earlier state.
                    If ModPVscout.g_modulare_lizenz.isZusatzFunktionEnabled(ZusatzFunktion.EINSPEISE_REGELUNG) Then
                        If m_NSRBeachten Then
                            ' Checking the option raises msg_objNSRInDeutschlandAktivieren on this
                            ' control and unchecking removes it, so the message follows the flag.
                            setMsg(Me, msg_objNSRInDeutschlandAktivieren)
                        Else
                            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, msg_objNSRInDeutschlandAktivieren)
                        End If
                        ModPVscout.g_projekt.Einspeiseregelung_UeberlastBeruecksichtigen = frmAG.chkNSR_UeberlastBetrieb.Checked
                        ModPVscout.g_projekt.Einspeiseregelung_MaxReductionTime = frmAG.tbNSR_Max_Begrenzungszeit.getValueAsDecimal
                    End If
                    'Einspeiseregelung End
                    'WR_Bevorzugen
                    If frmAG.chkBevorzugeWCneuerWR.Checked Then
                        ' The three preference factors are written back only while the preference
                        ' checkbox is ticked; unticking it keeps the last stored factors rather
                        ' than clearing them.
                        ModPVscout.g_projekt.WR_Bevorzugen_Faktor_Ueberschreitung_Trafoa_zu_PV = frmAG.tbFaktorWR_Bevorzugen.getValueAsDecimal
                        ModPVscout.g_projekt.WR_Bevorzugen_SuchFaktorSchrittweite_Einstellbedarf_WR_fuer_Trafoausnutzung = frmAG.tbSchrittweiteWR_Bevorzugen.getValueAsDecimal
                        ModPVscout.g_projekt.WR_Bevorzugen_Faktor_Ausnutzung_Trafoleistung = frmAG.tbFaktorAusnutzungWR_Bevorzugen.getValueAsDecimal
                    End If
                    'WR_Bevorzugen End
                    ModPVscout.g_projekt.Auslegungsokorrigierer2_auslegungsdiff_faktor = frmAG.auslegungsdiff.getValueAsDecimal
                    ModPVscout.g_projekt.Auslegungsokorrigierer2_aufrunden_faktor = frmAG.aufrunden.getValueAsDecimal
                End If
                ' Forms shown with ShowDialog are not disposed when they close, so the dialog is
                ' disposed here after both OK and Cancel.
                frmAG.Dispose()

            End Sub

#End Region ' Auslegungsgrenzen

#Region "NSR_Verschiebung_der_Sperrspannung_2018"
            ''' <summary>
            ''' Clicking the label toggles its checkbox, so the label behaves as part of the
            ''' checkbox.
            ''' </summary>
            Private Sub labRueckstromsicherung_Click(ByVal sender As Object, ByVal e As System.EventArgs)
                Me.cbRueckstromsicherung.Checked = Not Me.cbRueckstromsicherung.Checked
            End Sub
            ''' <summary>
            ''' Same label-to-checkbox toggle for the inverter-type filter.
            ''' </summary>
            Private Sub labNurZenlalioWechselrichter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
                Me.cbNurZenlalioWechselrichter.Checked = Not Me.cbNurZenlalioWechselrichter.Checked
            End Sub
#End Region

#Region "lvListe"
            ''' <summary>
            ''' While m_look_lvListe_ItemChecked is set, check changes are ignored, so changes made
            ''' during that time leave the cached result table intact.
            ''' </summary>
            Private Sub lvListe_ItemChecked(ByVal p_sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
                If m_look_lvListe_ItemChecked Then Return
                invalidate_ResultTableCache()
            End Sub

#End Region

#Region "lvListe Filtermöglichkeit"

            ''' <summary>
            ''' Checks the entered value against the plant size, read from PV_Anlage_Leistung_kWp
            ''' into the local cosPhi. At 4 kWp or more, an entered value above 1 raises
            ''' msg_objCosPhiZuGross: 10 kWp with 1.05 entered raises it. Below 4 kWp, or with a
            ''' value of 1 or less, the message is cleared.
            ''' </summary>
            Private Sub tbCosPhi_Changed(ByVal p_sender As Object, ByVal e As System.EventArgs)

                Dim cosPhi As Double
                Dim allUnchecked As Boolean

                ' Nothing is checked before the GUI has been initialised.
                If Not ModPVscout.isGuiInitialisiert() Then
                    Return
                End If

                ' An empty field leaves any existing message as it is.
                If String.IsNullOrEmpty(Me.tbCosPhi.Text) Then
                    Return
                End If

                cosPhi = ModPVscout.g_projekt.PV_Anlage_Leistung_kWp
                allUnchecked = False

                If cosPhi >= 4 AndAlso cosPhi < 15 Then
                    ' CDbl parses the text with the current culture and throws on non-numeric
                    ' input.
                    If CDbl(Me.tbCosPhi.Text) > 1 Then
                        allUnchecked = True
                    End If
                ElseIf cosPhi >= 15 Then
                    If CDbl(Me.tbCosPhi.Text) > 1 Then
                        allUnchecked = True
                    End If
                End If

                If allUnchecked Then
                    setMsg(Me, msg_objCosPhiZuGross)
                Else
                    unsetMsg(Me, msg_objCosPhiZuGross)
                End If

            End Sub

#End Region ' lvListe Filtermöglichkeit

#Region "Einspeiseregelung"

            ''' <summary>
            ''' Ties the combo's enabled state to the checkbox; when the combo is disabled, its
            ''' selection is forced to KEINE_EINSPEISEREGELUNG so a disabled combo never keeps
            ''' another choice.
            ''' </summary>
            Private Sub cbEinspeiseregelung_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
                Me.comboEinspeiseregelung.Enabled = Me.cbEinspeiseregelung.Checked
                If Not Me.comboEinspeiseregelung.Enabled Then
                    Call Me.comboEinspeiseregelung.setSimpleListIdx(Einspeiseregelung.KEINE_EINSPEISEREGELUNG)
                End If

            End Sub

            Private Sub labEinspeiseregelung_Click(ByVal sender As Object, ByVal e As System.EventArgs)
                Me.cbEinspeiseregelung.Checked = Not Me.cbEinspeiseregelung.Checked
            End Sub

            ''' <summary>
            ''' After initialisation, selecting oversizing sets the AC cable factor to 143 and the
            ''' kVA per kWp factor to 160 with overload enabled; any other selection sets 80 and 115
            ''' with overload disabled. During initialisation the project is left untouched, but
            ''' reload still runs.
            ''' </summary>
            Private Sub comboEinspeiseregelung_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

                If Me.isInitFinished Then
                    Select Case Me.comboEinspeiseregelung.getENUMValue(Of Einspeiseregelung)()
                        Case Einspeiseregelung.UEBERDIMENSIONIERUNG
                            ModPVscout.g_projekt.Faktor_Zusammenfasssung_AC_Kabel = 143D
                            ModPVscout.g_projekt.Auslegungsfaktor_kVA_pro_kWp = 160D
                            ModPVscout.g_projekt.Einspeiseregelung_UeberlastBeruecksichtigen = True
                        Case Else
                            ModPVscout.g_projekt.Faktor_Zusammenfasssung_AC_Kabel = 80D
                            ModPVscout.g_projekt.Auslegungsfaktor_kVA_pro_kWp = 115D
                            ModPVscout.g_projekt.Einspeiseregelung_UeberlastBeruecksichtigen = False
                    End Select
                End If

                Me.reload()

            End Sub

#End Region ' Einspeiseregelung

#Region "LV_Liste"

            ''' <summary>
            ''' Serves items for the virtual ListView from m_ListeWR; the virtual size is first
            ''' matched to the collection count so that the requested index fits the backing list.
            ''' </summary>
            Private Sub listView1_RetrieveVirtualItem(ByVal p_sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs)

                If Me.lvListe.VirtualListSize <> Me.m_ListeWR.Count Then Me.lvListe.VirtualListSize = Me.m_ListeWR.Count

                e.Item = Me.m_ListeWR(e.ItemIndex)
            End Sub

            Private Sub listView_DrawItem(ByVal p_sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs)

                ' Uses default drawing; for unchecked items, Checked is set to True and then back
                ' to False, which leaves the item unchecked but raises two check-change
                ' notifications.
                e.DrawDefault = True
                If Not e.Item.Checked Then
                    e.Item.Checked = True
                    e.Item.Checked = False
                End If

            End Sub

            ''' <summary>
            ''' GetItemAt returns the item under the click, and it is stored back into m_ListeWR so
            ''' that later retrievals return that same instance with its state.
            ''' </summary>
            Private Sub listView_MouseClick(ByVal p_sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

                Dim objLVI As ListViewItem

                objLVI = CType(Me.lvListe.GetItemAt(e.X, e.Y), ListViewItem)
                If Not objLVI Is Nothing Then
                    m_ListeWR(objLVI.Index) = objLVI
                End If

                ' The first 16 px of a row count as the checkbox area, whose toggle the ListView
                ' handles itself, so there only the cache is invalidated. A click further right
                ' toggles Checked here, and a click on no item also just invalidates the cache.
                If objLVI Is Nothing OrElse e.X < (objLVI.Bounds.Left + 16) Then        ' 16 px heisst, 16 pixels in x Achse
                    Me.invalidate_ResultTableCache()
                Else
                    objLVI.Checked = Not objLVI.Checked
                End If

            End Sub

            ''' <summary>
            ''' A double click stores the hit item back as a single click does, and the cache is
            ''' invalidated whether or not an item was hit.
            ''' </summary>
            Private Sub listView_MouseDoubleClick(ByVal p_sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

                Dim objLVI As ListViewItem

                objLVI = CType(Me.lvListe.GetItemAt(e.X, e.Y), ListViewItem)

                If Not objLVI Is Nothing Then
                    m_ListeWR(objLVI.Index) = objLVI
                End If
                Me.invalidate_ResultTableCache()

            End Sub

#Region "Tooltip bei gewählte Hersteller"
            ''' <summary>
            ''' Clears earlier tooltips, creates the ToolTip component on first use and then
            ''' attaches the text to lvListe, so the list shows at most one tooltip text.
            ''' </summary>
            Private Sub setToolTipGewaehlteHersteller(ByVal p_ToolTip As String)
                Me.resetToolTipGewaehlteHersteller()
                If Me.m_ttBuGewaehlteHersteller Is Nothing Then
                    Me.m_ttBuGewaehlteHersteller = New ToolTip
                End If
                If Not Me.m_ttBuGewaehlteHersteller Is Nothing Then
                    Me.m_ttBuGewaehlteHersteller.SetToolTip(Me.lvListe, p_ToolTip)
                End If
            End Sub

            ''' <summary>
            ''' RemoveAll detaches every tooltip text from this ToolTip; a ToolTip that was never
            ''' created is skipped.
            ''' </summary>
            Private Sub resetToolTipGewaehlteHersteller()
                If Not Me.m_ttBuGewaehlteHersteller Is Nothing Then
                    Me.m_ttBuGewaehlteHersteller.RemoveAll()
                End If
            End Sub
#End Region

#End Region ' LV_Liste

#End Region ' Methoden

        End Class
    End Namespace
End Namespace
