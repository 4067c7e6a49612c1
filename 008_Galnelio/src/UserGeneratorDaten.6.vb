' Reconfigures the roof input panel whenever a roof-type radio button changes. Each call first
' resets the controls to a pitched-roof baseline and sets the roof type to SATTELDACH. It then
' adjusts visibility, layout and the slope field for whichever button is checked. When p_doAction
' is true it also builds the chosen roof or removes it; otherwise it only brings the form in line
' with the current selection.
Imports Galnelio.Typ

Partial Public Class UserGeneratorDaten
	Inherits Galnelio.UserControl

#Region "Functions"

	''' <summary>
	''' sender may be Nothing; p_doAction decides whether an erstelle method or entferneDach is
	''' called after the controls are updated.
	''' </summary>
	Private Sub RadioButtonDachartChanged(ByVal sender As Galnelio.Controls.RadioButton.RadioButtonPicture, ByVal p_doAction As Boolean)
		Dim tipp As String

		' Without an action, an unchecked sender is checked first so that the branch chosen below
		' matches the button that was passed in.
		If Not p_doAction AndAlso Not sender Is Nothing AndAlso Not sender.Checked Then
			sender.Checked = True
		End If

		' The third input label is shown and reachable by Tab only for the half-hipped, mansard
		' and hipped roof types.
		If rbnDachArtKrueppelwalm.Checked OrElse rbnDachArtMansard.Checked OrElse rbnDachArtWalm.Checked Then
			lblEingabe3.Visible = True
			lblEingabe3.TabStop = True
		Else
			lblEingabe3.Visible = False
			lblEingabe3.TabStop = False
		End If

		' Baseline for every call; the flat-roof branch and the fallback branch later undo parts
		' of it.
		cmbDachkonstruktion.Enabled = True
		tlpOptionOrientierung.Visible = True
		picKreisbogen.Visible = True
		lblDachueberstand.Visible = True
		numDachueberstand.Visible = True
		chkAutoMontageebene.Enabled = True
		chkAutoMontageebene.Enabled = False
		numAnzahlReihen.Enabled = False
		chkDddachFreistellVordergrund.Enabled = False

		' The slope field is reset to an editable range of 0 to 90 before any branch narrows it.
		numNeigung.Text = ""
		numNeigung.Einheit = ""
		numNeigung.Editierbar = True
		numNeigung.Minimum = 0D
		numNeigung.Maximum = 90D

		' Within this method only the flat-roof branch replaces this type, at the end of its
		' block.
		Me.setzeDachart(Dachart.SATTELDACH)

		' The eaves and ridge height rows sit at y 131 and 165 while the slope input is visible.
		' The flat roof moves them up to 70 and 105.
		numTraufhoehe.Location = New Point(numTraufhoehe.Location.X, 131)
		lblTraufhoehe.Location = New Point(lblTraufhoehe.Location.X, 131)
		numTraufhoehe.Location = New Point(numTraufhoehe.Location.X, 131)
		lblFirsthoehe.Location = New Point(lblFirsthoehe.Location.X, 165)
		numFirsthoehe.Location = New Point(numFirsthoehe.Location.X, 165)
		lblFirsthoehe.Refresh()
		numFirsthoehe.Refresh()
		numTraufhoehe.Refresh()
		lblTraufhoehe.Refresh()

		picDachform.Visible = True
		tipp = String.Empty

		If rbnDachartFlach.Checked Then
			' The slope stays editable only if flachdachNeigungFrei returns true; in either case
			' it is set to 0 with a step of 5.
			If Not flachdachNeigungFrei() Then
				numNeigung.Editierbar = False
				numNeigung.BackColor = ColorTranslator.FromHtml("")
			End If
			numNeigung.Value = 0D
			numNeigung.Increment = 5D

			' A flat roof always uses SPARRENDACH with the combo locked. Orientation, the arc
			' picture and the overhang are hidden, while the row count and the two options are
			' enabled.
			cmbDachkonstruktion.SelectedDachkonstruktion = Dachkonstruktion.SPARRENDACH
			cmbDachkonstruktion.Enabled = False
			tlpOptionOrientierung.Visible = False
			picKreisbogen.Visible = False
			lblDachueberstand.Visible = False
			numDachueberstand.Visible = False
			chkAutoMontageebene.Enabled = True
			numAnzahlReihen.Enabled = True
			chkDddachFreistellVordergrund.Enabled = True

			rbnDachartFlach.Focus()
			Me.zeigeNeigungsEingabe(False)

			lblTraufhoehe.Location = New Point(lblTraufhoehe.Location.X, 70)
			numTraufhoehe.Location = New Point(numTraufhoehe.Location.X, 70)
			lblFirsthoehe.Location = New Point(lblFirsthoehe.Location.X, 105)
			numFirsthoehe.Location = New Point(numFirsthoehe.Location.X, 105)
			lblFirsthoehe.Refresh()
			numFirsthoehe.Refresh()
			numTraufhoehe.Refresh()
			lblTraufhoehe.Refresh()

			picDachform.Visible = False
			anzeigeEineEingabeZeileFlachdach(0)

			If p_doAction Then
				Me.erstelleFlachdach()
			Else
				' A saved row count is used only when it is above zero. For example, a saved 0
				' falls back to standardAnzahlReihen.
				If gespeicherteAnzahlReihen() > 0 Then
					numAnzahlReihen.Value = gespeicherteAnzahlReihen()
				Else
					numAnzahlReihen.Value = standardAnzahlReihen()
				End If
			End If

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			tipp = ""

			Me.setzeDachart(Dachart.FLACHDACH)
		ElseIf rbnDachArtSattel.Checked Then
			rbnDachArtSattel.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeEineEingabeZeile(50)

			If p_doAction Then Me.erstelleSatteldach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			tipp = ""
		ElseIf rbnDachArtPult.Checked Then
			rbnDachArtPult.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeEineEingabeZeile(50)

			If p_doAction Then Me.erstellePultdach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			tipp = ""
		ElseIf rbnDachArtWalm.Checked Then
			rbnDachArtWalm.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeEinEinHalbEingabeZeilen(50)

			If p_doAction Then Me.erstelleWalmdach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			lblEingabe3.Text = ""
			tipp = ""
		ElseIf rbnDachArtKrueppelwalm.Checked Then
			rbnDachArtKrueppelwalm.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeZweiEinHalbEingabeZeilen(0)

			If p_doAction Then Me.erstelleKrueppelwalmdach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			tipp = ""
		ElseIf rbnDachArtMansard.Checked Then
			rbnDachArtMansard.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeZweiEingabeZeilen(50)

			If p_doAction Then Me.erstelleMansarddach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			lblEingabe3.Text = ""
			lblEingabe4.Text = ""
			tipp = ""
		ElseIf rbnDachArtVordach.Checked Then
			rbnDachArtVordach.Focus()
			Me.zeigeNeigungsEingabe(True)
			anzeigeEineEingabeZeile(50)

			If p_doAction Then Me.erstelleVordach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			tipp = ""
		ElseIf Not (rbnDachArtKeil.Checked OrElse rbnDachArtVordach.Checked OrElse rbnDachartFlach.Checked OrElse rbnDachArtZelt.Checked OrElse rbnDachArtMansard.Checked OrElse rbnDachArtPult.Checked OrElse rbnDachArtSattel.Checked OrElse rbnDachArtKrueppelwalm.Checked OrElse rbnDachArtWalm.Checked) Then
			tlpOptionOrientierung.Visible = False
			picKreisbogen.Visible = False
			lblDachueberstand.Visible = False
			numDachueberstand.Visible = False
			chkAutoMontageebene.Enabled = False
			numAnzahlReihen.Enabled = False
			chkDddachFreistellVordergrund.Enabled = False

			' The roof is removed only when an action is requested.
			If p_doAction Then Me.entferneDach()

			lblEingabe1.Text = ""
			lblEingabe2.Text = ""
			numNeigung.Text = ""
		End If

		' Passes the sender and the tip text from the chosen branch to the quick-tip handling.
		Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, Nothing, tipp, True, True)
	End Sub

#End Region

End Class
