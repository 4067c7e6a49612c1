' Handlers in the report selection control that turn print-option check boxes and their paired
' page-count spinners into entries of DruckAuswahl.enumWasIstZuDrucken. Most handlers serve both
' controls, and the sender's type picks the path. A Galnelio NumericUpDown sender passes its Value
' to setzeAnzahlSeiten. Any other sender is treated as a CheckBoxLanguage: it goes to
' setzeDrucken, and its Checked state enables or disables the paired spinner through
' setzeNumericUpDownEnabled. The ALU grid, FixZ and Zenlalio info handlers also switch
' cbDachzeichnung on when their own box is ticked.
#Region "Imports"


Imports Galnelio
Imports Galnelio.DatenZugriff
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports System.Xml.Serialization
#End Region

Namespace GUI.Report

	Partial Public Class UserPraesentation
		Inherits Galnelio.UserControl

		''' <summary>
		''' Shared pattern for the spinner-backed handlers: the TypeOf test must come first, because
		''' any sender that is not a Galnelio NumericUpDown is cast with DirectCast to
		''' CheckBoxLanguage, and a sender of another type throws InvalidCastException.
		''' </summary>
		Private Sub cbDachzeichnungVerschattung_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				' The spinner's current Value becomes the page count for the Verschattung entry,
				' so every change of the spinner value is forwarded at once.
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				' setzeDrucken gets the control itself, the check box and the entry, so the check
				' box state is recorded against DruckeDachzeichnungVerschattung.
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung)
				' Unticking the box disables numDachzeichnungVerschattung, and ticking it enables
				' the spinner again, so the count is only editable while the entry is selected.
				setzeNumericUpDownEnabled(numDachzeichnungVerschattung, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' Same split as above, for the Infobloecke entry and numDachzeichnungInfobloecke.
		''' </summary>
		Private Sub cbDachzeichnungInfobloecke_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke)
				setzeNumericUpDownEnabled(numDachzeichnungInfobloecke, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' Same split, for the inner dimensioning entry and numDachzeichnungBemassungInnen.
		''' </summary>
		Private Sub cbDachzeichnungBemassungInnen_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen)
				setzeNumericUpDownEnabled(numDachzeichnungBemassungInnen, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' The handler name lacks the Dachzeichnung prefix, but it still drives
		''' DruckeDachzeichnungBemassungAussen and numDachzeichnungBemassungAussen.
		''' </summary>
		Private Sub cbBemassungAussen_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)

			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen)
				setzeNumericUpDownEnabled(numDachzeichnungBemassungAussen, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' This check box and numDachzeichnungBemassung drive the DruckeDachzeichnungBemassungAussenabmessungen
		''' entry, not DruckeDachzeichnungBemassungAussen. That one belongs to cbBemassungAussen.
		''' </summary>
		Private Sub cbBemassung_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)

			' Page count and selection both land on the Aussenabmessungen entry, paired with
			' numDachzeichnungBemassung.
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussenabmessungen)
				setzeNumericUpDownEnabled(numDachzeichnungBemassung, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' The check box is named RelativAussen, yet it drives the
		''' DruckeDachzeichnungBemassungKettenmass entry and numDachzeichnungBemassungKettenmass.
		''' </summary>
		Private Sub cbDachzeichnungBemassungRelativAussen_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)

			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungKettenmass)
				setzeNumericUpDownEnabled(numDachzeichnungBemassungKettenmass, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' Besides the usual split, this handler makes ticking the ALU grid box pull in the main
		''' roof drawing.
		''' </summary>
		Private Sub cbALUGrid_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)

			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungALUGrid, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungALUGrid)
				setzeNumericUpDownEnabled(numDachzeichnungALUGrid, DirectCast(p_sender, CheckBoxLanguage).Checked)

				' The identity test limits the cascade to cbDachzeichnungALUGrid itself, so
				' another check box wired to this handler would only update the entry and spinner.
				If p_sender Is cbDachzeichnungALUGrid Then
					If DirectCast(p_sender, System.Windows.Forms.CheckBox).Checked Then
						' The cascade is one-way. Ticking sets cbDachzeichnung, but unticking the
						' ALU grid box leaves cbDachzeichnung as it is. The guard assigns only
						' when the value would change, and a WinForms CheckBox raises
						' CheckedChanged only then anyway.
						If Not cbDachzeichnung.Checked Then
							cbDachzeichnung.Checked = True
						End If
					End If
				End If
			End If
		End Sub

		''' <summary>
		''' No spinner is paired here, so there is no type test and the sender must always be a
		''' CheckBoxLanguage.
		''' </summary>
		Private Sub cbZusammenfassungObrotorAbheben_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeObrotorAbheben)
		End Sub
		''' <summary>
		''' This check box maps to the plain DruckeAbheben entry, while the Obrotor summary above
		''' has its own DruckeObrotorAbheben entry.
		''' </summary>
		Private Sub cbZusammenfassungRenvotroAbheben_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			' Like the Obrotor handler, this one only records the selection and has no page count.
			setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeAbheben)

		End Sub

		''' <summary>
		''' Same split for the FixZ entry and numDachzeichnungFixZ, plus the one-way cascade onto
		''' cbDachzeichnung.
		''' </summary>
		Private Sub cbFixZ_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungFixZ, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungFixZ)
				setzeNumericUpDownEnabled(numDachzeichnungFixZ, DirectCast(p_sender, CheckBoxLanguage).Checked)

				' The cascade runs only when the sender is cbDachzeichnungFixZ, and only when it
				' is ticked. For example, ticking FixZ while cbDachzeichnung is off turns
				' cbDachzeichnung on, but unticking FixZ later leaves it on.
				If p_sender Is cbDachzeichnungFixZ Then
					If DirectCast(p_sender, System.Windows.Forms.CheckBox).Checked Then
						If Not cbDachzeichnung.Checked Then
							cbDachzeichnung.Checked = True
						End If
					End If
				End If
			End If
		End Sub

		''' <summary>
		''' Third handler with the cbDachzeichnung cascade, here for the Zenlalio info entry and
		''' numDachzeichnungZenlalioInfo.
		''' </summary>
		Private Sub cbDachzeichnungZenlalioInfo_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungZenlalioInfo, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungZenlalioInfo)
				setzeNumericUpDownEnabled(numDachzeichnungZenlalioInfo, DirectCast(p_sender, CheckBoxLanguage).Checked)

				' Same cascade: ticking cbDachzeichnungZenlalioInfo forces cbDachzeichnung on.
				If p_sender Is cbDachzeichnungZenlalioInfo Then
					If DirectCast(p_sender, System.Windows.Forms.CheckBox).Checked Then
						If Not cbDachzeichnung.Checked Then
							cbDachzeichnung.Checked = True
						End If
					End If
				End If
			End If
		End Sub

		''' <summary>
		''' Same split for the material list, paired with numStuecklisteMaterialliste.
		''' </summary>
		Private Sub cbStuecklisteMaterialliste_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste)
				setzeNumericUpDownEnabled(numStuecklisteMaterialliste, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' The priced material list is a separate entry with its own spinner,
		''' numStuecklisteMateriallisteMitPreise, independent of the plain material list above.
		''' </summary>
		Private Sub cbStuecklisteMateriallisteMitPreise_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise)
				setzeNumericUpDownEnabled(numStuecklisteMateriallisteMitPreise, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' The offer letter has no page-count spinner, so only the selection is recorded, and the
		''' sender must be a CheckBoxLanguage.
		''' </summary>
		Private Sub cbStuecklisteAngebotsschreiben_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteAngebotsschreiben)
		End Sub

		''' <summary>
		''' Same split for the input log of the economic section, paired with
		''' numWirtschaftlichkeitEingabeprotokoll.
		''' </summary>
		Private Sub cbWirtschaftlichkeitEingabeprotokoll_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll)
				setzeNumericUpDownEnabled(numWirtschaftlichkeitEingabeprotokoll, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' Same split for the financial plan entry, paired with numWirtschaftlichkeitFinanzplan.
		''' </summary>
		Private Sub cbWirtschaftlichkeitFinanzplan_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan)
				setzeNumericUpDownEnabled(numWirtschaftlichkeitFinanzplan, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

		''' <summary>
		''' Same split for the liquidity plan. The Liqiditaet spelling matches both the enum member
		''' and the spinner name, so renaming one of them alone breaks this handler.
		''' </summary>
		Private Sub cbWirtschaftlichkeitLiqiditaetsplan_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
			If TypeOf p_sender Is Galnelio.Controls.NumericUpDown Then
				setzeAnzahlSeiten(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
			Else
				setzeDrucken(Me, DirectCast(p_sender, CheckBoxLanguage), DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan)
				setzeNumericUpDownEnabled(numWirtschaftlichkeitLiqiditaetsplan, DirectCast(p_sender, CheckBoxLanguage).Checked)
			End If
		End Sub

	End Class

End Namespace
