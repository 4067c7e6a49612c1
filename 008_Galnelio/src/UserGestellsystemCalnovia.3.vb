#Region "Imports"
Imports Galnelio.Werkzeug
Imports PVscout.Texte
Imports Microsoft.Win32
Imports PVscout.Gestellsystem
Imports Calnovia.Artikel
Imports Calnovia.Typ
#End Region

Partial Class UserGestellsystemCalnovia
	Inherits Galnelio.UserControl

#Region "Private Methods"

	''' <summary>
	''' Without a module, every support is listed. With one, only supports whose angle range covers
	''' the module's tilt are listed.
	''' </summary>
	Private Sub initStuetzen(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_DisableComboBoxWennLeer As Boolean)

		Dim lStuetzen As List(Of Stuetze)
		Dim lAnstellwinkel As Single

		' The list is cleared first, so repeated calls do not add duplicates.
		cmbStuetze.Items.Clear()
		lStuetzen = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia

		If p_PVModul Is Nothing Then
			' Standard Typen anzählen
			For Each lStuetze As Stuetze In lStuetzen
				' Nothing entries from the database are skipped.
				If lStuetze Is Nothing Then Continue For
				cmbStuetze.Items.Add(lStuetze)
			Next
		Else
			' spezielle Typen der Datenbank anzählen
			lAnstellwinkel = 0

			' This requires the parent to be a FrmGestellsystem. Portrait uses the module's 15
			' degree tilt value and landscape uses the 10 degree value.
			If CType(Parent, FrmGestellsystem).ModulAusrichtungHochkant Then
				' Aufständerung 15 Grad
				lAnstellwinkel = CSng(p_PVModul.HochKantAnstellWinkel15Grad)
			Else
				' Aufständerung 10 Grad
				lAnstellwinkel = CSng(p_PVModul.QuerAnstellWinkel10Grad)
			End If

			For Each lStuetze As Stuetze In lStuetzen
				If lStuetze Is Nothing Then Continue For
				' Both bounds are inclusive: an angle of 15 with min 10 and max 15 is kept. If a
				' compared value is NaN, the comparison is false, so the support is dropped.
				If Not lAnstellwinkel >= lStuetze.AnstellWinkel_min Then Continue For
				If Not lAnstellwinkel <= lStuetze.AnstellWinkel_max Then Continue For
				cmbStuetze.Items.Add(lStuetze)
			Next
		End If

		' When this flag is False, the list stays enabled even if no support qualified.
		If p_DisableComboBoxWennLeer Then

			'Alle Kontrollen aktivieren wenn Items vorhanden
			cmbStuetze.Enabled = (cmbStuetze.Items.Count > 0)

		Else

			cmbStuetze.Enabled = True

		End If

	End Sub

	Private Sub initGestellsystemtypen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)

		Dim lGestellsystemtyp As PVscout.Gestellsystem.Gestellsystemtyp

		With cmbGestellsystem.Items
			.Clear()
			For Each lGestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(Hersteller.Calnovia, p_Dachart, p_Eindeckung)
				.Add(lGestellsystemtyp)
			Next
		End With

	End Sub

	Private Sub initDacheindeckung(ByVal p_NurTrapezAnzeigen As Boolean)

		With cmbEindeckung
			.Items.Clear()

			'Befestigungsmittel
			If p_NurTrapezAnzeigen Then
				' Only trapezoidal sheet is offered, and the selection below picks it.
				cmbEindeckung.Items.Add(Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH)
			Else
				cmbEindeckung.Items.AddRange(Calnovia.Typ.Befestigungsmittel.getDacheindeckung())
			End If
		End With

		'Combo auf ersten Eintrag
		cmbEindeckung.SelectedIndex = 0

	End Sub

	Private Sub initHakenVariante()
		Dim lHakenVarianten As List(Of Haken.Variante)
		With cmbHaken
			.Items.Clear()
			lHakenVarianten = getHakenVarianten()
			If lHakenVarianten Is Nothing Then Exit Sub
			For Each lHakenvariante As Haken.Variante In lHakenVarianten
				.Items.Add(lHakenvariante)
			Next
			' Passt kein Haken zur Eindeckung, bleibt die Liste leer und ohne Wahl.
			If .Items.Count > 0 Then cmbHaken.SelectedIndex = 0
		End With
	End Sub

	''' <summary>
	''' Builds the hook variants that suit the current roof covering. The result is never Nothing;
	''' it is empty when no hook fits.
	''' </summary>
	Private Function getHakenVarianten() As List(Of Haken.Variante)

		Dim lHakenVarianten As New List(Of Haken.Variante)

		Dim lHaken As List(Of Haken) = ModDatenbankCalnovia.getDatabaseHakenCalnovia
		' Tile stays the fallback when there is no parent or the covering has no case below. Then
		' only Frankfurter Pfanne hooks pass.
		Dim lBefestigungsmittel As Calnovia.Typ.Befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ZIEGEL

		'Befestigungsmittel ermitteln
		If Parent IsNot Nothing Then
			' Standing seam and Kalzip roofs both map to the same seam-clamp fastening.
			Select Case ModPVscout.getAktuellesDach.Dacheindeckung
				Case Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
				Case PVscout.Typ.Dacheindeckung.BITUMEN
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BITUMEN
				Case Galnelio.Typ.Dacheindeckung.BLECHFALZ
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
				Case Galnelio.Typ.Dacheindeckung.KALZIPDACH
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
				Case Galnelio.Typ.Dacheindeckung.MOENCH_NONNE
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE
				Case Galnelio.Typ.Dacheindeckung.SCHIEFER
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.SCHIEFER
				Case PVscout.Typ.Dacheindeckung.TEGALIT
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.TEGALIT
				Case Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
				Case Galnelio.Typ.Dacheindeckung.WELLETERNIT
					lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH
			End Select
		End If

		For Each lHakenCalnovia As Haken In lHaken

			' Each empty branch keeps the hook, and every hook that matches no branch is skipped
			' by Continue For. For standing seam, corrugated and trapezoidal roofs, stock screw
			' and FixPlan hooks are accepted as well.
			If lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ AndAlso lHakenCalnovia.istBiberschwanz() Then
				' Do nothing
				' NEXT beim for loop muss einen abschluss haben
			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BITUMEN AndAlso lHakenCalnovia.istBitumen Then

			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME Then
				If lHakenCalnovia.istFalzKlemme Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istKalzipKlemme Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istStockSchraube Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istFixPlan Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				Else
					' Haken nicht hinzufügen
					Continue For
				End If
			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH Then
				If lHakenCalnovia.istWelldach Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istDoppelWelldach Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istStockSchraube Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istFixPlan Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				Else
					' Haken nicht hinzufügen
					Continue For
				End If

			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH Then
				If lHakenCalnovia.istTrapez Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istStockSchraube Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				ElseIf lHakenCalnovia.istFixPlan Then
					' Do nothing
					' NEXT beim for loop muss einen abschluss haben
				Else
					' Haken nicht hinzufügen
					Continue For
				End If

			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.ZIEGEL AndAlso lHakenCalnovia.istFrankfurterPfanne() Then
				' Do nothing
				' NEXT beim for loop muss einen abschluss haben

			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.SCHIEFER AndAlso lHakenCalnovia.istSchiefer() Then
				' Do nothing
				' NEXT beim for loop muss einen abschluss haben
			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.TEGALIT AndAlso lHakenCalnovia.istTegalit() Then
				' Do nothing
				' NEXT beim for loop muss einen abschluss haben
			ElseIf lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE AndAlso lHakenCalnovia.istMoench_Nonne() Then
				' Do nothing
				' NEXT beim for loop muss einen abschluss haben
			Else
				' Haken nicht hinzufügen
				Continue For
			End If

			' Only the KlickTop variant is collected. Duplicates are skipped, so each variant
			' appears once, in the order it first occurs in the database list.
			If Not lHakenVarianten.Contains(lHakenCalnovia.KlickTopVariante) Then
				lHakenVarianten.Add(lHakenCalnovia.KlickTopVariante)
			End If

			If lBefestigungsmittel = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE AndAlso lHakenCalnovia.istMoench_Nonne() Then
				If Not lHakenVarianten.Contains(lHakenCalnovia.KlickTopVariante) Then
					lHakenVarianten.Add(lHakenCalnovia.KlickTopVariante)
				End If
			End If

		Next

		Return lHakenVarianten

	End Function

#End Region

End Class
