' Shows one design alternative at a time from m_KombinationsList, chosen by m_index, in a partial
' user control derived from UserAuslegung. A double-click or the details button on the overview
' list turns the selected row's first column into a zero-based index. It then hides the overview
' panel and fills the result labels through zeichneDieGeschriebenenWerte, which hands the item
' panel to the base class. The back and next buttons move m_index and redraw, and the result
' group's VisibleChanged handler decides which navigation buttons show and lines them up to the
' left of the overview button. Accepting an alternative raises schreibeKombinationInProjekt with
' the current combination and clears the project's stored alternatives.
Imports Galnelio.Controls
Imports Galnelio.Berechnung.WR
Imports Galnelio.Berechnung
Imports Galnelio.Typ
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Helper

Namespace GUI.Auslegung
Partial Public Class UserAuslegungAlternative
	Inherits GUI.Auslegung.UserAuslegung

	''' <summary>
	''' Fills the result labels for the combination at m_index, or resets them to zero and hides
	''' them when that slot is Nothing; any exception is shown in a message box with its stack trace
	''' instead of being passed on.
	''' </summary>
	Protected Overrides Sub zeichneDieGeschriebenenWerte()
		 Dim cosPhi As Decimal
		 Try
			  If m_KombinationsList(m_index) Is Nothing Then
					RemoveItems()
					labPR.Visible = False
					labPR.Text = CStr(0)
					labGesamtLeistung.Visible = False
					labGesamtLeistung.Text = CStr(0)
					labPhasenschieflast.Visible = False
					labPhasenschieflast.Text = CStr(0)
					labLeistungsverhaeltnis.Visible = False
					labLeistungsverhaeltnis.Text = CStr(0)
					labSpezErtrag.Visible = False
					labSpezErtrag.Text = CStr(0)
					labAnzahlWR.Visible = False
					labAnzahlWR.Text = CStr(0)
					labAnzahlModule.Visible = False
					labAnzahlModule.Text = CStr(0)
					btnDiagramm_Monatswerte_Ertrag.Visible = False
					btnDiagramm_Tageswerte_Ertrag.Visible = False
			  Else
					' m_maxIndex is only refreshed here, so the navigation checks elsewhere in
					' this class use the count from the last successful draw.
					m_maxIndex = m_KombinationsList.getKombinationen.Count
					labPR.Visible = True
					' Performance ratio and specific yield both take the same irradiation
					' frequency array, temperature array and system losses from ModPVscout.
					labPR.Value = CStr(ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(m_KombinationsList(m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getSystemverluste()))
					labGesamtLeistung.Visible = True
					' The total power is divided by 1000 for display, e.g. 9800 is shown as 9.8.
					labGesamtLeistung.Value = CStr(m_KombinationsList(m_index).getGesamtleistung(False) / 1000)
					labLeistungsverhaeltnis.Visible = True
					cosPhi = ModPVscout.g_projekt.getCosPhi()
					labLeistungsverhaeltnis.Value = CStr(m_KombinationsList(m_index).getLeistungsverhaeltnis(True, True, CDbl(cosPhi)))
					labSpezErtrag.Visible = True
					labSpezErtrag.Value = CStr(ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_KombinationsList(m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getSystemverluste()))
					labAnzahlWR.Visible = True
					labAnzahlWR.Value = CStr(m_KombinationsList(m_index).getAnzahlWR())
					labAnzahlModule.Visible = True
					labAnzahlModule.DescriptionWidth = 70
					labAnzahlModule.ValueWidth = 165
					labAnzahlModule.Value = CStr(m_KombinationsList(m_index).getAnzahlModule(False))
					' The diagram buttons are only switched on here; only the Nothing branch hides
					' them again.
					If ModPVscout.isMonatswerteVerfuegbar() Then
						 btnDiagramm_Monatswerte_Ertrag.Visible = True
					End If
					If ModPVscout.isTageswerteVerfuegbar() Then
						 btnDiagramm_Tageswerte_Ertrag.Visible = True
					End If
					labPhasenschieflast.Visible = True
					labPhasenschieflast.Value = CStr(m_KombinationsList(m_index).getPhasenschieflast(True) / 1000)
					' The help message is brought to the front and the item scroller is placed at
					' top 50 before the base class draws the items.
					labHelpMessage.BringToFront()
					pScrollerForItems.Top = 50
					MyBase.zeichneDieGeschriebenenWerte()
			  End If
		 Catch ex As Exception
			  MessageBox.Show("Fehler: " & ex.Message & " | " & ex.StackTrace)
		 End Try
	End Sub

	Private Sub showDeatails()
		 If lvListe.SelectedItems.Count > 0 Then
			  ' The first column holds a one-based number, so a row showing "3" selects m_index 2.
			  m_index = CInt(lvListe.SelectedItems(0).SubItems(0).Text) - 1
			  pUebersicht.Visible = False
			  zeichneDieGeschriebenenWerte()
			  grpAuslegungErgebnis.Visible = True
			  pNavigation.BringToFront()
		 End If
	End Sub

	Private Sub lvListe_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvListe.DoubleClick
		 showDeatails()
	End Sub

	''' <summary>
	''' Applies the same enabled rule as the SelectedIndexChanged handler, so the details button
	''' only stays enabled while a row is selected.
	''' </summary>
	Private Sub lvListe_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvListe.LostFocus

		 If lvListe.SelectedItems.Count <= 0 Then
			  Me.butDetailsAnzeigen.Enabled = False
		 Else
			  Me.butDetailsAnzeigen.Enabled = True
		 End If
	End Sub

	Protected Sub lvListe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvListe.SelectedIndexChanged
		 If lvListe.SelectedItems.Count > 0 Then
			  butDetailsAnzeigen.Enabled = True
		 Else
			  butDetailsAnzeigen.Enabled = False
		 End If
	End Sub

	Private Sub butNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNext.Click
		 getNextKombination()
	End Sub

	Private Sub butLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLast.Click
		 getLastKombination()
	End Sub

	Private Sub getLastKombination()
		 If m_index < 0 Then
			  Return
		 End If

		 If m_index >= 0 Then
			  m_index -= 1
		 End If
		 ' m_frmDialogAuslegung is cleared before redrawing, and the back button then remains only
		 ' while m_index is above zero.
		 Me.m_frmDialogAuslegung = Nothing
		 zeichneDieGeschriebenenWerte()
		 butNext.Visible = True
		 If m_index > 0 Then
			  butLast.Visible = True
		 Else
			  butLast.Visible = False
		 End If
	End Sub

	Private Sub getNextKombination()
		 If m_index < Me.m_maxIndex Then
			  m_index += 1
			  zeichneDieGeschriebenenWerte()
			  Me.m_frmDialogAuslegung = Nothing
			  butLast.Visible = True
			  ' With 5 combinations m_maxIndex is 5, so the next button disappears once m_index
			  ' reaches 4.
			  If m_index = Me.m_maxIndex - 1 Then
					butNext.Visible = False
			  End If
		 End If
	End Sub

	Private Sub butAuslegungUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAuslegungUebernehmen.Click
		 ' Asks a localized yes/no question; any answer other than Yes leaves everything
		 ' unchanged.
		 Dim antwort As MsgBoxResult = ModMsgBox.MsgBox(CStr(Galnelio.Sprache.Sprache.getText("UebernehmeAuslegung")), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "", 0UI, CUShort(0), 0)
		 If antwort = MsgBoxResult.Yes Then
			  RaiseEvent schreibeKombinationInProjekt(Me, m_KombinationsList(m_index))
			  ' The accepted index is kept in m_indexStart before the project's alternatives are
			  ' set to Nothing.
			  Me.m_indexStart = m_index
			  ModPVscout.g_projekt.setAuslegungsAlternativen(Nothing)
		 Else
			  Return
		 End If
	End Sub

	Private Sub butDetailsAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDetailsAnzeigen.Click
		 showDeatails()
	End Sub

	Private Sub butUebersichtAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUebersichtAnzeigen.Click
		 grpAuslegungErgebnis.Visible = False
		 pUebersicht.Visible = True
	End Sub

	Private Sub grpAuslegungErgebnis_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grpAuslegungErgebnis.VisibleChanged
		 If Me.m_KombinationsList Is Nothing Then
			  Return
		 End If

		 If grpAuslegungErgebnis.Visible Then
			  ' With only one combination, the accept and navigation buttons keep whatever
			  ' visibility they had.
			  If Me.m_KombinationsList.getKombinationen.Count > 1 Then
					butAuslegungUebernehmen.Visible = True
					If m_index = m_maxIndex - 1 Then
						 butNext.Visible = False
						 butLast.Visible = True
					Else
						 If m_index > 0 Then
							  butLast.Visible = True
						 Else
							  butLast.Visible = False
						 End If
						 butNext.Visible = True
					End If
			  End If
		 End If
		 ' The buttons are laid out from right to left: next sits directly left of the overview
		 ' button, accept left of next, and back left of accept, all on the overview button's Y
		 ' position.
		 butNext.Location = New Point(butUebersichtAnzeigen.Location.X - butNext.Width, butUebersichtAnzeigen.Location.Y)
		 butAuslegungUebernehmen.Location = New Point(butNext.Location.X - butAuslegungUebernehmen.Width, butUebersichtAnzeigen.Location.Y)
		 butLast.Location = New Point(butAuslegungUebernehmen.Location.X - butLast.Width, butUebersichtAnzeigen.Location.Y)
	End Sub
End Class
End Namespace
