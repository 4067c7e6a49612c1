' Builds the inputs for the multi-roof inverter layout search and provides related lookups from a
' shared module. UebergabeParamKombinationMehrereDaecher reads application settings, project
' values from g_projekt and the roof list, and fills a parameter object for the combination
' search. DCOptimierer picks one DC optimizer for a given inverter and PV module.
' getAuslegungsVarianteList maps inverter article numbers to layout variants. The remaining
' members report whether the project's layout background worker is running and total a load
' profile into monthly sums, with state coming from the globals g_SettingsApplication and
' g_projekt rather than from module fields.
Imports PVscout.Types
Imports Galnelio
Imports Galnelio.Typ
Imports PVscout.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Sprache
Imports PVscout.Dach
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Kabel
Imports Galnelio.Interface.Dachzeichnung
Imports Galnelio.Interface.Auslegung.MehrereDaecher.UebergabeParameter

Namespace Global
Partial Public Module ModPVscout


#Region "Datenbank"
#End Region


#Region "MehrereDächer"

	''' <summary>
	''' Returns a new parameter object for the multi-roof combination search; p_ModulvarianzAktiv
	''' only selects which roof list is stored in m_ListeDachInfo.
	''' </summary>
	Public Function UebergabeParamKombinationMehrereDaecher(p_ModulvarianzAktiv As Boolean) As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen

		' The imbalance threshold and phase-side flag come from the application settings unless
		' the standard-based limit is on, in which case the threshold becomes 4.6 and the flag
		' takes that setting's True result.
		Dim p_maximaleSchwelleACSchieflast As Double = CDbl(ACSchieflastSchwelle_kVA(g_SettingsApplication))
		Dim p_schieflastPhasenseitig_Ignorieren As Boolean = CheckPhasenseitigeSchieflast(g_SettingsApplication)
		If SchieflastGrenzeNachNorm(g_SettingsApplication) Then
			p_maximaleSchwelleACSchieflast = 4.6
			p_schieflastPhasenseitig_Ignorieren = SchieflastGrenzeNachNorm(g_SettingsApplication)
		End If

		' Total array power in watts is module count times module power summed over all roofs,
		' e.g. 50 modules of 400 W give 20000 W.
		Dim p_GesamtleistungWatt As Double = 0
		For Each p_DachInfo As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo In getDachInfoListe()
			p_GesamtleistungWatt += CDbl(p_DachInfo.AnzahlModule * p_DachInfo.IPVModul.Leistung)
		Next

		' Up to 20000 W, three equal module counts are allowed in the flat table; above that only
		' one, so 51 modules of 400 W (20400 W) reduce the limit to 1.
		Dim p_MaxAnzahlGleicherModulanzahlen As Integer = 3
		If p_GesamtleistungWatt > 20000 Then
			p_MaxAnzahlGleicherModulanzahlen = 1
		End If


		Dim p_Parameter_Kombinationen As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen
		p_Parameter_Kombinationen = New Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen

		p_Parameter_Kombinationen.m_AbWievielStringsProASKModulverteilerNotwendig = Nothing
		p_Parameter_Kombinationen.m_BeachteMaxAnzahlBeiHochskallieren = False
		p_Parameter_Kombinationen.m_Wechselrichter = Nothing
		p_Parameter_Kombinationen.m_FehlerSchwelle_Watt = 1000
		p_Parameter_Kombinationen.m_SofortPruefenWechselrichterResultate = True
		p_Parameter_Kombinationen.m_NurSymmetrischeVerschaltung = False
		p_Parameter_Kombinationen.m_ListeVonModulverteilern = CType(getElektrikIModulverteiler(), List(Of IModulverteiler))
		p_Parameter_Kombinationen.m_ListeVonVerbindern = CType(getElektrikIVerbindung(), List(Of IVerbindung))
		p_Parameter_Kombinationen.m_listeVonFreischaltern = CType(getElektrikIFreischalter(), List(Of IFreischalter))
		p_Parameter_Kombinationen.m_MaxAnzahlStrings = -1
		p_Parameter_Kombinationen.m_ErgebnisseSortieren = True
		p_Parameter_Kombinationen.m_NurGleicheModulanzahlen = False
		p_Parameter_Kombinationen.m_DetailAusgabe = False
		p_Parameter_Kombinationen.m_ListeVonKabeln = Nothing
		p_Parameter_Kombinationen.m_ListeVonSpeichern = Nothing
		p_Parameter_Kombinationen.m_ListeVonDCOptimierern = Nothing
		p_Parameter_Kombinationen.m_ListeVonZaehlern = Nothing
		p_Parameter_Kombinationen.m_listeVonStrangkoppelleitung = Nothing
		p_Parameter_Kombinationen.m_MinUeberdimensionierung_prozent = CDbl(getMinUeberdimensionierung_prozent())
		p_Parameter_Kombinationen.m_MaxUeberdimensionierung_prozent = CDbl(getMaxUeberdimensionierung_prozent())
		p_Parameter_Kombinationen.m_MaxAnschlussleistung_kW = CDbl(getMaxAnschlussleistung_kW())
		p_Parameter_Kombinationen.m_MaxWechselrichterLeistung_kW = CDbl(getMaxWechselrichterLeistung_kW())
		p_Parameter_Kombinationen.m_MinWechselrichterLeistung_kW = CDbl(getMinWechselrichterLeistung_kW())
		p_Parameter_Kombinationen.m_MaxAnzahlErgebnisse = 5000
		p_Parameter_Kombinationen.m_MaxAnzahlGleicherModulanzahlenInFlacherTabelle = p_MaxAnzahlGleicherModulanzahlen
		p_Parameter_Kombinationen.m_MaxAnzahlWechselrichterDesZweitenTypes = 5
		p_Parameter_Kombinationen.m_MaximaleSchwelleACSchieflast_kVA = p_maximaleSchwelleACSchieflast
		p_Parameter_Kombinationen.m_MaximaleSchwelleFuerEinPhasigeEinspeisung = 13.86
		' The value passed on is the negation of the local phase-side flag, so when the
		' standard-based limit sets that flag to True the search receives False.
		p_Parameter_Kombinationen.m_PhasenSchieflastACseitigignorieren = Not p_schieflastPhasenseitig_Ignorieren
		p_Parameter_Kombinationen.m_SymmetrischeEinspeisungErforderlich = False
		p_Parameter_Kombinationen.m_VorFilterOption = Galnelio.Auslegung.Module.Filter.VerschaltungsVorfilter.Nein
		p_Parameter_Kombinationen.m_WechselrichterHerstellerNichtMischen = Not WechselrichterHerstellerMischen()
		p_Parameter_Kombinationen.m_maximaleDifferenzZwischenLeistungsverhaeltnissen_prozent = 30
		p_Parameter_Kombinationen.m_ListeDachInfo = getDachInfoListeMitVarianz(p_ModulvarianzAktiv)
		p_Parameter_Kombinationen.m_wieVieleLeistungsverhaeltinsseSchlechter = 10
		p_Parameter_Kombinationen.m_Einspeisebegrenzung_prozent = CDbl(g_projekt.Einspeisebegrenzung_prozent)
		p_Parameter_Kombinationen.m_MaxAnzahlVonDreiUnterschiedlichenVerschaltungenUeberschreiten = True
		p_Parameter_Kombinationen.m_DachUebergreifendVerschalten = g_projekt.MehrereDaecher
		p_Parameter_Kombinationen.m_WechselrichterVorgegeben = False
		p_Parameter_Kombinationen.m_MultiThreadHochskallieren = True
		p_Parameter_Kombinationen.m_MaxAnazahlSchleifendurchlaeufe = 70000
		p_Parameter_Kombinationen.m_MaxAnzahlErgebnisseProFunktion = 50
		p_Parameter_Kombinationen.m_Einstrahlung_W_pro_qm = 1000
		p_Parameter_Kombinationen.m_minTemperatur_gradFuerLeerlauf = CDbl(getMinTemperaturModulUoc_grad())
		p_Parameter_Kombinationen.m_minTemperatur_gradFuerMpp = CDbl(getMinTemperaturModuluMpp_grad())
		p_Parameter_Kombinationen.m_maxTemperatur_grad = CDbl(getMaxTemperaturModul_grad())

		' Assigning to Object makes the following member accesses late-bound and resolved at run
		' time; m_Optionen must already be non-null here or the assignment throws.
		Dim p_Rueckgabe As Object = p_Parameter_Kombinationen
		p_Rueckgabe.m_Optionen.m_Vorauswahl = Nothing
		' The power ratio range defaults to 80 to 120 percent only when both bounds are still
		' zero; any nonzero bound is kept as it is.
		If p_Rueckgabe.m_MinLeistungsverhaeltnis_prozent = 0 AndAlso p_Rueckgabe.m_MaxLeistungsverhaeltnis_prozent = 0 Then
			p_Rueckgabe.m_MinLeistungsverhaeltnis_prozent = 80
			p_Rueckgabe.m_MaxLeistungsverhaeltnis_prozent = 120
		End If

		Return CType(p_Rueckgabe, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.UebergabeParameter_getKombinationen)

	End Function

	''' <summary>
	''' Welcher Auslegungsvariante gehören die Wechselrichter zu
	''' </summary>
	''' <param name="ListeWechselrichter">Liste einer Auslegung</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function getAuslegungsVarianteList(ListeWechselrichter As List(Of Wechselrichter)) As Dictionary(Of String, Galnelio.Auslegung.Enum.AuslegungsVariante)

		' Keyed by article number: the first inverter with a given number decides its variant and
		' later duplicates are skipped, so an empty list yields an empty dictionary.
		Dim dict As New Dictionary(Of String, Galnelio.Auslegung.Enum.AuslegungsVariante)

		For Each w In ListeWechselrichter
			If dict.ContainsKey(w.Artikelnummer) = False Then
				dict.Add(w.Artikelnummer, getAuslegungsVariante(w))
			End If
		Next

		Return dict

	End Function
#End Region
#Region "DC Optimierer"
	''' <summary>
	''' Findet die Option welche DC Optimierer beim Wechselrichter verwendet wird
	''' </summary>
	''' <param name="p_UebergabeParamerter_DCFSuche">Wechselrichter, PV-Modul und Liste der möglichen DC Optimierer</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function DCOptimierer(p_UebergabeParamerter_DCFSuche As Galnelio.Auslegung.UebergabeParameter.UebergabeParamerter_DCOptimierer) As Galnelio.Interface.Elektrik.IDCOptimierer

		' Stays Nothing when no candidate qualifies, and that is then returned to the caller.
		Dim p_gefundenDCOptimierer As Galnelio.Interface.Elektrik.IDCOptimierer = Nothing
		Dim p_gefundeneMinAnzahlModule As Integer

		If p_UebergabeParamerter_DCFSuche IsNot Nothing AndAlso p_UebergabeParamerter_DCFSuche.m_Wechselrichter IsNot Nothing Then
			' For inverters whose manufacturer matches one of the listed values, the article
			' lookup result is returned directly when it is not Nothing, before any checks on the
			' optimizer list or module; otherwise the normal search continues.
			If p_UebergabeParamerter_DCFSuche.m_Wechselrichter.Hersteller = "SMA" OrElse p_UebergabeParamerter_DCFSuche.m_Wechselrichter.Hersteller = "Fronius" OrElse p_UebergabeParamerter_DCFSuche.m_Wechselrichter.Hersteller = "" Then
				If ArtikelSuchen("") IsNot Nothing Then
					Return CType(ArtikelSuchen(""), Galnelio.Interface.Elektrik.IDCOptimierer)
				End If
			End If
		End If

		' Any missing input ends the search with Nothing.
		If p_UebergabeParamerter_DCFSuche Is Nothing Then Return p_gefundenDCOptimierer
		If p_UebergabeParamerter_DCFSuche.m_listeVonDCOptimierer Is Nothing Then Return p_gefundenDCOptimierer
		If p_UebergabeParamerter_DCFSuche.m_PVModul Is Nothing Then Return p_gefundenDCOptimierer
		If p_UebergabeParamerter_DCFSuche.m_Wechselrichter Is Nothing Then Return p_gefundenDCOptimierer

		For Each p_DCFSuche As Galnelio.Interface.Elektrik.IDCOptimierer In p_UebergabeParamerter_DCFSuche.m_listeVonDCOptimierer
			Dim p_gefundeneMaxAnzahlModule As Integer

			' Starting the minimum at Integer.MaxValue means an inverter with a phase count other
			' than 1 or 3 leaves it there, so the module-count condition below fails for every
			' candidate unless m_MinAnzahlModule is also Integer.MaxValue.
			p_gefundeneMinAnzahlModule = Integer.MaxValue
			p_gefundeneMaxAnzahlModule = Integer.MinValue

			If p_UebergabeParamerter_DCFSuche.m_Wechselrichter.AnzahlPhasen = 3 Then
				p_gefundeneMinAnzahlModule = p_DCFSuche.MinAnzahlModule_Dreiphasig
				p_gefundeneMaxAnzahlModule = p_DCFSuche.MaxAnzahlModule_Dreiphasig
			End If

			If p_UebergabeParamerter_DCFSuche.m_Wechselrichter.AnzahlPhasen = 1 Then
				p_gefundeneMinAnzahlModule = p_DCFSuche.MinAnzahlModule_Einphasig
				p_gefundeneMaxAnzahlModule = p_DCFSuche.MaxAnzahlModule_Einphasig
			End If

			' A candidate qualifies when module power and open-circuit voltage fit its input
			' limits, its output voltage does not exceed the inverter's maximum DC voltage, and
			' the requested minimum module count reaches its minimum for the inverter's phase
			' count; the first qualifying candidate is taken.
			If p_gefundenDCOptimierer Is Nothing Then
				If CDbl(p_UebergabeParamerter_DCFSuche.m_PVModul.Leistung) <= p_DCFSuche.MaxEingangsleistung_W AndAlso
				   CDbl(p_UebergabeParamerter_DCFSuche.m_PVModul.Uoc_V) <= p_DCFSuche.MaxEingangsspannung_V AndAlso
				   CDbl(p_UebergabeParamerter_DCFSuche.m_Wechselrichter.MaxDCSpannung) >= p_DCFSuche.MaxAusgangsspannung_V AndAlso
				   p_UebergabeParamerter_DCFSuche.m_MinAnzahlModule >= p_gefundeneMinAnzahlModule Then
					p_gefundenDCOptimierer = p_DCFSuche
				End If
			Else
				If CDbl(p_UebergabeParamerter_DCFSuche.m_PVModul.Leistung) <= p_DCFSuche.MaxEingangsleistung_W AndAlso
				   CDbl(p_UebergabeParamerter_DCFSuche.m_PVModul.Uoc_V) <= p_DCFSuche.MaxEingangsspannung_V AndAlso
				   CDbl(p_UebergabeParamerter_DCFSuche.m_Wechselrichter.MaxDCSpannung) >= p_DCFSuche.MaxAusgangsspannung_V AndAlso
				   p_UebergabeParamerter_DCFSuche.m_MinAnzahlModule >= p_gefundeneMinAnzahlModule Then

					' A later qualifying candidate replaces the current one if it needs fewer
					' modules, e.g. a minimum of 6 against 8; otherwise it replaces it only if
					' both its input power and input voltage limits are lower, so list order
					' decides ties.
					If p_UebergabeParamerter_DCFSuche.m_Wechselrichter.AnzahlPhasen = 3 Then
						If p_gefundenDCOptimierer.MinAnzahlModule_Dreiphasig > p_DCFSuche.MinAnzahlModule_Dreiphasig Then
							p_gefundenDCOptimierer = p_DCFSuche
						ElseIf p_gefundenDCOptimierer.MaxEingangsleistung_W > p_DCFSuche.MaxEingangsleistung_W AndAlso p_gefundenDCOptimierer.MaxEingangsspannung_V > p_DCFSuche.MaxEingangsspannung_V Then
							p_gefundenDCOptimierer = p_DCFSuche
						End If
					Else
						If p_gefundenDCOptimierer.MinAnzahlModule_Einphasig > p_DCFSuche.MinAnzahlModule_Einphasig Then
							p_gefundenDCOptimierer = p_DCFSuche
						ElseIf p_gefundenDCOptimierer.MaxEingangsleistung_W > p_DCFSuche.MaxEingangsleistung_W AndAlso p_gefundenDCOptimierer.MaxEingangsspannung_V > p_DCFSuche.MaxEingangsspannung_V Then
							p_gefundenDCOptimierer = p_DCFSuche
						End If
					End If

				End If
			End If
		Next

		Return p_gefundenDCOptimierer

	End Function

#End Region

#Region "Auslegungs Background Worker"

	Public Function auslegungsBackgroundWorker_Works() As Boolean

		' Without a worker, the layout counts as not running.
		If g_projekt.BackgroundWorker_Auslegung Is Nothing Then Return False

		Return g_projekt.BackgroundWorker_Auslegung.IsBusy

	End Function
#End Region


#Region "Fehlermeldung"

#End Region

#Region "Lastgang"

	''' <summary>
	''' Lastprofil des Projekts welches anschließend ausgewertet wird.
	''' Monatssumme!!
	''' </summary>
	''' <value>Monatssumme</value>
	''' <returns></returns>
	''' <remarks></remarks>
	Private ReadOnly Property Lastgang_Monatssumme_kW As Double()
		Get

			' Twelve slots, index 0 for January through 11 for December, all zero until filled.
			Dim gefundenerMonat(11) As Double

			' Any exception while reading or summing is swallowed, and the sums gathered up to
			' that point are returned.
			Try
				Dim p_Lastprofil As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data = CType(LastprofilAuslesen(True), Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
				' A missing profile returns twelve zeros.
				If p_Lastprofil Is Nothing Then
					Return gefundenerMonat
				End If

				' Each value is added to the slot of its timestamp's month, so values from the
				' same month in different years add together.
				For index = 0 To p_Lastprofil.Werte.Length - 1
					gefundenerMonat(p_Lastprofil.Werte(index).Zeitpunkt.Month - 1) = gefundenerMonat(p_Lastprofil.Werte(index).Zeitpunkt.Month - 1) + p_Lastprofil.Werte(index).Value_Watt_Strom
				Next

			Catch ex As Exception

			End Try

			Return gefundenerMonat

		End Get
	End Property


#End Region

End Module
End Namespace
