' Event handlers for the PV-module edit form: they derive MPP power, convert temperature
' coefficients from percent per kelvin into a current value, compute module efficiency, estimate a
' cell count, and save, reset or fill in the module. Most calculations first check that their
' input fields are not empty, colour each checked field white or red, and stop at the first empty
' one. Saving builds a module from the inputs and hands it, together with the user module list, to
' subscribers of two events. Nothing is saved without a subscriber to the list event.
Imports Galnelio.Artikel

Partial Public Class FrmPVModule
	Inherits FrmDatabase

#Region "Events"

#End Region
#Region "private Variablen"

#End Region
#Region "private Konstanten"
#End Region
#Region "Eigenschaften"
#End Region
#Region "Methoden"
#Region "Calc"
	Public Sub calcPMPP(sender As Object, e As System.EventArgs)
		' Runs only when the form is not initializing and the reset button is hidden. Example:
		' IMPP 8.5 × UMPP 30 gives PMPP 255.
		If Not Me.isInitialized AndAlso Not buReset.Visible Then
			Me.tbdiPMPP.Value = New Decimal(Me.tbdiIMPP.getValueAsDecimal * Me.tbdiUMPP.getValueAsDecimal)
		End If
	End Sub

	Private Sub berechneAmpereProKelvinVonProzentProKelvinFuerIMPP(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' The clicked menu item's tag, passed through m_toString, becomes the coefficient's unit,
		' and the field gets the matching context menu.
		Me.tbdiTempKoeffIMPP.Unit = m_toString.Invoke(TryCast(sender, Galnelio.Controls.Menue.MenuItem).Tag)
		Me.tbdiTempKoeffIMPP.ContextMenu = m_ctMProzentIMPP

		If Not String.IsNullOrEmpty(Me.tbdiIMPP.Text) Then
			Me.tbdiIMPP.BackColor = Color.White
		Else
			Me.tbdiIMPP.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(Me.tbdiTempKoeffIMPP.Text) Then
			Me.tbdiTempKoeffIMPP.BackColor = Color.White
		Else
			Me.tbdiTempKoeffIMPP.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(Me.tbdiIMPP.Text) AndAlso Not String.IsNullOrEmpty(Me.tbdiTempKoeffIMPP.Text) Then
			Dim strom As Decimal = CDec(Me.tbdiIMPP.Text)
			Dim prozent As Decimal = CDec(Me.tbdiTempKoeffIMPP.Text)
			' The percent input is replaced by the converted value. Example: IMPP 8 and 0.05 %/K
			' give 0.05 / 100 × 8 = 0.004.
			Me.tbdiTempKoeffIMPP.Text = CStr(prozent / 100 * strom)
		End If
	End Sub

	Private Sub berechneAmpereProKelvinVonProzentProKelvinFuerIsc(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Same conversion as for IMPP, here based on the short-circuit current field.
		Me.tbdiTempKoeffIsc.Unit = m_toString.Invoke(TryCast(sender, Galnelio.Controls.Menue.MenuItem).Tag)
		Me.tbdiTempKoeffIsc.ContextMenu = m_ctMProzentIsc

		If Not String.IsNullOrEmpty(Me.tbdiIsc.Text) Then
			Me.tbdiIsc.BackColor = Color.White
		Else
			Me.tbdiIsc.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(Me.tbdiTempKoeffIsc.Text) Then
			Me.tbdiTempKoeffIsc.BackColor = Color.White
		Else
			Me.tbdiTempKoeffIsc.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(Me.tbdiIsc.Text) AndAlso Not String.IsNullOrEmpty(Me.tbdiTempKoeffIsc.Text) Then
			Dim strom As Decimal = CDec(Me.tbdiIsc.Text)
			Dim prozent As Decimal = CDec(Me.tbdiTempKoeffIsc.Text)
			Me.tbdiTempKoeffIsc.Text = CStr(prozent / 100 * strom)
		End If
	End Sub

	Private Sub berechneETA(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If Not String.IsNullOrEmpty(Me.tbdiUMPP.Text) Then
			Me.tbdiUMPP.BackColor = Color.White
		Else
			Me.tbdiUMPP.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(Me.tbdiIMPP.Text) Then
			Me.tbdiIMPP.BackColor = Color.White
		Else
			Me.tbdiIMPP.BackColor = Color.Red
			Exit Sub
		End If

		' Length and width must be positive, which also keeps the division below from dividing by
		' zero.
		If Not String.IsNullOrEmpty(CStr(Me.tbdiLaenge.Value)) AndAlso Me.tbdiLaenge.Value > 0 Then
			Me.tbdiLaenge.BackColor = Color.White
		Else
			Me.tbdiLaenge.BackColor = Color.Red
			Exit Sub
		End If

		If Not String.IsNullOrEmpty(CStr(Me.tbdiBreite.Value)) AndAlso Me.tbdiBreite.Value > 0 Then
			Me.tbdiBreite.BackColor = Color.White
		Else
			Me.tbdiBreite.BackColor = Color.Red
			Exit Sub
		End If

		Dim umpp As Decimal = CDec(Me.tbdiUMPP.Text)
		Dim impp As Decimal = CDec(Me.tbdiIMPP.Text)
		Dim laenge As Decimal = Me.tbdiLaenge.Value
		Dim breite As Decimal = Me.tbdiBreite.Value
		' Efficiency in percent: UMPP × IMPP / (1000 × length × width) × 100. Example: 30 × 8.5 =
		' 255; 255 / (1000 × 1.65 × 0.99) × 100 ≈ 15.61.
		Me.tbdiETA.Text = CStr(umpp * impp / (1000 * laenge * breite) * 100)
	End Sub


	''' <summary>
	''' Returns te_Gr divided by m_Zellspannung. It returns Nothing while initializing, when es_Gr
	''' is not positive, or when that division fails.
	''' </summary>
	Public Function calcZellen(sender As Object, e As EventArgs) As Object
		If Not Me.isInitialized Then
			If es_Gr.getValueAsDecimal > 0 Then
				Try
					calcZellen = CType(te_Gr.getValueAsDecimal / Me.m_Zellspannung, System.Decimal)
				Catch ex As System.DivideByZeroException
					' Decimal division by zero throws, so -1 marks the failure and becomes Nothing
					' after abw_es2calcZellen has run.
					calcZellen = -1
				End Try
				abw_es2calcZellen()
				If calcZellen = -1 Then
					calcZellen = Nothing
				End If
			End If
		End If
	End Function
#End Region

#Region "Eingabefelder"

#End Region
#Region "Buttons"

	''' <summary>
	''' speichert das bearbeitete PV-Modul in der Benutzerdatenbank
	''' </summary>
	Private Sub buSave_Click(sender As Object, e As EventArgs)
		If checkPflichteingaben() Then
			Dim modul As PVModul = Me.getBenutzerPVModul()

			' The delegates are copied into locals, so the checks and the calls below use the same
			' handlers.
			Dim eventhandlerModuleListe As schreibePVModuleListeInBenutzerDatenbankEventHandler = schreibePVModuleListeInBenutzerDatenbankEvent
			Dim eventhandlerModuleSingle As schreibePVModuleInBenutzerDatenbankEventHandler = schreibePVModuleInBenutzerDatenbankEvent

			InfoModus()

			' Without a list subscriber, only a status text is shown.
			If eventhandlerModuleListe Is Nothing Then
				Me.setStatus(Me.getLanguageString(60450))
			Else
				If Me.checkPflichteingaben Then

					' The new module is added first. When an existing module is being edited, the
					' old entry is removed and passed to setAllProperties.
					Me.m_PVModuleListBenutzer.Add(modul)

					If Not m_aktuelzuEditierendesPvModul Is Nothing Then
						Me.m_PVModuleListBenutzer.Remove(Me.m_aktuelzuEditierendesPvModul)

						modul.setAllProperties(Me.m_aktuelzuEditierendesPvModul)
					End If

				End If

				If Not eventhandlerModuleSingle Is Nothing Then

					' Single-module subscribers are notified before the whole list is sent.
					eventhandlerModuleSingle(Me, modul)

				End If
				eventhandlerModuleListe(Me, Me.m_PVModuleListBenutzer)
			End If
		End If
	End Sub

	Private Sub comboZellTechnologie_SelectedIndexChanged(sender As Object, e As EventArgs)
		' Thin film selects cell-count entry 1, tandem entry 2, and every other technology entry
		' 0.
		If Me.PVModul.Technologie = Galnelio.Typ.Zellen.DUENNFILM Then
			Me.comboNumberCells.SelectedIndex = 1
		ElseIf Me.PVModul.Technologie = Galnelio.Typ.Zellen.TANDEM Then
			Me.comboNumberCells.SelectedIndex = 2
		Else
			Me.comboNumberCells.SelectedIndex = 0
		End If
	End Sub

	''' <summary>
	''' Resetet alle Eingabefelder 
	''' </summary>
	Private Sub buReset_Click(sender As Object, e As EventArgs)
		Me.PVModul = Nothing 'reset all Fields

	End Sub

	Private Sub buDefaultModul_Click(sender As Object, e As System.EventArgs)
		' After the default module is loaded, all warning labels, the error provider and the
		' status text are cleared.
		Me.PVModul = Me.m_defaultModul

		Me.labWarningNoName.Text = String.Empty
		Me.labWarningWerte.Text = String.Empty
		Me.labWarningZellen.Text = String.Empty
		Me.errProvider.Clear()

		Me.labStatus.Text = String.Empty
	End Sub

#End Region
#Region "Private Methoden"
#End Region
#End Region

End Class
