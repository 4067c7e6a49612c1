' Turns the choices in this control's combo boxes and check boxes into a Lanvotra mounting-system
' object. It combines those choices with the parent form's roof drawing data, project and PV
' module. The init routines fill the system-type and hook lists from the manager and the Lanvotra
' database, with hooks filtered by roof covering. Parent must be set and the lists filled before
' erstelleGestellsystemVonGUI runs, because that method casts Me.Parent and reads the current
' selections.
Imports PVscout.Dachzeichnung
Imports Galnelio

Partial Public Class UserGestellsystemLanvotra
	Inherits Galnelio.UserControl
	Implements IUserGestellsystemTyp

#Region " Interface-Methoden"

	''' <summary>
	''' Builds the mounting system from the project loads, the roof data and the module. If
	''' p_DatenVonOberflaecheUbernehmen is False, hook, rails, fastener and clamp flags stay Nothing
	''' or False. The system type is still read from comboGestellsystemTyp.
	''' </summary>
	Public Function erstelleGestellsystemVonGUI(p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements IUserGestellsystemTyp.erstelleGestellsystemVonGUI
		' The object is created empty; all load-dependent parts are set later in a single
		' setzeBefestigungsSysteme call.
		Dim gestellsystem As PVscout.BaseGestellsystem.Lanvotra = New PVscout.BaseGestellsystem.Lanvotra
		Dim datenDachzeichnung As DatenDachzeichnung = DirectCast(Me.Parent, FrmGestellsystem).DatenDachzeichnung
		' These defaults are what setzeBefestigungsSysteme receives for every value the GUI does
		' not supply.
		Dim dbhaken As Lanvotra.Artikel.Haken = Nothing
		Dim schienentyp As Lanvotra.Typ.Schienentyp = Nothing
		Dim schienentypAuflast As Lanvotra.Typ.Schienentyp = Nothing
		Dim reservekraftBerechnung As Boolean = False
		Dim bfmSchraube As Lanvotra.Artikel.Schraube = Nothing
		Dim klemmsystemEloxiert As Boolean = False
		Dim klemmsystemSet As Boolean = False
		Dim dbbfmtrapez As Lanvotra.Typ.BefestigungselementBfmTrapez = Nothing

		Dim projekt As Projekt = DirectCast(Me.Parent, FrmGestellsystem).Projekt

		' The tuple order is snow load first and wind load second, both in kN/m²; swapping Item1
		' and Item2 would silently exchange the two loads.
		Dim lasten As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(projekt, datenDachzeichnung)
		Dim windlast_kN_pro_m2 As Decimal = lasten.Item2
		Dim schneelast_kN_pro_m2 As Decimal = lasten.Item1

		Dim modul As Galnelio.Artikel.PVModul = DirectCast(Me.Parent, FrmGestellsystem).PVModul
		Dim anstellwinkel As Decimal = datenDachzeichnung.Anstellwinkel

		If p_DatenVonOberflaecheUbernehmen Then

			If comboGestellsystemTyp.SelectedIndex <> -1 Then
				' Variant numbers start at 1, so the first combo entry becomes variant 1 and the
				' combo order must match the variant numbering.
				gestellsystem.GestellsystemVariante = comboGestellsystemTyp.SelectedIndex + 1
			End If

			' When the row field is hidden, AnzahlReihen keeps whatever the new object holds by
			' default.
			If Me.Parent.nudAnzahlReihen.Visible Then
				gestellsystem.AnzahlReihen = CInt(Me.Parent.nudAnzahlReihen.Value)
			End If

			If comboDachhaken.SelectedIndex <> -1 Then
				dbhaken = DirectCast(comboDachhaken.SelectedItem, Lanvotra.Artikel.Haken)
			End If

			If comboTraegerProfilArt.SelectedIndex <> -1 Then
				schienentyp = DirectCast(comboTraegerProfilArt.SelectedItem, Lanvotra.Typ.Schienentyp)
			End If

			If comboGrundProfilArt.SelectedIndex <> -1 Then
				schienentypAuflast = DirectCast(comboGrundProfilArt.SelectedItem, Lanvotra.Typ.Schienentyp)
			End If

			' A box that is checked but hidden is ignored, so reserve-force calculation needs both
			' conditions.
			If chkReservekraftBerechnung.Visible AndAlso chkReservekraftBerechnung.Checked Then
				reservekraftBerechnung = True
			End If

			' comboHolzschraube has two uses: on non-trapezoid roofs it holds screws, on
			' trapezoid-sheet roofs it holds trapezoid fasteners. The TypeOf test keeps a
			' non-screw item from being cast to Schraube.
			If datenDachzeichnung.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
				If comboHolzschraube.SelectedIndex <> -1 Then
					If TypeOf comboHolzschraube.SelectedItem Is Lanvotra.Artikel.Schraube Then
						bfmSchraube = DirectCast(comboHolzschraube.SelectedItem, Lanvotra.Artikel.Schraube)
					End If
				End If
			End If

			If comboModulKlemmen.SelectedIndex <> -1 Then
				' For frameless modules, only LAMINAT_ALUMINIUM_ELOXIERT sets the anodised flag,
				' and klemmsystemSet stays False.
				If modul.Modulrahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
					If DirectCast(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem) = Lanvotra.Typ.Klemmsystem.LAMINAT_ALUMINIUM_ELOXIERT Then
						klemmsystemEloxiert = True
					End If
				Else
					' For framed modules, ALUMINIUM_ELOXIERT_SET sets both flags,
					' ALUMINIUM_ELOXIERT sets only the anodised flag, and ALUMINIUM_SET sets only
					' the set flag.
					If DirectCast(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem) = Lanvotra.Typ.Klemmsystem.ALUMINIUM_ELOXIERT OrElse
						DirectCast(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem) = Lanvotra.Typ.Klemmsystem.ALUMINIUM_ELOXIERT_SET Then
						klemmsystemEloxiert = True
					End If
					If DirectCast(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem) = Lanvotra.Typ.Klemmsystem.ALUMINIUM_SET OrElse
						DirectCast(comboModulKlemmen.SelectedItem, Lanvotra.Typ.Klemmsystem) = Lanvotra.Typ.Klemmsystem.ALUMINIUM_ELOXIERT_SET Then
						klemmsystemSet = True
					End If
				End If
			End If

			If datenDachzeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
				If comboHolzschraube.SelectedIndex <> -1 Then
					' On trapezoid roofs the same combo's selection is read as a trapezoid
					' fastener, which fills dbbfmtrapez, while bfmSchraube stays Nothing.
					dbbfmtrapez = DirectCast(comboHolzschraube.SelectedItem, Lanvotra.Typ.BefestigungselementBfmTrapez)
				End If
			End If

		End If

		' This block runs whether or not GUI data is taken over. EINLAGIG maps to the single-layer
		' clamp system, ZWEILAGIG to the two-layer one and PLAN to the insertion system; any other
		' type falls back to the single-layer clamp system.
		If DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_EINLAGIG Then
			gestellsystem.setzeBefestigungsSysteme(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, anstellwinkel, datenDachzeichnung.AnzahlBelegteMontageflaechen, datenDachzeichnung.DichtfahnenLaenge_mm, dbhaken, bfmSchraube, reservekraftBerechnung, schienentyp, schienentypAuflast, klemmsystemEloxiert, dbbfmtrapez, klemmsystemSet)
		ElseIf DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_ZWEILAGIG Then
			gestellsystem.setzeBefestigungsSysteme(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, anstellwinkel, datenDachzeichnung.AnzahlBelegteMontageflaechen, datenDachzeichnung.DichtfahnenLaenge_mm, dbhaken, bfmSchraube, reservekraftBerechnung, schienentyp, schienentypAuflast, klemmsystemEloxiert, dbbfmtrapez, klemmsystemSet)
		ElseIf DirectCast(comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN Then
			gestellsystem.setzeBefestigungsSysteme(Galnelio.Typ.Gestellsystem.Einlegesystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, anstellwinkel, datenDachzeichnung.AnzahlBelegteMontageflaechen, datenDachzeichnung.DichtfahnenLaenge_mm, dbhaken, bfmSchraube, reservekraftBerechnung, schienentyp, schienentypAuflast, klemmsystemEloxiert, dbbfmtrapez, klemmsystemSet)
		Else
			gestellsystem.setzeBefestigungsSysteme(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, modul, windlast_kN_pro_m2, schneelast_kN_pro_m2, anstellwinkel, datenDachzeichnung.AnzahlBelegteMontageflaechen, datenDachzeichnung.DichtfahnenLaenge_mm, dbhaken, bfmSchraube, reservekraftBerechnung, schienentyp, schienentypAuflast, klemmsystemEloxiert, dbbfmtrapez, klemmsystemSet)
		End If

		Return gestellsystem

	End Function


#End Region


#Region " Eigenschaften "

	''' <summary>
	''' Elternelement
	''' </summary>
	Public Property Parent As FrmGestellsystem Implements IUserGestellsystemTyp.Parent
		Get
			Return m_Parent
		End Get
		Set(value As FrmGestellsystem)
			m_Parent = value
		End Set
	End Property


	''' <summary>
	''' Liefert das Hauptelement, das auf dem FrmAnlage1Gestellsystem platziert werden soll.
	''' </summary>
	Public ReadOnly Property MainControl As Galnelio.UserControl Implements IUserGestellsystemTyp.MainControl
		Get
			' Returning the control itself means the form places this whole control as its main
			' element.
			Return Me
		End Get
	End Property


#End Region


#Region " Initialisierung "

	''' <summary>
	''' Empty, so the passed angle is ignored; erstelleGestellsystemVonGUI reads the angle from
	''' datenDachzeichnung.Anstellwinkel instead.
	''' </summary>
	Public Sub initAnstellwinkel(p_Winkel As Integer) Implements IUserGestellsystemTyp.initAnstellwinkel

	End Sub


	''' <summary>
	''' Returns the available hooks from the Lanvotra database whose suitable roof coverings include
	''' the given covering, after the mapping below.
	''' </summary>
	Private Function getBFMsFuerDacheindeckung(p_Dacheindeckung As Galnelio.Typ.Dacheindeckung) As List(Of Lanvotra.Artikel.Haken)

		Dim bfm_dacheindeckung As Galnelio.Typ.Dacheindeckung = p_Dacheindeckung

		' Only for matching hooks, TEGALIT is treated as BIBERSCHWANZ and BITUMEN as WELLETERNIT;
		' every other covering is compared as given.
		If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then bfm_dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
		If p_Dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then bfm_dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT

		Dim result As New List(Of Lanvotra.Artikel.Haken)

		For Each db_haken As Lanvotra.Artikel.Haken In ModDatenbankLanvotra.getDatabaseHakenLanvotra

			Dim istGeeignet As Boolean = False

			' The scan stops at the first matching covering in the hook's list.
			For Each db_dacheindeckung As Galnelio.Typ.Dacheindeckung In db_haken.GeeigneteDacheindeckungstypen
				If bfm_dacheindeckung.Equals(db_dacheindeckung) Then
					istGeeignet = True
					Exit For
				End If
			Next
			'Ungültige BFMs aussortieren
			If String.IsNullOrEmpty(db_haken.ToString) Then Continue For
			If Not db_haken.ArtikelIstVerfuegbar Then Continue For

			If istGeeignet Then result.Add(db_haken)
		Next
		Return result

	End Function

	''' <summary>
	''' Fills the type combo without selecting an entry. Until the user picks one, SelectedIndex
	''' stays -1 and GestellsystemVariante is not set.
	''' </summary>
	Private Sub initGestellsystemTyp(p_Dachart As Galnelio.Typ.Dachart,
																p_Eindeckung As Galnelio.Typ.Dacheindeckung)

		' The list is cleared first so that repeated calls do not add duplicate types.
		comboGestellsystemTyp.Items.Clear()
		For Each gestellTyp As PVscout.Gestellsystem.Gestellsystemtyp In
			PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.Lanvotra,
																																	p_Dachart,
																																	p_Eindeckung)

			comboGestellsystemTyp.Items.Add(gestellTyp)
		Next
	End Sub


	Private Sub initDachhaken(p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, istPlan As Boolean)

		comboDachhaken.Items.Clear()

		For Each db_haken As Lanvotra.Artikel.Haken In getBFMsFuerDacheindeckung(p_Dacheindeckung)

			' Only hooks whose istPlan value equals the argument are listed, and either inner
			' branch adds the hook.
			If istPlan = db_haken.istPlan() Then
				If db_haken.istPlan() Then
					comboDachhaken.Items.Add(db_haken)
				Else
					comboDachhaken.Items.Add(db_haken)
				End If
			End If

		Next

		' Preselecting the first hook lets erstelleGestellsystemVonGUI use it without any user
		' action. With no matching hook nothing is selected, and dbhaken stays Nothing.
		If comboDachhaken.Items.Count > 0 Then
			comboDachhaken.SelectedIndex = 0
		End If

	End Sub

#End Region

End Class
