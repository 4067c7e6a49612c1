' Converts the roof drawing panel's live state into a Galnelio.Dachzeichnung.Data.Dachzeichnung
' object, and flags faulty modules by module field. toDatenDachzeichnung is the entry point. It
' optionally copies roof-level settings from parentRoof and refreshes the string wiring when the
' layout changed. It then finds the drawing's reference corner with erzeugeMinXundMaxY_mm and
' passes that minX/maxY pair to a fixed sequence of toDatenDachzeichnung* helpers, each of which
' rebuilds one list in the data object. The undo flag skips header fields, error keys and zoom and
' transparency values.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements IControlMultiLanguage


	''' <summary>
	''' Marks as faulty each module in ListePVModule whose intID appears in the arrPVmodule ID list
	''' of the module field with ID p_modulfeldId. An unknown field ID changes nothing, and this
	''' method only sets flags, never clears them.
	''' </summary>
	Sub SetzeModulError(p_modulfeldId As Integer)

		Dim pvModulId As Integer

		' für alle Module des Modulfelds mit der übergebenen ID
		For Each mFd As Controls.ModulField In ListeModulFelder

			If p_modulfeldId = mFd.ID Then
				For Each pv As PVModul In ListePVModule

					For Each pvModulId In mFd.arrPVmodule

						' Exit For leaves only the ID loop after the first match, so scanning
						' moves on to the next module.
						If pvModulId = pv.intID Then
							pv.istModulFehlerhaft = True
							Exit For
						End If
					Next
				Next
			End If
		Next
	End Sub

#Region "Einlesen und uebergeben der Daten"
	Public Function toDatenDachzeichnung(ByVal datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, p_DatenDZfuerUndoSpeichern As Boolean, p_datenAusUserroofCompleteUebernehmen As Boolean) As Galnelio.Dachzeichnung.Data.Dachzeichnung


		Dim minX_mm As Single
		Dim maxY_mm As Single
		Dim e As Data.IGeneratoreinheit

		' Roof-level header values are copied only when complete roof data is to be taken over and
		' the call is not for an undo snapshot; otherwise the values already in datenDachzeichnung
		' stay as they are.
		If p_datenAusUserroofCompleteUebernehmen Then
			If Not p_DatenDZfuerUndoSpeichern Then
				datenDachzeichnung.DachkoordinatensystemMassstab = parentRoof.getFactorRoofcoordinateSystemMasstabForkeepingNotWholeContentInMinZoom
				datenDachzeichnung.DachPerspektive = parentRoof.roofPerspektive
				datenDachzeichnung.RoofRotation = parentRoof.roofRotation
				datenDachzeichnung.ProjDachneigung = parentRoof.getProjDachneigung
				datenDachzeichnung.ProjDachausrichtung = parentRoof.getProjDachausrichtung_azimut
				datenDachzeichnung.ProjektNverschatteteStunden = parentRoof.Proj_nVerschattetHaufigkeit
				datenDachzeichnung.DachzeichnungCheckSum = parentRoof.getRoofLayoutCheckSum
				datenDachzeichnung.Dachtyp = parentRoof.roofType
				datenDachzeichnung.DachzeichnungBreite = Me.Width
				datenDachzeichnung.DachzeichnungHoehe = Me.Height
				datenDachzeichnung.Dacheindeckung = parentRoof.Dacheindeckung
				datenDachzeichnung.ProjektID = parentRoof.ProjektID
				datenDachzeichnung.AbstandDachkonstruktion_cm = Me.AbstandDachkonstruktion_cm
				datenDachzeichnung.Lattenabstand = parentRoof.Lattenabstand
			End If
		End If

		' A changed module layout triggers a string wiring refresh before export, except while the
		' panel is in one of the two string wiring modes.
		If parentRoof.istModulbelegungGeaendert Then
			If DachModus <> enumDachModus.Strangverschaltung AndAlso DachModus <> enumDachModus.StrangverschaltungVekabelungsEbene Then
				aktualisiereStrangverschaltung()
			End If
		End If

		datenDachzeichnung.StanderMaximalBelegung = False
		datenDachzeichnung.DachmodulMasstabAuswahl = Me.DachmodulMasstabAuswahl

		' These are sentinel seeds. erzeugeMinXundMaxY_mm only lowers minX and raises maxY, so
		' with no roof points both keep these extremes and the check below skips all geometry
		' export.
		minX_mm = Single.MaxValue
		maxY_mm = Single.MinValue
		erzeugeMinXundMaxY_mm(minX_mm, maxY_mm)

		If minX_mm <> Single.MaxValue AndAlso maxY_mm <> Single.MinValue Then

			' Every geometry helper gets the same minX/maxY pair, so all exported elements refer
			' to one corner. The Single values widen to the helpers' Decimal parameters.
			toDatenDachzeichnungDacheckPunkte(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungPVModule(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungPVModulFelder(datenDachzeichnung, minX_mm, maxY_mm, p_DatenDZfuerUndoSpeichern)

			toDatenDachzeichnungZusammenhaengendeModulFelder(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungDachkonstruktion(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungSchienen(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungStoerObjekte(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungSchatten(datenDachzeichnung)

			toDatenDachzeichnungBefestigungsmittel(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungAnschlussdosen(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungKabel(datenDachzeichnung, minX_mm, maxY_mm)

			' Generator units are built after the PV modules because they receive
			' datenDachzeichnung.ListePVModule; each unit's NachEinlesenAufrufen is then called
			' with that same list.
			datenDachzeichnung.ListePvGeneratorEinheiten = toDatenDachzeichnungPvGeneratoreinheiten(PvGeneratorEinheiten, datenDachzeichnung.ListePVModule)
			For Each e In datenDachzeichnung.ListePvGeneratorEinheiten
				e.NachEinlesenAufrufen(datenDachzeichnung.ListePVModule)
			Next

			toDatenDachzeichnungQuerlattung(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungBuegel(datenDachzeichnung, minX_mm, maxY_mm)

			toDatenDachzeichnungVerblechung(datenDachzeichnung, minX_mm, maxY_mm)

		End If

		If Not p_DatenDZfuerUndoSpeichern Then
			'Fehlermeldungen der Planung werden nur als Namen übergeben, aber ohne Felder
			If parentRoof.ListOfErrorTextKeys IsNot Nothing AndAlso parentRoof.ListOfErrorTextKeys.Count > 0 Then

				' A new list is created and filled with the key names, so the data object does not
				' share parentRoof's list instance.
				datenDachzeichnung.ListOfErrorTextKeys = New List(Of String)
				For Each fehlerName As String In parentRoof.ListOfErrorTextKeys
					datenDachzeichnung.ListOfErrorTextKeys.Add(fehlerName)
				Next
			End If
		End If

		If Not p_DatenDZfuerUndoSpeichern Then
			If Me.istHintergrundbildGeladen Then
				' Percent settings are stored as fractions; for example, a DachmodulMasstabProzent
				' of 75 becomes 0.75. They are written only when a background image is loaded.
				datenDachzeichnung.DachmodulMasstab = Me.DachmodulMasstabProzent / 100.0F
				datenDachzeichnung.ZoomFaktor = Me.ScaleFactor / 100.0F
				datenDachzeichnung.HintergrundbildZoomFaktor = Me.HintergrundbildZoomProzent / 100.0F
				datenDachzeichnung.HintergrundbildTransparenz = Me.HintergrundbildTransparenzProzent / 100.0F
			End If
		End If

		' Raised on every call, even when no roof points exist.
		RaiseEvent MakeScreenshot(Me, EventArgs.Empty)

		Return datenDachzeichnung

	End Function
	''' <summary>
	''' Gibt die Koordinaten der oberen, linken Ecke der Dachzeichnung (parallel zu den Panels) zurück
	''' </summary>
	''' <param name="r_minX_mm">Ergebnis: minimale X Koordinate in [mm]</param>
	''' <param name="r_maxY_mm">Ergebnis: maximale Y Koordinate in [mm]</param>
	Public Sub erzeugeMinXundMaxY_mm(ByRef r_minX_mm As Single, ByRef r_maxY_mm As Single)


		' With no roof points the ByRef arguments are left unchanged, and the caller detects this
		' through its sentinel values.
		If RoofpointsControls Is Nothing OrElse RoofpointsControls.Count <= 0 Then Exit Sub
		Dim rp As Roofpoint
		For Each rp In RoofpointsControls
			' Example: points at (100, 50) and (40, 300) mm, starting from Single.MaxValue and
			' Single.MinValue, give minX 40 and maxY 300.
			If r_minX_mm > rp.positionInMM.X Then r_minX_mm = rp.positionInMM.X
			If r_maxY_mm < rp.positionInMM.Y Then r_maxY_mm = rp.positionInMM.Y
		Next
	End Sub
	Public Sub toDatenDachzeichnungDacheckPunkte(ByRef r_datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
		r_datenDachzeichnung.ListeDachEckpunkte.Clear()
		If r_datenDachzeichnung Is Nothing Then Exit Sub

		If RoofpointsControls Is Nothing OrElse RoofpointsControls.Count <= 0 Then Exit Sub
		' The list is replaced by a new one holding one Data.RoofPoint per Roofpoint control, each
		' built from the control and the reference corner.
		r_datenDachzeichnung.ListeDachEckpunkte = New List(Of Data.RoofPoint)
		For Each item As Controls.Roofpoint In RoofpointsControls
			r_datenDachzeichnung.ListeDachEckpunkte.Add(New Data.RoofPoint(item, p_minX_mm, p_maxY_mm))
		Next
	End Sub

	Public Sub toDatenDachzeichnungPVModule(ByRef r_datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)

		' When the module count in the data object differs from the panel's, the junction box and
		' cable lists are emptied. This happens before toDatenDachzeichnungAnschlussdosen and
		' toDatenDachzeichnungKabel run in toDatenDachzeichnung.
		If r_datenDachzeichnung.ListePVModule.Count = ListePVModule.Count Then
			'keine Benutzermeldung
		Else
			'Datendachzeichnung und Dachzeichnung unterscheiden sich
			listeAnschlussDosenPVModul.Clear()
			listeKabel.Clear()
		End If
		r_datenDachzeichnung.ListePVModule.Clear()

		If r_datenDachzeichnung Is Nothing Then Exit Sub

		If m_ListePVModule Is Nothing OrElse m_ListePVModule.Count <= 0 Then Exit Sub

		r_datenDachzeichnung.ListePVModule = New List(Of Galnelio.Dachzeichnung.Data.PVModul)
		' The module type is taken from the first module only. parentRoof computes the inverter
		' configuration from kwpDcMaxNeu and anzahlMPPTverschattungFrei_ist.
		r_datenDachzeichnung.PVModulTyp = m_ListePVModule(0).ModulTyp
		r_datenDachzeichnung.WechselrichterKonfiguration = parentRoof.ermittleWechselrichterKonfiguration(parentRoof.kwpDcMaxNeu, parentRoof.anzahlMPPTverschattungFrei_ist)
		For Each item As PVModul In m_ListePVModule
			r_datenDachzeichnung.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul(item, p_minX_mm, p_maxY_mm))

		Next
	End Sub
	Public Sub toDatenDachzeichnungPVModulFelder(ByRef r_datenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal, p_istUnDo As Boolean)

		' If modules exist but no module fields do, loescheModulfelder(True) is called before the
		' fields are exported.
		If ListePVModule.Count > 0 Then
			If ListeModulFelder.Count = 0 Then
				loescheModulfelder(True)
			End If
		End If

		r_datenDachzeichnung.ListeModulfelder.Clear()

		If r_datenDachzeichnung Is Nothing Then Exit Sub

		If ListeModulFelder Is Nothing OrElse ListeModulFelder.Count <= 0 Then Exit Sub

		r_datenDachzeichnung.ListeModulfelder = New List(Of Data.Modulfield)

		For Each item As ModulField In ListeModulFelder
			' Each field is converted with the reference corner, this panel and the undo flag.
			r_datenDachzeichnung.ListeModulfelder.Add(New Galnelio.Dachzeichnung.Data.Modulfield(item, p_minX_mm, p_maxY_mm, Me, p_istUnDo))
		Next


	End Sub

#End Region

End Class
