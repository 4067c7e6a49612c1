' Fills the cross-section and cable-type combo boxes of a cable route list row from
' m_arrKabelstrecken, and handles edits of a row's length and cross-section. Controls of the same
' row are found by rewriting the sender's name, swapping one control prefix for another. The row
' index is the second part of that name after STR_SEPARATOR. A cross-section change refills that
' row's type combo, filtered by the new cross-section and the row's length, then writes the row's
' cable back to its item. m_isMeterware turns off length matching and makes the length control a
' text box instead of a combo box.
#Region "Imports"

Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Berechnung.Komponente
Imports Galnelio.Controls
Imports Galnelio.Controls.ListView
Imports Galnelio.CSV
Imports Galnelio.Photovoltaik
Imports Galnelio.Typ


#End Region

Partial Public Class FrmVerkabelung
	Inherits FrmBase

#Region "Declarations"

#End Region


	''' <summary>
	''' Gathers the distinct cross-sections of routes whose length equals p_einfacheleitungslaenge,
	''' or of every route when m_isMeterware is set. The list is sorted ascending and the entry
	''' equal to p_querschnitt_qmm is preselected. Example: routes 5 m/4, 5 m/2.5 and 10 m/6 with
	''' length 5 and qmm 4 give items 2.5 and 4, with 4 selected.
	''' </summary>
	Public Sub fillComboKabelquerschnittByKabellaenge(ByRef p_comboKabelquerschnitt As ComboBox, p_querschnitt_qmm As Decimal, p_einfacheleitungslaenge As Decimal)

		Dim l_arrQuerschnitte As List(Of Decimal)
		Dim i, j, a As Integer
		Dim l_value As Decimal

		p_comboKabelquerschnitt.Items.Clear()

		l_arrQuerschnitte = New List(Of Decimal)
		For i = 0 To m_arrKabelstrecken.Count - 1
			If m_arrKabelstrecken(i).getLaenge = p_einfacheleitungslaenge OrElse m_isMeterware Then
				If Not l_arrQuerschnitte.Contains(m_arrKabelstrecken(i).getQuerschnitt) Then
					l_arrQuerschnitte.Add(m_arrKabelstrecken(i).getQuerschnitt)
				End If
			End If
		Next

		' A cross-section of 0 means none has been chosen yet, so outside meterware every
		' cross-section in the list is offered.
		If Not m_isMeterware AndAlso p_querschnitt_qmm = 0 Then

			For j = 0 To m_arrKabelstrecken.Count - 1
				If l_arrQuerschnitte.Contains(m_arrKabelstrecken(j).getQuerschnitt) Then
					Continue For
				End If

				l_arrQuerschnitte.Add(m_arrKabelstrecken(j).getQuerschnitt)
			Next

		End If

		l_arrQuerschnitte.Sort()

		For Each l_value In l_arrQuerschnitte
			p_comboKabelquerschnitt.Items.Add(l_value.ToString(GERMAN_CULTURE))
		Next

		' Compares the formatted texts, so the selected value must format exactly like the list
		' entries.
		For a = 0 To p_comboKabelquerschnitt.Items.Count - 1
			If p_comboKabelquerschnitt.Items(a) = p_querschnitt_qmm.ToString(GERMAN_CULTURE) Then
				p_comboKabelquerschnitt.SelectedIndex = a
				Exit For
			End If
		Next

		' When no entry matched, the smallest cross-section becomes the selection.
		If p_comboKabelquerschnitt.SelectedIndex = -1 Then
			p_comboKabelquerschnitt.SelectedIndex = 0
		End If

	End Sub

	''' <summary>
	''' Adds the Strecke objects themselves as items. With cross-section 0 (not meterware), every
	''' route qualifies. Otherwise the cross-section must match, and the length must match unless
	''' m_isMeterware is set. In both cases a connection line qualifies only when its plug is
	''' STECKER. IndexOf keeps the same object from being added twice.
	''' </summary>
	Public Sub fillComboKabeltypenByKabelquerschnitt(ByRef p_combo As ComboBox, p_querschnitt_mm2 As Decimal, p_einfacheLeitungsLaenge_m As Decimal)

		Dim i As Integer
		Dim preStrecke As Verkabelung.Strecke

		p_combo.Items.Clear()

		For i = 0 To m_arrKabelstrecken.Count - 1

			preStrecke = m_arrKabelstrecken(i)

			If Not m_isMeterware AndAlso p_querschnitt_mm2 = 0 Then

				If preStrecke.getTyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
					If m_arrKabelstrecken(i).getStecker = Galnelio.Typ.Stecker.STECKER Then
						If p_combo.Items.IndexOf(m_arrKabelstrecken(i)) = -1 Then
							p_combo.Items.Add(m_arrKabelstrecken(i))
						End If
					End If
				Else
					If p_combo.Items.IndexOf(m_arrKabelstrecken(i)) = -1 Then
						p_combo.Items.Add(m_arrKabelstrecken(i))
					End If
				End If

			ElseIf preStrecke.getQuerschnitt = p_querschnitt_mm2 Then

				If preStrecke.getLaenge = p_einfacheLeitungsLaenge_m OrElse m_isMeterware Then

					If preStrecke.getTyp = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
						If m_arrKabelstrecken(i).getStecker = Galnelio.Typ.Stecker.STECKER Then
							If p_combo.Items.IndexOf(m_arrKabelstrecken(i)) = -1 Then
								p_combo.Items.Add(m_arrKabelstrecken(i))
							End If
						End If
					Else
						If p_combo.Items.IndexOf(m_arrKabelstrecken(i)) = -1 Then
							p_combo.Items.Add(m_arrKabelstrecken(i))
						End If
					End If

				End If

			End If

			preStrecke = Nothing

		Next

	End Sub

	Private Sub tbKabellaenge_TextChanged(sender As System.Object, e As System.EventArgs)

		Dim l_emCtrl As EmbeddedControl
		Dim l_emCtrlKabeltyp As EmbeddedControl

		' The sender is used late-bound; empty text is ignored so a cleared box changes nothing.
		If String.IsNullOrEmpty(sender.Text) Then
			Return
		End If

		l_emCtrl = p_emCtrlKabelstreckenListe.getContainingEmbeddedControl(CType(sender, TextBoxMaskedLanguage).Name)

		' Stores the value returned by DOKS_NUMBERS for the typed text as the route length in the
		' row item's Tag.
		CType(l_emCtrl.Item.Tag, Verkabelung.Strecke).setLaenge(DOKS_NUMBERS(CType(sender, TextBoxMaskedLanguage).Text))

		l_emCtrlKabeltyp = p_emCtrlKabelstreckenListe.getContainingEmbeddedControl(CType(sender, TextBoxMaskedLanguage).Name.Replace(STR_TEXTBOX_KABELLAENGE, STR_COMBO_KABELTYP))

		' Takes the row index from the control name and writes that row's cable to the cell.
		setEmCtrlItem(l_emCtrl, CType(p_emCtrlKabelstreckenListe.Items(CInt(Split(CType(sender, TextBoxMaskedLanguage).Name, STR_SEPARATOR)(1))).Tag, Verkabelung.Strecke).getKabel)

		' Die Länge der Strecke in ihre Zelle (wie setEmCtrlName die Wahl einer Liste), aus der
		' setSpannungsabfallUndEnergieverluste sie liest; dann Spannungsfall und Verluste der Zeile, wie bei
		' der Längenauswahl konfektionierter Kabel.
		l_emCtrl.ItemToWriteText.Text = DOKS_NUMBERS(CType(sender, TextBoxMaskedLanguage).Text).ToString()
		' The route's DachID is passed along for the voltage drop and loss calculation.
		setSpannungsabfallUndEnergieverluste(l_emCtrl, CType(l_emCtrl.Item.Tag, Verkabelung.Strecke).DachID)

	End Sub

	Private Sub tbKabellaenge_Leave(sender As Object, e As System.EventArgs)

		If String.IsNullOrEmpty(sender.Text) Then
			' Restores the placeholder text when the box is left empty.
			sender.Text = "Laenge"
		End If

	End Sub

	''' <summary>
	''' These helpers return Object because no return type is declared; callers pass the results as
	''' control names.
	''' </summary>
	Private Function replaceComboBoxNameQuerschnittToKabelTyp(sender As ComboBox)

		Return sender.Name.Replace(STR_COMBO_KABELQUERSCHNITT, STR_COMBO_KABELTYP)

	End Function

	Private Function replaceComboBoxNameQuerschnittToKabelLaenge(sender As ComboBox)

		Return sender.Name.Replace(STR_COMBO_KABELQUERSCHNITT, STR_TEXTBOX_KABELLAENGE)

	End Function

	Private Function replaceComboBoxNameKabelLaengeToKabelquerschnitt(sender As ComboBox)

		Return sender.Name.Replace(STR_COMBO_KABELLAENGE, STR_COMBO_KABELQUERSCHNITT)

	End Function

	Private Function replaceComboBoxNameKabelLaengeToKabeltyp(sender As ComboBox)

		Return sender.Name.Replace(STR_COMBO_KABELLAENGE, STR_COMBO_KABELTYP)

	End Function

	''' <summary>
	''' Selects the first item only when the combo exists, has no selection and is not empty.
	''' </summary>
	Private Sub setComboSelectedIndex(p_combobox As ComboBox)

		If p_combobox Is Nothing Then
			Return
		End If

		If p_combobox.SelectedIndex <> -1 Then
			Return
		End If

		If p_combobox.Items.Count > 0 Then
			p_combobox.SelectedIndex = 0
		End If

	End Sub

	''' <summary>
	''' Runs on a cross-section change: refills and preselects the row's type combo, then writes
	''' back the row's cable.
	''' </summary>
	Private Sub comboKabelQuerschnitt_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)

		Dim l_laengeFromTextBox As Decimal = Nothing
		Dim l_emCtrl As EmbeddedControl = Nothing
		Dim l_emCtrlKabeltyp As EmbeddedControl
		Dim l_emCtrlKabellaenge As EmbeddedControl

		setEmCtrlName(sender, l_emCtrl)

		l_emCtrlKabeltyp = p_emCtrlKabelstreckenListe.getContainingEmbeddedControl(replaceComboBoxNameQuerschnittToKabelTyp(CType(sender, ComboBox)))
		l_emCtrlKabellaenge = p_emCtrlKabelstreckenListe.getContainingEmbeddedControl(replaceComboBoxNameQuerschnittToKabelLaenge(CType(sender, ComboBox)))

		If l_emCtrlKabeltyp.Control IsNot Nothing AndAlso l_emCtrlKabellaenge.Control IsNot Nothing Then

			' In meterware mode the length comes from the text box; otherwise the combo text is
			' converted implicitly to Decimal.
			If m_isMeterware Then
				l_laengeFromTextBox = CType(l_emCtrlKabellaenge.Control, TextBoxMaskedLanguage).Text.toDecimal
			Else
				l_laengeFromTextBox = CType(l_emCtrlKabellaenge.Control, ComboBox).Text
			End If

			' The cross-section text is converted implicitly to Decimal for the filter.
			fillComboKabeltypenByKabelquerschnitt(l_emCtrlKabeltyp.Control, CType(sender, ComboBox).Text, l_laengeFromTextBox)
			setComboSelectedIndex(l_emCtrlKabeltyp.Control)

		End If

		' Checks that the index taken from the name exists in Items before its Tag is read.
		If p_emCtrlKabelstreckenListe.Items.Count > CInt(Split(CType(sender, ComboBox).Name, STR_SEPARATOR)(1)) Then
			setEmCtrlItem(l_emCtrl, CType(p_emCtrlKabelstreckenListe.Items(CInt(Split(CType(sender, ComboBox).Name, STR_SEPARATOR)(1))).Tag, Verkabelung.Strecke).getKabel)
		End If

	End Sub

End Class
