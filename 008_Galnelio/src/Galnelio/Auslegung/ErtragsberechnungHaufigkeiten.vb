' Estimates the energy yield and performance ratio of PV inverter wirings (Verschaltung) and of
' combinations of them. It works from irradiance frequency lists and temperature lists that are
' looked up by tilt and azimuth. getErtrag_Verschaltung_kWh does the actual work: it gathers
' per-MPP-tracker module data, inverter efficiency curves and limits into parallel lists and hands
' them to the yield calculation. It then derives a module-weighted performance ratio and writes
' yield, specific yield and ratio back onto the wiring. Those stored values double as a cache, so
' later calls for the same wiring and damping mode return them directly. The specific-yield and
' performance-ratio functions all route through this method and then divide or weight its results.
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung.Data


Namespace Galnelio.Auslegung
Module ErtragsberechnungHaufigkeiten
	''' <summary>
	''' Module-wide flag, held as Object and converted with CBool, that is passed as the last
	''' argument of the yield calculation; every call of this module shares it.
	''' </summary>
	Private m_PvModulModell20Verwenden As Object = False

	''' <summary>
	''' Turns each inverter efficiency curve into one string: the input voltage, then every point as
	''' X,Y, each part closed by a pipe. A curve at 400 V with points (10, 92) and (50, 96) yields
	''' "400|10,92|50,96|". The list keeps the order of the curve array.
	''' </summary>
	Private Function getWRKennlinienListe(ByVal p_WR As Object) As List(Of String)
		Dim strRueck As New List(Of String)()

		For i = 0 To CType(p_WR, Wechselrichter).ArrWechselrichterWirkungsgradkurven.GetLength(0) - 1
			Dim strKen As String = String.Empty
			strKen = CType(p_WR, Wechselrichter).ArrWechselrichterWirkungsgradkurven(i).Eingangsspannung_V & "|"

			For j = 0 To CType(p_WR, Wechselrichter).ArrWechselrichterWirkungsgradkurven(i).arrPunkte.GetLength(0) - 1
				strKen += CType(p_WR, Wechselrichter).ArrWechselrichterWirkungsgradkurven(i).arrPunkte(j).X & "," & CType(p_WR, Wechselrichter).ArrWechselrichterWirkungsgradkurven(i).arrPunkte(j).Y & "|"
			Next

			strRueck.Add(strKen)
		Next
		Return strRueck
	End Function

	''' <summary>
	''' Maps a module's cell technology to the simulation enum; a missing module counts as
	''' monocrystalline, and any technology other than mono or poly becomes Unknown.
	''' </summary>
	Private Function wrap_celltechnologie(ByVal p_pvm As Object) As Berechnung.Elektrik.Simulation.Celltechnology
		If p_pvm Is Nothing Then
			Return Berechnung.Elektrik.Simulation.Celltechnology.Monocrystalline
		End If

		If (CType(p_pvm, Galnelio.Artikel.PVModul)).Technologie = Typ.Zellen.MONOKRISTALLIEN Then
			Return Berechnung.Elektrik.Simulation.Celltechnology.Monocrystalline
		ElseIf (CType(p_pvm, Galnelio.Artikel.PVModul)).Technologie = Typ.Zellen.POLYKRISTALLIEN Then
			Return Berechnung.Elektrik.Simulation.Celltechnology.Polycrystalline
		Else
			Return Berechnung.Elektrik.Simulation.Celltechnology.Unknown
		End If
	End Function

	''' <summary>
	''' Builds one cell-technology entry per MPP tracker of the wiring's inverter, in tracker index
	''' order, so it lines up with the other per-tracker lists passed to the yield calculation.
	''' </summary>
	Private Function wrap_celltechnologieList(ByVal p_Ver As Object) As List(Of Berechnung.Elektrik.Simulation.Celltechnology)
		Dim lstRueck As New List(Of Berechnung.Elektrik.Simulation.Celltechnology)()

		For i = 0 To CType(p_Ver, Verschaltung).Wechselrichter.AnzahlMppTracker - 1
			lstRueck.Add(wrap_celltechnologie(CType(CType(p_Ver, Verschaltung).getPVModulAnMPPT(i), Galnelio.Artikel.PVModul)))
		Next

		Return lstRueck
	End Function

	''' <summary>
	''' Berechnet uns liefert den Erwarteten Ertrag für eine Kombination an Verschaltungen zurück
	''' </summary>
	''' <param name="p_Kombination"></param>
	''' <param name="p_einstrahlungsHäufigkeiten"> Die Häufigkeiten der Einstrahlung in kWh_m² pro Ausrichtung und Neigung</param>
	''' <param name="p_Temperaturen">Die Temeraturheten der Einstrahlung pro Ausrichtung und Neigung</param>
	''' <returns></returns>
	Public Function getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(ByRef p_Kombination As Galnelio.Auslegung.Kombination.Data, p_einstrahlungsHäufigkeiten As Dictionary(Of String, List(Of Integer)), p_Temperaturen As Dictionary(Of String, List(Of Double)), p_mitDaempfung_Faktor As Double) As Double
		' Sums the yield of every wiring and divides by the combined PV power in kW; e.g. 9,500
		' kWh from 10,000 W gives 9,500 / 10 = 950 kWh per kW. Missing inputs give 0.
		Dim dblRueck As Double = 0

		If p_einstrahlungsHäufigkeiten Is Nothing Then
			Return 0
		End If

		If p_Temperaturen Is Nothing Then
			Return 0
		End If

		If p_Kombination Is Nothing Then
			Return 0
		End If

		' Each call also caches yield and performance ratio on the wiring, so this work is done
		' even when the power check below then returns 0.
		For i = 0 To p_Kombination.getVerschaltungen(False).Count - 1
			dblRueck += getErtrag_Verschaltung_kWh(p_Kombination.getVerschaltungen(False)(i), p_einstrahlungsHäufigkeiten, p_Temperaturen, p_mitDaempfung_Faktor)
		Next

		' Zero total PV power returns 0 instead of dividing by zero.
		If p_Kombination.getGesamtPVLeistung_W(False) = 0 Then
			Return 0
		End If
		Return dblRueck / (p_Kombination.getGesamtPVLeistung_W(False) / 1000)
	End Function

	''' <summary>
	''' Berechnet uns liefert den Erwarteten Ertrag für eine Verschaltung zurück
	''' </summary>
	''' <param name="p_Verschaltung"></param>
	''' <param name="p_einstrahlungsHäufigkeiten"> Die Häufigkeiten der Einstrahlung in kWh_m² pro Ausrichtung und Neigung</param>
	''' <param name="p_Temperaturen">Die Temeraturheten der Einstrahlung pro Ausrichtung und Neigung</param>
	''' <returns></returns>
	Public Function getSpezifischenErtrag_Verschaltung_kWh_Pro_kW(ByRef p_Verschaltung As Galnelio.Auslegung.Verschaltung, p_einstrahlungsHäufigkeiten As Dictionary(Of String, List(Of Integer)), p_Temperaturen As Dictionary(Of String, List(Of Double)), p_mitDaempfung_Faktor As Double) As Double
		' Same division as the combination version, but for one wiring; null inputs or zero PV
		' power return 0 before any yield is computed or cached.
		If p_einstrahlungsHäufigkeiten Is Nothing Then
			Return 0
		End If

		If p_Temperaturen Is Nothing Then
			Return 0
		End If

		If p_Verschaltung Is Nothing Then
			Return 0
		End If
		If p_Verschaltung.getGesamtPVLeistung_W(False) = 0 Then
			Return 0
		End If
		Return getErtrag_Verschaltung_kWh(p_Verschaltung, p_einstrahlungsHäufigkeiten, p_Temperaturen, p_mitDaempfung_Faktor) / (p_Verschaltung.getGesamtPVLeistung_W(False) / 1000)
	End Function
	''' <summary>
	''' Berechnet uns liefert den Erwarteten Ertrag für eine Verschaltung zurück
	''' </summary>
	''' <param name="p_Verschaltung"></param>
	''' <param name="p_einstrahlungsHaeufigkeiten"> Die Häufigkeiten der Einstrahlung in kWh_m² pro Ausrichtung und Neigung</param>
	''' <param name="p_Temperaturen">Die Temeraturheten der Einstrahlung pro Ausrichtung und Neigung</param>
	''' <returns></returns>
	Public Function getErtrag_Verschaltung_kWh(ByRef p_Verschaltung As Galnelio.Auslegung.Verschaltung, p_einstrahlungsHaeufigkeiten As Dictionary(Of String, List(Of Integer)), p_Temperaturen As Dictionary(Of String, List(Of Double)), p_mitDaempfung_Faktor As Double) As Double
		Dim dblRueck As Double = 0

		If p_einstrahlungsHaeufigkeiten Is Nothing Then
			Return 0
		End If

		If p_Temperaturen Is Nothing Then
			Return 0
		End If

		If p_Verschaltung Is Nothing Then
			Return 0
		End If

		dblRueck = 0

		Dim northOr360 = False
		Dim south = False

		If ModPVscout.g_projekt.Daecherliste IsNot Nothing AndAlso ModPVscout.g_projekt.Daecherliste.Count > 1 Then
			For Each dachObjectCircle In ModPVscout.g_projekt.Daecherliste
				If dachObjectCircle.Ausrichtung_grad < 320 AndAlso dachObjectCircle.Ausrichtung_grad > 220 Then
					northOr360 = True
				End If
				If dachObjectCircle.Ausrichtung_grad > 40 AndAlso dachObjectCircle.Ausrichtung_grad < 140 Then
					south = True
				End If
			Next
		End If

		' Cached results: the undamped yield is reused when the factor is at least 1, the damped
		' yield when it is below 1. A stored value of 0 forces a fresh calculation. The values are
		' written at the end of this method.
		If p_Verschaltung IsNot Nothing AndAlso p_Verschaltung.EnergieErtrag_kWh > 0 AndAlso p_mitDaempfung_Faktor >= 1 Then
			Return p_Verschaltung.EnergieErtrag_kWh
		ElseIf p_Verschaltung IsNot Nothing AndAlso p_Verschaltung.EnergieErtrag_Gedaempft_kWh > 0 AndAlso p_mitDaempfung_Faktor < 1 Then
			Return p_Verschaltung.EnergieErtrag_Gedaempft_kWh
		End If

		Dim lstCorrectedPVModuleCountWithPVModuleID As New List(Of String)()
		Dim strWRKennlinien As New List(Of String)()

		' Efficiency curves are serialised only when the inverter has some; otherwise the empty
		' list is passed on. If serialising fails, Nothing is passed instead.
		If CType(p_Verschaltung.Wechselrichter, Wechselrichter).ArrWechselrichterWirkungsgradkurven IsNot Nothing AndAlso CType(p_Verschaltung.Wechselrichter, Wechselrichter).ArrWechselrichterWirkungsgradkurven.GetLength(0) > 0 Then
			Try
				strWRKennlinien = getWRKennlinienListe(CType(p_Verschaltung.Wechselrichter, Wechselrichter))
			Catch ex As Exception
				Dim tmpEx = ex
				strWRKennlinien = Nothing
			End Try
		End If

		Dim mppTMPPIdcLst As New List(Of Double)()

		' The lists below are filled once per MPP tracker in the same order, so index i in every
		' list refers to tracker i; the yield calculation and the performance-ratio loop rely on
		' that alignment.
		Dim generatorenIstallationen_keep_empty_list As New List(Of Berechnung.Elektrik.Simulation.GeneratroInstallation)()
		Dim einstrahlungsHäufigkeiten As New List(Of List(Of Integer))()
		Dim temperaturen As New List(Of List(Of Double))()

		Dim lstUmpp As New List(Of Double)()
		Dim lstUoc As New List(Of Double)()
		Dim lstImpp As New List(Of Double)()
		Dim lstIsc As New List(Of Double)()

		Dim lstTkUmpp As New List(Of Double)()
		Dim lstTkUoc As New List(Of Double)()
		Dim lstTkImpp As New List(Of Double)()
		Dim lstTkIsc As New List(Of Double)()

		' Default values for the Euro and MPPT efficiency arguments; the Euro value is lowered
		' when the manufacturer text contains the substring tested below.
		Dim dblEtaEuro As Single = 0.14
		Dim dblEtaMPPT As Single = 0.03

		If CType(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Artikel.IArtikel).Hersteller.IndexOf("SMA") <> -1 Then
			dblEtaEuro = 0.09
		End If

		For mppt = 0 To p_Verschaltung.Wechselrichter.AnzahlMppTracker - 1

			' Encodes strings and modules per string, e.g. 2 strings of 12 modules become "2|12".
			lstCorrectedPVModuleCountWithPVModuleID.Add(p_Verschaltung.getStringsAmMPPT(mppt).ToString() & "|" & p_Verschaltung.getModuleProStringAmMPPT(mppt).ToString())

			' Maximum DC input current of this tracker.
			mppTMPPIdcLst.Add(CType(p_Verschaltung.Wechselrichter.getIdcMax_A(mppt), Double))

			'keine Dachflachen anhanden, darum zugriff nicht führbar
			generatorenIstallationen_keep_empty_list.Add(CType(Berechnung.Elektrik.Simulation.GeneratroInstallation.None, Berechnung.Elektrik.Simulation.GeneratroInstallation))
			'einstrahlungsHäufigkeiten
			If p_einstrahlungsHaeufigkeiten.ContainsKey(CStr(p_Verschaltung.getNeigungAnMPPT(mppt)) & "|" & CStr(p_Verschaltung.getAusrichtungAnMPPT(mppt))) Then
				einstrahlungsHäufigkeiten.Add(p_einstrahlungsHaeufigkeiten(CStr(p_Verschaltung.getNeigungAnMPPT(mppt)) & "|" & CStr(p_Verschaltung.getAusrichtungAnMPPT(mppt))))
			Else
				einstrahlungsHäufigkeiten.Add(New List(Of Integer))
			End If

			'temperaturen
			If p_Temperaturen.ContainsKey(CStr(p_Verschaltung.getNeigungAnMPPT(mppt)) & "|" & CStr(p_Verschaltung.getAusrichtungAnMPPT(mppt))) Then
				' Like the irradiance, a missing key still adds an empty list to keep tracker order.
				temperaturen.Add(p_Temperaturen(CStr(p_Verschaltung.getNeigungAnMPPT(mppt)) & "|" & CStr(p_Verschaltung.getAusrichtungAnMPPT(mppt))))
			Else
				temperaturen.Add(New List(Of Double))
			End If


			' A tracker without a module ends the method with False converted to 0. This happens
			' before anything is cached, so the next call computes again.
			If p_Verschaltung.getPVModulAnMPPT(mppt) Is Nothing Then
				Return False
			End If
			lstUmpp.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).Umpp_V, Double))
			lstUoc.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).Uoc_V, Double))
			lstImpp.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).Impp_A, Double))
			lstIsc.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).Isc_A, Double))

			lstTkUmpp.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).TK_Umpp_VproK, Double))
			lstTkUoc.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).TK_Uoc_VproK(), Double))
			lstTkImpp.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).TK_Impp_AproK, Double))
			lstTkIsc.Add(CType(p_Verschaltung.getPVModulAnMPPT(mppt).TK_Isc_AproK, Double))

			'Delta EDIS Diodenverlust
			If CType(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Artikel.IArtikel).Hersteller.IndexOf("Power-One") <> -1 Then
				dblEtaMPPT = 0
			End If
		Next

		dblRueck = 0

		' AC power limit is the maximum AC power times the wiring's percentage limit for this
		' damping factor; e.g. 10,000 VA at 70 % gives 7,000 VA.
		Dim PLimit_VA As Double = CType(p_Verschaltung.Wechselrichter.PacMax_VA, Double) * p_Verschaltung.getProzentualeBegrenzungDerAcLeistungBezogenAufDcLeistung(p_mitDaempfung_Faktor) / 100

		Dim rueckTrue As New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()
		Dim rueckFalse As New Galnelio.Ertragsberechnung.Zeitschritte.Rueckgabe()

		Try
			Dim strWRKennlinie As String = String.Empty
			Dim mitProFeld As Boolean = False

			' Inverter efficiency figures are converted from fractions to percent (×100) before
			' being passed in.
			rueckTrue = Berechnung.Elektrik.Ertrag.getErtrag_SiebzigProzentRegel(einstrahlungsHäufigkeiten, temperaturen, generatorenIstallationen_keep_empty_list, lstCorrectedPVModuleCountWithPVModuleID, CType(p_Verschaltung.Wechselrichter.PdcNenn_W, Double), CType(p_Verschaltung.Wechselrichter.getPdcMax_W(1D), Double), CType(p_Verschaltung.Wechselrichter.PacNenn_VA, Double),
																						strWRKennlinien,
																						CType(p_Verschaltung.Wechselrichter.EtaMax_Absolute * 100, Double), CType(p_Verschaltung.Wechselrichter.EtaEuro_Absolute * 100, Double),
																						CType(p_Verschaltung.Wechselrichter.UmppMin_V, Double), CType(p_Verschaltung.Wechselrichter.UmppMax_V, Double),
																						mppTMPPIdcLst,
																						lstUmpp, lstUoc, lstImpp, lstIsc, lstTkUmpp, lstTkUoc, lstTkImpp, lstTkIsc,
																						wrap_celltechnologieList(p_Verschaltung),
																						0.01, 0.01,
																						CDbl(dblEtaMPPT), CDbl(dblEtaEuro), 1, CType(PLimit_VA, Double), CDbl(p_Verschaltung.CosPhi_Eingestellt), False, strWRKennlinie, mitProFeld, CBool(m_PvModulModell20Verwenden))
		Catch exp As Exception
			' Errors are only written to the console; the method then carries on with the freshly
			' constructed result object.
			Console.WriteLine(exp.Message & vbCrLf & exp.StackTrace)
		End Try

		dblRueck += rueckTrue.Ertrag_kWh
		'------------------Performance Ratio-----------------------

		Dim list As New List(Of Double)()

		For i = 0 To rueckTrue.MppTErgebnis.Count - 1
			' Tracker yield is scaled from kWh to Wh as a Decimal for the ratio function, and the
			' result is scaled by 100 to percent. Index i is taken to match the tracker order of
			' the lists built above.
			Dim small As New Decimal(rueckTrue.MppTErgebnis(i).Ertrag_kWh * 1000)
			Dim val As Double = Berechnung.Elektrik.Performanceratio.getPerformanceRatio(small,
																		einstrahlungsHäufigkeiten(i).ToArray(),
																			p_Verschaltung.getAnzahlModuleAnMPPT(i),
																		   p_Verschaltung.getPVModulAnMPPT(i).ETA_STC_absolut,
																	   p_Verschaltung.getPVModulAnMPPT(i).Laenge_mm,
																	   p_Verschaltung.getPVModulAnMPPT(i).Breite_mm,
																	   1D
																		   ) * 100
			list.Add(val)
		Next
		Dim total As Double = 0.0

		' Weights each tracker's ratio by its module count and divides by all modules of the
		' wiring; e.g. 80 % on 10 modules and 90 % on 30 modules give (800 + 2700) / 40 = 87.5 %.
		For j = 0 To list.Count - 1
			total += list.Item(j) * p_Verschaltung.getAnzahlModuleAnMPPT(j)
		Next

		total = total / p_Verschaltung.ArrAnschlussklemmen.getAnzahlModule()
		' Results go to the damped or undamped fields by the same factor threshold as the cache
		' check at the top, so the two modes never overwrite each other.
		If p_mitDaempfung_Faktor < 1 Then
			p_Verschaltung.EnergieErtrag_Gedaempft_kWh = rueckTrue.Ertrag_kWh
			p_Verschaltung.EnergieErtragSpezifisch_Gedaempft_kWhProkWp = rueckTrue.Ertrag_kWh / (p_Verschaltung.getGesamtPVLeistung_W(False) / 1000)
			p_Verschaltung.PerformanceRatio_Gedaempft_prozent = total
		Else
			p_Verschaltung.EnergieErtrag_kWh = rueckTrue.Ertrag_kWh
			p_Verschaltung.EnergieErtragSpezifisch_kWhProkWp = rueckTrue.Ertrag_kWh / (p_Verschaltung.getGesamtPVLeistung_W(False) / 1000)
			p_Verschaltung.PerformanceRatio_prozent = total
		End If

		' Returns the total yield in kWh, not the specific yield.
		Return dblRueck
	End Function

	''' <summary>
	''' Berechnet uns die PerfomanceRation analog zu einer Kombination
	''' </summary>
	''' <param name="p_Kombination"></param>
	''' <param name="p_einstrahlungsHäufigkeiten"> Die Häufigkeiten der Einstrahlung in kWh_m² pro Ausrichtung und Neigung</param>
	''' <param name="p_Temperaturen">Die Temeraturheten der Einstrahlung pro Ausrichtung und Neigung</param>
	''' <returns></returns>
	Public Function getPerfomanceRation_Kombinaion_Prozent(ByRef p_Kombination As Galnelio.Auslegung.Kombination.Data, p_einstrahlungsHäufigkeiten As Dictionary(Of String, List(Of Integer)), p_Temperaturen As Dictionary(Of String, List(Of Double)), p_mitDaempfung_Faktor As Double) As Double
		' Module-weighted mean of each wiring's performance ratio. Each wiring's yield is
		' computed, or taken from cache, first so its ratio field is filled. Wirings without
		' modules are skipped. E.g. ratios of 85 % on 20 modules and 75 % on 20 modules give 80 %.
		' No modules at all return 0.
		Dim dblRueck As Double = 0

		If p_Kombination.getAnzahlPVModule(False) = 0 Then
			Return 0
		End If

		For i = 0 To p_Kombination.getVerschaltungen(False).Count - 1
			getErtrag_Verschaltung_kWh(p_Kombination.getVerschaltungen(False)(i), p_einstrahlungsHäufigkeiten, p_Temperaturen, p_mitDaempfung_Faktor)
			If p_Kombination.getVerschaltungen(False)(i).ArrAnschlussklemmen.getAnzahlModule() <> 0 Then
				If p_mitDaempfung_Faktor < 1 Then
					dblRueck += p_Kombination.getVerschaltungen(False)(i).PerformanceRatio_Gedaempft_prozent * (p_Kombination.getVerschaltungen(False)(i).ArrAnschlussklemmen.getAnzahlModule())
				Else
					dblRueck += p_Kombination.getVerschaltungen(False)(i).PerformanceRatio_prozent * (p_Kombination.getVerschaltungen(False)(i).ArrAnschlussklemmen.getAnzahlModule())
				End If
			End If
		Next

		Return dblRueck / (p_Kombination.getAnzahlPVModule(False))
	End Function


	''' <summary>
	''' Berechnet uns die PerfomanceRation analog zu einer Verschaltung
	''' </summary>
	''' <param name="p_Verschaltung"></param>
	''' <param name="p_einstrahlungsHäufigkeiten"> Die Häufigkeiten der Einstrahlung in kWh_m² pro Ausrichtung und Neigung</param>
	''' <param name="p_Temperaturen">Die Temeraturheten der Einstrahlung pro Ausrichtung und Neigung</param>
	''' <returns></returns>
	Public Function getPerfomanceRation_Verschaltung_Prozent(ByRef p_Verschaltung As Galnelio.Auslegung.Verschaltung, p_einstrahlungsHäufigkeiten As Dictionary(Of String, List(Of Integer)), p_Temperaturen As Dictionary(Of String, List(Of Double)), p_mitDaempfung_Faktor As Double) As Double
		' Fills the ratio fields through the yield calculation, then reads the field that matches
		' the damping mode; when the yield comes from cache, the ratio stored with it is returned
		' unchanged.
		getErtrag_Verschaltung_kWh(p_Verschaltung, p_einstrahlungsHäufigkeiten, p_Temperaturen, p_mitDaempfung_Faktor)
		If p_mitDaempfung_Faktor < 1 Then
			Return p_Verschaltung.PerformanceRatio_Gedaempft_prozent
		Else
			Return p_Verschaltung.PerformanceRatio_prozent
		End If
	End Function
End Module
End Namespace
