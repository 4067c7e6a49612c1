Partial Module ModPVscout

#Region "Properties"

#End Region


#Region "Database Property"

#End Region


	''' <summary>
	''' Funktion um das passende Wechselrichterpaket zu einer Artikelnummer zu suchen
	''' </summary>
	''' <param name="p_Artikelnummer">Die Arikelnummer des Wechselrichterpakets das gesucht wird als String</param>
	''' <returns>Wenn kein Wechselrichterpaket gefunden wurde, wird Nothing zurück gegeben.</returns>
	''' <remarks></remarks>
	Public Function getWechselrichterpakete(p_Artikelnummer As String) As PVscout.Artikel.Wechselrichterpaket
		Dim lstWechselrichterpaket As List(Of PVscout.Artikel.Wechselrichterpaket) = getWechselrichterpakete()
		Dim lReturnWechselrichterpaket As PVscout.Artikel.Wechselrichterpaket = Nothing
		If lstWechselrichterpaket Is Nothing Then Return Nothing
		'Durchlaufe alle Wechselrichterpakete
		For Each it As PVscout.Artikel.Wechselrichterpaket In lstWechselrichterpaket
			'Suche nun den Wechselrichter und gib diesen zurück.
			If it.Artikelnummer = p_Artikelnummer AndAlso it.Aktiv Then
				' The first active package with this number is used. A clone is returned rather
				' than the entry from the list.
				lReturnWechselrichterpaket = CType(it.Clone(), PVscout.Artikel.Wechselrichterpaket)
				Exit For
			End If
		Next
		Return lReturnWechselrichterpaket
	End Function


	''' <summary>
	''' Gibt alle Freischalter aus der Datenbank zurück.
	''' </summary>
	Public Function getFreischalterDatabase() As List(Of PVscout.Artikel.Freischalter)
		'Erzeuge neue Datenbank
		If Database_Freischalter Is Nothing OrElse Database_Freischalter.Count = 0 Then


			' Loading only runs while the cache is Nothing or empty, so an empty database file is
			' read again on every call.
			Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Freischalter)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), Database_Freischalter, Galnelio.Helper.XML.enumSerialisationType.Standard, False)


			If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() = True Then
				SetzteVerfuegbarkeit(Database_Freischalter, True)
				SetNeuePreiseAusDb(Database_Freischalter, True)
			End If

			' The discount group is set after availability and prices on each load.
			setzeArtikelRabattgruppe(Database_Freischalter)
		End If
		Return Database_Freischalter
	End Function


	''' <summary>
	''' Lädt die PV-Speicher aus der Datenbank und aus der Benutzerdatenbank.
	''' </summary>
	''' <returns>Gibt die PV-Speicher zurück</returns>
	''' <remarks></remarks>
	Public Function getAkkuDatabase() As List(Of Galnelio.Artikel.PvSpeicher)
		' With batteries disabled, Nothing is returned and the cache is left as it is. Every
		' caller here has to handle Nothing.
		If Not ModStyleVerwaltung.AkkuAktiv() Then Return Nothing
		'Wenn Liste leer, neu einlesen
		If Database_Akku Is Nothing OrElse Database_Akku.Count = 0 Then
			'Neue Liste erzeugen
			Dim retliste As New List(Of Galnelio.Artikel.PvSpeicher)
			Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PvSpeicher)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), Database_Akku, Galnelio.Helper.XML.enumSerialisationType.Standard, False)

			'Füge die Elemente aus dem xml hinzu
			If Database_Akku IsNot Nothing Then
				For Each item As Galnelio.Artikel.PvSpeicher In Database_Akku
					retliste.Add(item)
				Next
			End If

			'Füge die Elemente aus dem Benutzerdatenbank hinzu
			Dim Module_Benuter As List(Of Galnelio.Artikel.PvSpeicher) = getBenuterPVSpeicherDatabase()
			For Each item As Galnelio.Artikel.PvSpeicher In Module_Benuter
				retliste.Add(item)
			Next

			'Setzte die Datenbank neu zusammen
			Database_Akku = New List(Of Galnelio.Artikel.PvSpeicher)
			Database_Akku.AddRange(retliste)

			'Handelt es sich um eine Asp-Version werden die Artikel die bestellt werden können auf verfügbar/nicht verfügbar gesetzt.
			If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() = True Then
				' Availability and prices also apply to the user batteries, because the merged
				' list is passed in.
				SetzteVerfuegbarkeit(Database_Akku, True)
				SetNeuePreiseAusDb(Database_Akku, True)
			End If

			setzeArtikelRabattgruppe(Database_Akku)
		End If

		Return Database_Akku
	End Function

	''' <summary>
	''' Lädt die PV-Speicher aus der Datenbank und gibt das Herstellerkürzel des gesuchten Herstellers zurück, wenn dieser gefunden wurde.
	''' </summary>
	''' <param name="p_Hersteller">Herstellername der gesucht werden soll</param>
	''' <returns>Gibt das Herstellerkürzel zurück oder String.Empty wenn kein Hersteller gefunden wurde.</returns>
	''' <remarks></remarks>
	Public Function getAkkuHerstellerIDAusDB(p_Hersteller As String) As String
		'Neue Liste erzeugen
		Dim lstbatteriesDB As List(Of Galnelio.Artikel.PvSpeicher) = getAkkuDatabase()
		If lstbatteriesDB Is Nothing Then Return String.Empty

		' The first battery with this manufacturer name decides the short name returned.
		For Each it As Galnelio.Artikel.PvSpeicher In lstbatteriesDB
			If Not it Is Nothing Then
				If (it.hersteller = p_Hersteller) Then
					Return (it.HerstellerID)
				End If
			End If
		Next

		Return String.Empty
	End Function

	''' <summary>
	''' Gibt einen Akkupack zurück der zu der Artikelnummer konform ist.
	''' </summary>
	''' <param name="p_Artikelnummer">Artikelnummer des Akkupacks, der zurückgegeben werden soll.</param>
	''' <returns>Gibt einen Akkupack zurück der zu der Artikelnummer konform ist.</returns>
	''' <remarks></remarks>
	Public Function getAkkuAusDB(p_Artikelnummer As String) As Galnelio.Artikel.PvSpeicher
		Dim lstBatteries As List(Of Galnelio.Artikel.PvSpeicher) = getAkkuDatabase()
		If lstBatteries Is Nothing Then Return Nothing
		Dim lReturnBattery As Galnelio.Artikel.PvSpeicher = Nothing

		For Each it As Galnelio.Artikel.PvSpeicher In lstBatteries
			If it Is Nothing Then Continue For
			' Inactive entries are skipped. The list entry itself is returned, not a clone, so
			' changes by the caller also reach the cache.
			If it.Aktiv AndAlso it.Artikelnummer = p_Artikelnummer Then
				lReturnBattery = it
				Exit For
			End If
		Next
		Return lReturnBattery
	End Function

	''' <summary>
	''' Gibt alle Wechselrichter aus der Datenbank und der Benutzerdatenbank zurück.
	''' Außerdem werden die kombinierbaren PV-Speicher aus der Zuordnungsdatei an die Wechselrichter angehängt.
	''' </summary>
	''' <remarks></remarks>
	Public Function getWechselrichterDatabase() As List(Of PVscout.Artikel.Wechselrichter)
		If Database_Wechselrichter Is Nothing OrElse Database_Wechselrichter.Count = 0 Then

			Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), Database_Wechselrichter, Galnelio.Helper.XML.enumSerialisationType.Standard, False)

			Dim lstRetWr As New List(Of PVscout.Artikel.Wechselrichter)

			If Database_Wechselrichter IsNot Nothing Then
				For Each it As PVscout.Artikel.Wechselrichter In Database_Wechselrichter
					lstRetWr.Add(it)
				Next
			End If

			Dim lstBenutzerWr As List(Of PVscout.Artikel.Wechselrichter) = getBenuterWRDatabase()

			If Not lstBenutzerWr Is Nothing Then
				For Each it As PVscout.Artikel.Wechselrichter In lstBenutzerWr
					lstRetWr.Add(it)
				Next
				' The cache is replaced by the merged list only when a user list exists. Otherwise
				' it keeps just the database entries.
				Database_Wechselrichter = New List(Of PVscout.Artikel.Wechselrichter)
				Database_Wechselrichter.AddRange(lstRetWr)
			End If

			If Database_Wechselrichter Is Nothing Then Return Nothing

			'Wenn es sich um die Asp-Version handelt
			If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() = True Then
				' The user inverters already got availability and prices in getBenuterWRDatabase.
				' Here they are applied again to the whole merged list.
				SetzteVerfuegbarkeit(Database_Wechselrichter, True)
				SetNeuePreiseAusDb(Database_Wechselrichter, True)
			End If

			'Ließt die zuordnungsdatei 
			'die Daten werden an den WR angehängt
			'leider muss ich das anders lösen weil die batterien aus einer anderen (erst später geladen)
			'datenbank abgerufen werden müssen.
			Dim lstZuordnungsdatei As New List(Of PVscout.Artikel.SpeicherWechselrichterZuordnung)
			' The assignment file comes from the user data path. Its Key is matched against the
			' inverter article number.
			Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.SpeicherWechselrichterZuordnung)).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), lstZuordnungsdatei, Galnelio.Helper.XML.enumSerialisationType.Standard, False)
			If Not lstZuordnungsdatei Is Nothing AndAlso Not Database_Wechselrichter Is Nothing Then
				For Each itzuordnung As PVscout.Artikel.SpeicherWechselrichterZuordnung In lstZuordnungsdatei
					For Each itWr As Galnelio.Artikel.Wechselrichter In Database_Wechselrichter
						If Not itWr Is Nothing AndAlso itWr.Artikelnummer = itzuordnung.Key AndAlso itzuordnung.KombinierbarePvSpeicher IsNot Nothing Then
							If itWr.KombinierbarePvSpeicher Is Nothing Then itWr.KombinierbarePvSpeicher = New List(Of String)
							'Überprüfen ob der Speicher ein dc gekoppelter ist
							For Each itPvSpeicherid As String In itzuordnung.KombinierbarePvSpeicher
								' The battery is looked up in the user battery database, not in
								' Database_Akku. Only DC-coupled batteries found there are added;
								' any other id from the assignment file is dropped.
								Dim pvSpeicher As Galnelio.Artikel.PvSpeicher = getBenuterPVSpeicherDatabase(itPvSpeicherid)

								If (Not pvSpeicher Is Nothing AndAlso pvSpeicher.Berechnungssystem = Galnelio.Typ.PVSpeicherBerechnungssystem.DC_SYSTEM) Then
									' Keeps each battery id only once, even when several
									' assignments name it.
									If (itWr.KombinierbarePvSpeicher.Contains(itPvSpeicherid) = False) Then
										itWr.KombinierbarePvSpeicher.Add(itPvSpeicherid)
									End If
								End If

							Next

							' WrMitPvSpeicher is forced to False when no DC battery ended up in
							' the list, even if the assignment file sets it to True.
							If itWr.KombinierbarePvSpeicher Is Nothing OrElse itWr.KombinierbarePvSpeicher.Count = 0 Then
								itWr.WrMitPvSpeicher = False
							Else
								itWr.WrMitPvSpeicher = itzuordnung.WrMitPvSpeicher
							End If

						End If
					Next
				Next
			End If

		End If
		' These two steps run on every call, not only after loading, and the filtered result
		' replaces the cache.
		setzeArtikelRabattgruppe(Database_Wechselrichter)
		'Entferne die verstecken Artikel
		Database_Wechselrichter = reduziereWRDatabase(Database_Wechselrichter)
		Return Database_Wechselrichter
	End Function

	''' <summary>
	''' Lädt die Wechselrichter des Benutzers aus den Anwenderdaten.
	''' </summary>
	''' <remarks></remarks>
	Public Function getBenuterWRDatabase() As List(Of PVscout.Artikel.Wechselrichter)
		'Neue Liste erzeugen
		Dim lst As New List(Of PVscout.Artikel.Wechselrichter)
		Galnelio.Helper.XML.Serialisation(Of List(Of PVscout.Artikel.Wechselrichter)).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(False), lst, Galnelio.Helper.XML.enumSerialisationType.Standard, False)

		For Each it As Galnelio.Artikel.Wechselrichter In lst
			' Every inverter loaded from the user data is marked as the user's own article before
			' prices are applied.
			it.IstEigenerArtikel = True
		Next

		'Wenn es sich um asp handelt, dann werden die Artikel auf verfügbar/nicht verfügbar gesetzt, falls diese bestellt werden können.
		If ModStyleVerwaltung.PreiseUndVerfügbarkeitAktiv() = True Then
			SetzteVerfuegbarkeit(lst, True)
			SetNeuePreiseAusDb(lst, True)
		End If

		Return setzeArtikelRabattgruppe(reduziereWRDatabase(lst))

	End Function

	Private Function reduziereWRDatabase(p_lst As List(Of PVscout.Artikel.Wechselrichter)) As List(Of PVscout.Artikel.Wechselrichter)
		If p_lst Is Nothing Then Return p_lst
		' Stays Nothing when the input list is empty, so an empty list comes back as Nothing, not
		' as an empty list. getWechselrichterDatabase then stores Nothing and reloads on its next
		' call.
		Dim lReducedWr As List(Of PVscout.Artikel.Wechselrichter) = Nothing
		' Inverters with more than 9 MPP trackers are dropped; an inverter with exactly 9 is kept.
		Dim MaxAnzahlTracker As Object = 9
		For Each itWr As PVscout.Artikel.Wechselrichter In p_lst
			If lReducedWr Is Nothing Then lReducedWr = New List(Of PVscout.Artikel.Wechselrichter)
			If itWr.AnzahlMppTracker <= MaxAnzahlTracker Then
				lReducedWr.Add(itWr)
			End If
		Next
		Return lReducedWr
	End Function


	''' <summary>
	''' Lädt die Einstellungen des Benutzers.
	''' </summary>
	''' <remarks></remarks>
	Private Function EinstellungenEinlesen() As Boolean
		Dim oZuordnungsliste As Galnelio.PVGenerator.FilterPVModulListe

		'Erzeuge neue ApplicationSettings
		g_SettingsApplication = New Galnelio.Settings
		g_SettingsApplication.SetDefaultValues()
		g_SettingsApplication.ReadSettings()
		g_SettingsApplication.SaveSettings()

		If g_FarbeinstellungenDachzeichnung Is Nothing Then
			'Erzeuge ein neues Farbeinstellungsobjekt
			g_FarbeinstellungenDachzeichnung = New PVscout.Dachzeichnung.Farbeinstellungen()
		End If

		'Setzte alle Farben
		g_FarbeinstellungenDachzeichnung.setzeWerteAusSettings(g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrHoch, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandHoch, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNiedrig, g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrNiedrig, g_SettingsApplication.TexturSchraegdach, g_SettingsApplication.TexturVerwendenBeiSchraegdach, g_SettingsApplication.TexturFlachdach, g_SettingsApplication.TexturVerwendenBeiFlachdach)

		'####################### Lade das Zuordnungsarray ###########################
		If g_SettingsApplication.PVFilter Is Nothing Then Return True

		' Filters still held in the application settings are moved into the separate filter list.
		If g_SettingsApplication.PVFilter.HatHerstellerFilter OrElse g_SettingsApplication.PVFilter.HatModultypFilter OrElse g_SettingsApplication.PVFilter.HatLeistungFilter OrElse g_SettingsApplication.PVFilter.HatTechnologieFilter OrElse g_SettingsApplication.PVFilter.HatSonstigeFilter Then
			'Lade die Zuordnungsliste
			oZuordnungsliste = readListeFilterPVModule()

			'Ist die Zuordnungsliste nicht gesetzt, dann neu erzeugen
			If oZuordnungsliste Is Nothing Then
				oZuordnungsliste = New Galnelio.PVGenerator.FilterPVModulListe()
			End If

			'Filterelemente aus Einstellungsdatei
			oZuordnungsliste.setFilter("Willkommen an Galnelio.", g_SettingsApplication.PVFilter)
			' The settings entry is cleared once it has been added, so this move only happens
			' once. The filter file is written before the settings are saved.
			g_SettingsApplication.PVFilter = Nothing
			writeListeFiltePVModule(oZuordnungsliste)
			g_SettingsApplication.SaveSettings()
		End If

		' Always True, including when no filter list is set.
		Return True

	End Function

	''' <summary>
	''' Liest die Liste der Wunschwechselrichter aus den AnwenderDaten ein. 
	''' Die Liste ist eine Mischung aus den Namen der Hersteller aus der Database und denen aus den Dateien.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function readListeFilterWechselrichter() As Galnelio.PVGenerator.FilterWechselrichterListe

		Dim lstAnwenderdaten As Galnelio.PVGenerator.FilterWechselrichterListe = Nothing
		Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterWechselrichterListe).startDeSerialize(ModPfadangaben.getPfadAnwenderDatenInklDirectorySeparatorChar(True), lstAnwenderdaten, Galnelio.Helper.XML.enumSerialisationType.Standard, False)


		Dim lstFilterRetListe As Galnelio.PVGenerator.FilterWechselrichterListe = Nothing
		Galnelio.Helper.XML.Serialisation(Of Galnelio.PVGenerator.FilterWechselrichterListe).startDeSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), lstFilterRetListe, Galnelio.Helper.XML.enumSerialisationType.Standard, False)
		' Without database names, the user list is returned unchanged and may be Nothing.
		If lstFilterRetListe Is Nothing Then Return lstAnwenderdaten
		If lstFilterRetListe.getNamen Is Nothing Then Return lstAnwenderdaten
		If lstFilterRetListe.getNamen.Count <= 0 Then Return lstAnwenderdaten
		' Without a user list, the database list is returned.
		If lstAnwenderdaten Is Nothing OrElse lstAnwenderdaten.getNamen Is Nothing Then Return lstFilterRetListe

		For Each itDatabaseWr As String In lstFilterRetListe.getNamen
			Dim found As Boolean = False
			' Database names missing from the user list are merged into it, also when it is empty.
			If Not lstAnwenderdaten Is Nothing AndAlso Not lstAnwenderdaten.getNamen Is Nothing Then
				For Each itAnwenderWr As String In lstAnwenderdaten.getNamen
					If itDatabaseWr = itAnwenderWr Then
						found = True
						Exit For
					End If
				Next
				If found = False Then
					' Names the user list lacks are appended with the order number from the
					' database. Names already there keep their own order number.
					lstAnwenderdaten.add(itDatabaseWr, lstFilterRetListe.getReihenfolgeNr(itDatabaseWr))
				End If
			End If
		Next


		Return lstAnwenderdaten

	End Function

End Module
