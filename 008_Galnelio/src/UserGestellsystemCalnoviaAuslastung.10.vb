' Computes and shows the load utilization of a Calnovia mounting system for the current roof
' drawing, and attaches or detaches the event handlers of its list views and combo boxes. A
' recalculation starts in AuslastungBerechnen, either from the calculate button or from the
' comboGestellbelegung selection. It derives an offset from the module grid and the selected
' Gestellbelegung. It can first reset the drawing's static module fields through
' ModuleZuruecksezen, then picks a field-based or an estimate-only calculation.
' getAnzahlZuSenderDks turns rail lengths under the standard snow and wind loads into a maximum
' module count. State is shared through the parent FrmGestellsystem and the main frame's roof
' drawing.
Imports Galnelio.Controls.Navigation
Imports PVscout.Gestellsystem.Calnovia

Partial Public Class UserGestellsystemCalnoviaAuslastung
	Inherits Galnelio.UserControl
	Implements Galnelio.IUserGestellsystemTyp


#Region "Methoden"

	''' <summary>
	''' Attaches the handlers when p_aktivieren is True and detaches the same ones otherwise.
	''' AddHandler does not check for an existing subscription, so two True calls without a False
	''' between them make each handler run twice per event, and calls must alternate. While
	''' detached, check, selection or index changes on these controls run none of these handlers.
	''' </summary>
	Private Sub Handler(ByVal p_aktivieren As Boolean)
		If p_aktivieren = True Then
			AddHandler lvAuslastungBFM.ItemChecked, AddressOf lvAuslastungBFM_ItemChecked
			AddHandler lvAuslastungBFM.ItemSelectionChanged, AddressOf lvAuslastungBFM_ItemSelectionChanged
			AddHandler lvAuslastungSchiene.ItemChecked, AddressOf lvAuslastungSchiene_ItemChecked
			AddHandler lvAuslastungSchiene.ItemSelectionChanged, AddressOf lvAuslastungSchieneMt_ItemSelectionChanged
			AddHandler lvAuslastungSchienenGt.ItemChecked, AddressOf lvAuslastungSchienenGt_ItemChecked
			AddHandler lvAuslastungSchienenGt.ItemSelectionChanged, AddressOf lvAuslastungSchienenGt_ItemSelectionChanged
			AddHandler comboDachhaken.SelectedIndexChanged, AddressOf comboDachhaken_SelectedIndexChanged
			AddHandler comboTraegerProfilArt.SelectedIndexChanged, AddressOf comboTraegerProfilArt_SelectedIndexChanged
		Else
			RemoveHandler lvAuslastungBFM.ItemChecked, AddressOf lvAuslastungBFM_ItemChecked
			RemoveHandler lvAuslastungBFM.ItemSelectionChanged, AddressOf lvAuslastungBFM_ItemSelectionChanged
			RemoveHandler lvAuslastungSchiene.ItemChecked, AddressOf lvAuslastungSchiene_ItemChecked
			RemoveHandler lvAuslastungSchiene.ItemSelectionChanged, AddressOf lvAuslastungSchieneMt_ItemSelectionChanged
			RemoveHandler lvAuslastungSchienenGt.ItemChecked, AddressOf lvAuslastungSchienenGt_ItemChecked
			RemoveHandler lvAuslastungSchienenGt.ItemSelectionChanged, AddressOf lvAuslastungSchienenGt_ItemSelectionChanged
			RemoveHandler comboDachhaken.SelectedIndexChanged, AddressOf comboDachhaken_SelectedIndexChanged
			RemoveHandler comboTraegerProfilArt.SelectedIndexChanged, AddressOf comboTraegerProfilArt_SelectedIndexChanged
		End If
	End Sub

	''' <summary>
	''' Maximale Anzahl Module aus den berechneten Schienenlängen ermitteln
	''' </summary>
	''' <returns>Maximale Anzahl Module, 0 wenn keine Längen berechnet wurden</returns>
	Private Function getAnzahlZuSenderDks() As Integer
		' Both casts require the control to sit on an FrmGestellsystem; on another form type they
		' throw an InvalidCastException.
		Dim aktuellesProjekt As Projekt = CType(Me.ParentForm, FrmGestellsystem).Projekt
		Dim datenDach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)

		' Item1 is the snow load and Item2 the wind load; every length calculation below receives
		' both.
		Dim schneeWindLastNachNorm As Tuple(Of Decimal, Decimal) = _
			Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(aktuellesProjekt, datenDach)
		Dim NormWindlast As Decimal = schneeWindLastNachNorm.Item2
		Dim NormSchneelast As Decimal = schneeWindLastNachNorm.Item1

		Dim modul As Galnelio.Artikel.PVModul = CType(Me.ParentForm, FrmGestellsystem).PVModul
		Dim dachneigung As Decimal = CDec(datenDach.Dachneigung)

		Dim listLaenge As New List(Of Decimal)()
		Dim listSchienen As List(Of Calnovia.Artikel.Schiene) = ModDatenbankCalnovia.getDatabaseSchieneCalnovia()

		Dim traegerProfilArt() As Calnovia.Typ.TraegerProfilArt

		' The selected type decides which profile types are tried. AndAlso matters here:
		' lvAuslastungBFM.Items(0) is read only when SingleFix is selected, and then the list must
		' hold an item whose Tag is a Haken, or this line throws.
		If CType(comboGestellsystemTypUebergeordnet.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) AndAlso CType(lvAuslastungBFM.Items(0).Tag, Calnovia.Artikel.Haken).Kurzschiene Then
			traegerProfilArt = CType(getTraegerProfilArtenSingleFixKurzschiene(), Calnovia.Typ.TraegerProfilArt())
			For Each tpa As Calnovia.Typ.TraegerProfilArt In traegerProfilArt
				Dim schienenTyp As Calnovia.Typ.Schienentyp = ConverterCalnoviaGestellTypen.ToSchienentyp(tpa)
				' Each profile type adds two lengths, one for the module's length and one for its
				' width, both converted from millimetres to metres, so both module orientations
				' are covered.
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.LaengeInMM / 1000, NormWindlast, NormSchneelast))
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.BreiteInMM / 1000, NormWindlast, NormSchneelast))
			Next
		ElseIf CType(comboGestellsystemTypUebergeordnet.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_FIXZ) Then
			traegerProfilArt = CType(Calnovia.Typ.TraegerProfilArt.getTraegerProfilArtenFixZ(), Calnovia.Typ.TraegerProfilArt())
			For Each tpa As Calnovia.Typ.TraegerProfilArt In traegerProfilArt
				Dim schienenTyp As Calnovia.Typ.Schienentyp = ConverterCalnoviaGestellTypen.ToSchienentyp(tpa)
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.LaengeInMM / 1000, NormWindlast, NormSchneelast))
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.BreiteInMM / 1000, NormWindlast, NormSchneelast))
			Next
		Else
			traegerProfilArt = CType(Calnovia.Typ.TraegerProfilArt.getTraegerProfilArten(), Calnovia.Typ.TraegerProfilArt())
			For Each tpa As Calnovia.Typ.TraegerProfilArt In traegerProfilArt
				Dim schienenTyp As Calnovia.Typ.Schienentyp = ConverterCalnoviaGestellTypen.ToSchienentyp(tpa)
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.LaengeInMM / 1000, NormWindlast, NormSchneelast))
				listLaenge.Add(LaengeMaximalAnzahlModule(ConverterCalnoviaGestellTypen.ToSchiene(schienenTyp), dachneigung, modul.BreiteInMM / 1000, NormWindlast, NormSchneelast))
			Next
		End If

		' Reached when the chosen profile-type list is empty.
		If listLaenge.Count = 0 Then
			Return 0
		End If

		' Because the maximum starts at 0, lengths at or below zero cannot push the result below
		' 0.
		Dim maxLaenge As Decimal = 0
		For Each laenge As Decimal In listLaenge
			maxLaenge = Math.Max(maxLaenge, laenge)
		Next

		' Example: a best length of 5.7 m with a 110 cm module grid gives 5.7 / 1.1 = 5.18,
		' floored to 5 modules.
		Return CInt(Math.Floor(maxLaenge / (datenDach.Modulraster_cm / 100)))
	End Function

	Private Sub comboGestellbelegung_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
		' Recalculates without a reset, so existing static module fields are kept and used.
		Call AuslastungBerechnen(False)
	End Sub

	Private Sub ModuleZuruecksezen()
		Dim modulfelderVorhanden As Boolean = False
		' With no static module fields there is nothing to reset.
		If CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder.Count <= 0 Then
			Return
		End If
		' Only the first field's type is checked, so it stands for the whole list.
		' StatischesModulfeldEinlagigKlemmen fields are never reset. SingleFix fields are reset
		' only when CALNOVIA_EINLAGIG is selected. Two-layer clamp fields are reset when EINLAGIG
		' or SINGLEFIX is selected. Any other field type is always reset.
		If TypeOf CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder(0) Is StatischesModulfeldEinlagigKlemmen Then
			modulfelderVorhanden = False
		ElseIf TypeOf CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder(0) Is StatischesModulfeldSingleFix Then
			If CType(comboGestellsystemTypUebergeordnet.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG) Then
				modulfelderVorhanden = True
			End If
		ElseIf TypeOf CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder(0) Is StatischesModulfeldZweilagigesKlemmsystem Then
			If CType(comboGestellsystemTypUebergeordnet.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG) OrElse CType(comboGestellsystemTypUebergeordnet.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp).Equals(PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) Then
				modulfelderVorhanden = True
			End If
		Else
			modulfelderVorhanden = True
		End If
		If modulfelderVorhanden = True Then
			' Module coordinates are set from the drawing's PV module list while the fields still
			' exist. After that, the fields are deleted and the drawing is redrawn and refreshed.
			ModulKoordinatenSetzen(DirectCast(CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.Zeichnung.Elemente, Galnelio.Dachzeichnung.RoofElemente).ListePVModule)
			CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.Zeichnung.Elemente.ModulfelderLoeschen()
			CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.Zeichnung.Elemente.Zeichnen(True)
			CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.Zeichnung.Elemente.Aktualisieren()
			' Emptying the list keeps it in step with the drawing. It also sends the check in
			' AuslastungBerechnen straight into the estimate branch.
			CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder.Clear()
			' Only the rail result lists are cleared; lvAuslastungBFM keeps its items.
			ListViewLeeren(lvAuslastungSchiene)
			ListViewLeeren(lvAuslastungSchienenGt)
		End If
	End Sub

	Private Sub buAuslastungBerechnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' Of the two callers here, only the button passes True, so only it can reset the module
		' fields.
		Call AuslastungBerechnen(True)
	End Sub

	Private Sub AuslastungBerechnen(ByVal p_BerechnungDurchfuehren As Boolean)
		Dim staenderAuszugVersatz As Double
		' With no Gestellbelegung selected, no offset can be derived, so nothing is computed and
		' lblHinweisStatik keeps its visibility.
		If comboGestellbelegung.SelectedItem Is Nothing Then
			Return
		End If
		' Grid in metres times the selected Anzahl; for example, 110 cm and Anzahl 2 give 1.1 * 2
		' = 2.2.
		staenderAuszugVersatz = CDbl(getAktuellesDach().Modulraster_cm / 100 * CDec(CType(comboGestellbelegung.SelectedItem, Galnelio.Typ.GestellBelegung).Anzahl))
		If p_BerechnungDurchfuehren Then
			Call ModuleZuruecksezen()
		End If
		' Checked after the reset, which may have emptied the field list. Field-based results are
		' used only for a Calnovia drawing. Otherwise the estimate runs and the static hint is
		' shown.
		If CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder.Count > 0 AndAlso TypeOf CType(CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.Zeichnung.Datenbank, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem Is PVscout.BaseGestellsystem.Calnovia Then
			' The same flag is passed on, together with the live field list from the drawing.
			Call AuslastungMitStatikModulfeldBerechnen(CType(getMainForm().MainFrame, UserMainFrame).userDachZeichnung1.StatikModulfelder, CDec(staenderAuszugVersatz), p_BerechnungDurchfuehren)
			lblHinweisStatik.Visible = False
		Else
			Call AuslastungOhneStatikModulfeldBerechnen(CDec(staenderAuszugVersatz))
			lblHinweisStatik.Visible = True
		End If
	End Sub

#End Region

End Class
