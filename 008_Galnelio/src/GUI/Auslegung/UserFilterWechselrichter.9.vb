' Event handlers for a filter panel that picks inverters for a design calculation. Label clicks
' toggle their paired check boxes, and check boxes enable dependent controls. The start button
' also serves as a cancel button, chosen by its caption: starting asks listeners whether a design
' is possible, then hands the selected inverters on by event, while
' m_auslegungsberechnung_wurde_gestartet records whether a run is active. Saving goes through a
' dialog into the stored filter list, after which the list is reloaded with the saved name.
Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

	''' <summary>
	''' The label's Enabled state follows the check box, so the caption greys out whenever the cos
	''' phi criterion is off.
	''' </summary>
	Private Sub cbCosPhi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) 

		If cbCosPhi.Checked Then
			labCosPhi.Enabled = True
		Else
			labCosPhi.Enabled = False
		End If
		
	End Sub
	

    ''' <summary>
    ''' Clicking the label flips its check box, so the label works as part of the box's click area.
    ''' </summary>
    Private Sub labACNennLeistung_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        cbACNennLeistung.Checked = Not cbACNennLeistung.Checked

    End Sub

    Private Sub labDCNennLeistung_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        cbDCNennLeistung.Checked = Not cbDCNennLeistung.Checked

    End Sub

    Private Sub labDCFreischalter_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        cbDCFreischalter.Checked = Not cbDCFreischalter.Checked

    End Sub

    Private Sub labAnzahlACPhasen_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        cbAnzahlACPhasen.Checked = Not cbAnzahlACPhasen.Checked

    End Sub

    Friend Sub buAuslegungStarten_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
		
		Dim AngeklickteMarken As List(Of PVscout.Artikel.Wechselrichter)
		Dim maxAnzahl As Integer
		Dim auslegungMoeglich As Boolean

		' Any caption other than "<Start>" means a run is in progress, so this click cancels it.
		If buAuslegungStarten.Text <> "<Start>" Then

			' Only the button itself may cancel; calls from any other sender return here and can
			' only start a run.
			If Not p_sender Is buAuslegungStarten Then Exit Sub

			If ModMsgBox.MsgBox(GT.Sprache.getString("<FrageAbbrechen>"), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
				Exit Sub
			End If

			' Listeners hear of the cancellation first, then the flag, controls, cursor and
			' caption are put back to the idle state.
			RaiseEvent eventBerechnungDerKominationenAbbrechen(Me)
			m_auslegungsberechnung_wurde_gestartet = False
			ButtonsAndControlsDerMarkenauswahlhilfeSetzen(False)
			System.Windows.Forms.Cursor.Current = Cursors.Default
			buAuslegungStarten.Text = "<Start>"

		Else

			' The flag is cleared before the checks, so each early exit below leaves it false.
			m_auslegungsberechnung_wurde_gestartet = False

			' The value starts as True, so with no handler attached the check passes.
			auslegungMoeglich = True
			RaiseEvent eventTesterAuslegungMoeglich(Me, auslegungMoeglich)
			If Not auslegungMoeglich Then Exit Sub

			AngeklickteMarken = getGewaehlteWechselrichter()

			' More than 25 selections only asks for confirmation; with 30 selected, answering Yes
			' proceeds with all 30.
			maxAnzahl = 25
			If AngeklickteMarken.Count > maxAnzahl Then
				If ModMsgBox.MsgBox(GT.Sprache.getString("<FrageWechselrichterAnzahl>") & maxAnzahl, MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.No Then
					Exit Sub
				End If
			End If

			' An empty selection is rejected after the count prompt, which cannot trigger for zero
			' entries.
			If AngeklickteMarken.Count <= 0 Then
				ModMsgBox.MsgBox(GT.Sprache.getString("<KeineAuswahl>"), MsgBoxStyle.Information)
				Exit Sub
			End If

			' Controls are locked and the caption switched before the event is raised, so the next
			' click takes the cancel branch; Refresh repaints before the calculation starts.
			ButtonsAndControlsDerMarkenauswahlhilfeSetzen(True)
			buAuslegungStarten.Text = "<Abbrechen>"

			m_auslegungsberechnung_wurde_gestartet = True
			Me.Refresh()

			RaiseEvent eventStartBerechnungDerKominationen(Me, AngeklickteMarken)

		End If
		 
    End Sub

    Private Sub buFilterSpeichern_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        Dim ausl As FrmFilterAnlegen, liste As List(Of String), ras As String, r As String

        ' The dialog receives Nothing when no filters have been stored yet, and an empty string
        ' when no saved filter is selected.
        liste = Nothing
        If m_GespeicherteFilter IsNot Nothing Then
            liste = m_GespeicherteFilter.getNamen()
        End If

        ras = String.Empty
        If cbGespeicherteFilter.SelectedIndex <> -1 Then
            ras = CStr(cbGespeicherteFilter.SelectedItem)
        End If

        ausl = New FrmFilterAnlegen(liste, ras)

        If ausl.ShowDialog() = DialogResult.OK Then

            ' The stored filter list is created on the first save.
            If m_GespeicherteFilter Is Nothing Then
                m_GespeicherteFilter = New Galnelio.PVGenerator.FilterWechselrichterListe
            End If

            r = String.Empty
            ' The target name comes from the existing-filter combo when overwriting, otherwise
            ' from the new-name text box.
            If ausl.radioVorhandenerFilter.Checked Then
                r = CStr(ausl.cmbFilterWaehlen.SelectedItem)
            Else
                r = ausl.txtNeuerFilterName.Text
            End If

            m_GespeicherteFilter.setFilter(r, Me.getFilterEinstellungen())

            If ausl.radioVorhandenerFilter.Checked Then
                cbFilterVorhanden.Checked = True
            Else
                cbFilterVorhanden.Checked = False
            End If

            Status(Me, msg_objGespeichert)
            Me.FilterlisteLaden(r, True)

        End If

        ' The dialog is disposed whether it was confirmed or cancelled.
        ausl.Dispose()

        ' Delete is enabled only while the combo holds entries, which is checked even after a
        ' cancelled dialog.
        If cbGespeicherteFilter.Items.Count > 0 Then
            buFilterLoeschen.Enabled = True
        Else
            buFilterLoeschen.Enabled = False
        End If

        Me.Refresh()

    End Sub

    Private Sub buFilterAnwenden_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        Me.Suchen(Me, p_e)

        Me.setzeInfo()

    End Sub

    Protected Sub lvListe_ColumnClick(ByVal p_sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        ' The order cycles None, Ascending, Descending, Ascending and never returns to None; it is
        ' shared by all columns, so the first click on a new column can sort descending.
        If m_SortOrder = SortOrder.None Then
            m_SortOrder = SortOrder.Ascending
        ElseIf m_SortOrder = SortOrder.Ascending Then
            m_SortOrder = SortOrder.Descending
        ElseIf m_SortOrder = SortOrder.Descending Then
            m_SortOrder = SortOrder.Ascending
        End If

        m_ListeWR.Sort(New Vergleich(e.Column, m_SortOrder))

        lvWechselrichter.Invalidate()

    End Sub

    Private Sub buFilterReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' After resetting, the list is reloaded using the settings the reset produced.
        Me.Reset(Nothing)
        Status(Me, msg_objzurueckSetzen)
        Me.ReloadItems(Me.getFilterEinstellungen(), Me.getListe())

    End Sub

#Region "Kriterien"

	Private Sub labIndoorOutdoor_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

		cbIndoorOutdoor.Checked = Not cbIndoorOutdoor.Checked
	End Sub


	Private Sub labTechnologie_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

		' A disabled check box ignores label clicks, so the label cannot bypass the disabled
		' state.
		If Not cbTechnologie.Enabled Then Exit Sub

		cbTechnologie.Checked = Not cbTechnologie.Checked
	End Sub

	Private Sub labAkkukompatibel_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

		If Not cbAkkukompabilitaet.Enabled Then Exit Sub

		cbAkkukompabilitaet.Checked = Not cbAkkukompabilitaet.Checked
	End Sub

	Private Sub labAnzahlACPhasen_Click_1(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

		cbAnzahlACPhasen.Checked = Not cbAnzahlACPhasen.Checked
	End Sub

#End Region

	Private Sub labAktuell_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

		cbAktuell.Checked = Not cbAktuell.Checked
	End Sub    

    Private Sub labCosPhi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
	
		cbCosPhi.Checked = Not cbCosPhi.Checked
			
    End Sub    

	Private Sub cbHerstellerWr_CheckedChanged(ByVal p_sender As Object, ByVal e As System.EventArgs)

		' Setting Enabled raises lvHersteller_EnabledChanged first, so the text written below is
		' the one that remains.
		lvHersteller.Enabled = cbHerstellerWr.Checked

		If lvHersteller.Enabled Then

			' Enabling the manufacturer list clears the battery-compatibility criterion.
			cbAkkukompabilitaet.Checked = False
			lvHersteller.Text = My.Resources.FilterAlleHersteller

		Else

			lvHersteller.Text = My.Resources.FilterKeinHersteller

		End If

	End Sub
	
	Private Sub lvHersteller_EnabledChanged(sender As Object, e As EventArgs)	
		'ist die Herstellerauswahl freigegeben, dann Text korrigieren
		If lvHersteller.Enabled  Then
			If cbFilterVorhanden.Checked Then
				lvHersteller.Text = My.Resources.FilterKeinHersteller
			Else
				lvHersteller.Text = My.Resources.FilterAlleHersteller
			End If
		Else
			lvHersteller.Text = My.Resources.FilterKeinHersteller
		End If
	End Sub

	Private Sub tbDCNennLeistungVon_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)

		' Colors change only when both fields hold parsable decimals; empty or invalid input
		' leaves them as they were.
		If String.IsNullOrEmpty(tbDCNennLeistungVon.Text) Then Exit Sub

		If String.IsNullOrEmpty(tbDCNennLeistungBis.Text) Then Exit Sub

		Dim decVon, decBis As Decimal
		If Not Decimal.TryParse(tbDCNennLeistungVon.Text, decVon) OrElse Not Decimal.TryParse(tbDCNennLeistungBis.Text, decBis) Then Exit Sub
		' For example, 10 to 5 turns the lower bound red, and 5 to 10 makes it black and also
		' clears a red upper bound.
		If decVon > decBis Then
			tbDCNennLeistungVon.ForeColor = Color.Red
		Else
			tbDCNennLeistungVon.ForeColor = Color.Black
			If tbDCNennLeistungBis.ForeColor = Color.Red Then
				tbDCNennLeistungBis.ForeColor = Color.Black
			End If
		End If

	End Sub

End Class

End Namespace
