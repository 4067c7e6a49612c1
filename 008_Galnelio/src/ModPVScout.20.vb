' Keeps the project's location and load inputs in step with the main window and its location
' screen. setzeStandort creates or replaces the project's Standort, copies its wind and snow load
' zones into the project and resets the terrain category. setzeStandardStandort feeds it the
' settings' default ID when the screen has no usable location. The g_dlgMain_ handlers each store
' one changed value in g_projekt, some pass the project back to the location screen through the
' callback in p_func, and then refresh the window through makeGUI. While the shared flag load is
' True, values are still stored but the refreshes are skipped.
Imports Galnelio.DatenzugriffBasis
Imports Galnelio.Kontakt.Firma
Imports Galnelio.Standort.Standort
Imports Galnelio.Standort.Umgebung
Imports Galnelio.Standort.Koordinaten
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports Galnelio.Kontakt
Imports Galnelio.Kontakt.Projektdaten
Imports Microsoft.VisualBasic.ApplicationServices
Imports Galnelio.Lizenz.Lizenz
Imports Galnelio.Standort
Imports Galnelio.Lizenz
Imports Galnelio.Preisliste
Imports Galnelio.Konstruktionsdaten.Typen.Fertigteil.Fertigteil
Imports Galnelio.Konstruktionsdaten.Typen.Zulieferteil
Imports Galnelio.Modulblock
Imports Galnelio.Modultische
Imports Galnelio.Pvprofil
Imports Galnelio.Koordinaten
Imports Galnelio.Konstruktionsdaten.Typen.Preis
Imports Galnelio.Konstruktionsdaten.Typen.Netzanschlusspunkt
Imports Galnelio.Konstruktionsdaten.Typen.Stromzaehler
Imports Galnelio.Konstruktionsdaten.Typen.Anlagenart
Imports Galnelio.Wechselrichtersortierung
Imports Galnelio.Wirtschaftlichkeit
Imports Microsoft.Office
Imports Galnelio.Typ
Imports Galnelio.Typ.Dachaufbau
Imports Galnelio.Typ.Dachform
Imports Galnelio.Lastberechnung
Imports Galnelio.Lastberechnung.enums
Imports Galnelio.Verschattung
Imports System.Reflection
Imports Galnelio.Interface.Klassen
Imports Galnelio.PreisNorm
Imports Galnelio.Preisliste.Filter
Imports Galnelio.Dachzeichnung
Imports Galnelio.Datenspeicher
Imports Microsoft.Synchronization.Data.SqlServerCe
Imports Galnelio.Logging
Imports Galnelio.CAD
Imports Galnelio.Practices
Imports Galnelio.Konstruktionsdaten
Imports Galnelio.Konstruktionsdaten.Typen
Imports Galnelio.Konstruktionsdaten.Typen.Anlagenpaket.Anlagenpaket
Imports Galnelio.Konstruktionsdaten.Typen.Artikelkette.Artikelkette
Imports Galnelio.Konstruktionsdaten.Typen.Artikelzaehler
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Auslegung
Imports Galnelio.Auslegung.Elements
Imports Galnelio.Solarupdate
Imports System.Environment

Partial Public Module ModPVscout

#Region "Klassenvariablen"

	'''<summary>
	'''Variable die angibt, ob die Anwendung hochfährt. Nur so als Kompatibilitätsvariable.
	'''</summary>
	Friend load As Boolean

	''' <summary>
	''' Snow load zone parsed from the project's Standortdaten.Kennung. As a module field it keeps
	''' the last parsed value across calls, so a call whose Standortdaten is missing or has an empty
	''' Kennung rebuilds the location with the previous value, or with Nothing if none was ever
	''' parsed.
	''' </summary>
	Dim str_SLZ As String

#End Region

	''' <summary>
	''' Needs g_projekt to exist. With no location yet, a new one is built; otherwise it is replaced
	''' only if the complete location ID differs. Whenever a location is built, the project's wind
	''' and snow zones are copied from it and the terrain category is reset.
	''' </summary>
	Private Sub setzeStandort(ByVal p_kompletteStandortId As Object, ByVal func As Object, ByVal land As Object, ByVal p_filname As Object, ByVal p_lieferant As Object, ByVal p_refreshComboBox As Boolean)

		Dim Split As Array

		If g_projekt.Projektdaten Is Nothing Then
			g_projekt.Projektdaten = New Galnelio.Kontakt.Projektdaten()
		End If

		If g_projekt.Standort Is Nothing Then
			' A first location takes its wind and snow zones from the location data and the supplier
			' handed in, and the terrain category is reset to the default.
			g_projekt.Standort = New Galnelio.Standort.Standort(getStandortDatenpfad(), CStr(p_kompletteStandortId), CStr(p_filname), "UNREADABLE_VALUE", "UNREADABLE_VALUE")
			g_projekt.Standort.Lieferant = p_lieferant
			g_projekt.Windlastzone = g_projekt.Standort.Windlastzone
			g_projekt.Schneelastzone = g_projekt.Standort.Schneelastzone
			g_projekt.Gelaendekategorie = getDefaultGelaendekategorie()
		Else
			If g_projekt.Standortdaten IsNot Nothing Then
				If g_projekt.Standortdaten.Kennung <> String.Empty Then
					str_SLZ = g_projekt.Standortdaten.Kennung
					' Kennung must have at least three "_"-separated parts, or Split(2) throws.
					' For example "A_B_ C " splits into "A", "B" and " C ", and Trim leaves "C".
					Split = str_SLZ.Split("_"c)
					' Kennung holds the ID, the wind and the snow load zone separated by "_"; the third
					' part is taken as the snow load zone.
					str_SLZ = Split(2)
					str_SLZ = Trim(str_SLZ)
				End If
			End If

			' For the same ID, the current location, zones and terrain category stay unchanged.
			If CStr(p_kompletteStandortId) <> g_projekt.Standort.KompletteStandortId Then
				g_projekt.Standort = New Galnelio.Standort.Standort(getStandortDatenpfad(), CStr(p_kompletteStandortId), CStr(p_filname), str_SLZ, g_projekt.Firma.Land.Kuerzel)
				g_projekt.Windlastzone = g_projekt.Standort.Windlastzone
				g_projekt.Schneelastzone = g_projekt.Standort.Schneelastzone
				g_projekt.Gelaendekategorie = getDefaultGelaendekategorie()

				If g_projekt IsNot Nothing Then
					If g_projekt.Dachflaechen IsNot Nothing Then
						If g_projekt.Auslegung IsNot Nothing Then
							If g_projekt.Dachflaechen(0) IsNot Nothing Then
								' The user is asked only when a design and a first roof area
								' exist; answering Yes runs the design again for the new location.
								If ModMsgBox.MsgBox(PVscout.Sprache.Sprache.getText("UNREADABLE_TEXT"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, PVscout.Sprache.Sprache.getText("UNREADABLE_TITLE")) = MsgBoxResult.Yes Then
									aktualisiereAuslegung()
								End If
							End If
						End If
					End If
				End If
			End If

			' A supplier that is already set is kept.
			If g_projekt.Standort.Lieferant Is Nothing Then
				g_projekt.Standort.Lieferant = p_lieferant
			End If
		End If

		' Nothing is redrawn during start-up. Afterwards a redraw happens only when neither load
		' still holds Decimal.MinValue, which the code treats as not yet set.
		' aktualisiereLastberechnung then refreshes the window a second time.
		If Not load Then
			If g_projekt.Schneelast <> Decimal.MinValue Then
				If g_projekt.Windlast <> Decimal.MinValue Then
					makeGUI()
					aktualisiereLastberechnung()
				End If
			End If
		End If
	End Sub

	Private Sub g_dlgMain_UserStandort_schreibeWerteAufGui(ByVal sender As Object, ByVal p_func As Object)

		' Any exception from these steps is caught and dropped, so the handler always returns
		' normally.
		Try

			' A missing location, or one whose latitude, longitude and height are all zero, counts
			' as unset and is replaced by the default location before the screen is updated.
			If g_projekt.Standort Is Nothing OrElse (g_projekt.Standort.Breitengrad = 0 AndAlso g_projekt.Standort.Laengengrad = 0 AndAlso g_projekt.Standort.Hoehe = 0) Then
				setzeStandardStandort()
			End If

			HinweisStandortBerechnung(p_func, g_projekt, True)
		Catch ex As System.Exception
		End Try

	End Sub

	''' <summary>
	''' Answers the main window's query with the current start-up flag through the ByRef parameter.
	''' </summary>
	Private Sub g_dlgMain_isOnLoading(ByRef p_Value As Boolean)
		p_Value = load
	End Sub

	Private Sub g_dlgMain_LastChanged(ByVal sender As Object, ByVal p_Gelaendekategorie As Object, ByVal p_func As Object)

		' The new terrain category is written back to the location screen even while loading; only
		' the redraw is skipped.
		g_projekt.Gelaendekategorie = p_Gelaendekategorie
		HinweisStandortBerechnung(p_func, g_projekt, True)
		If load Then Exit Sub

		makeGUI()

	End Sub

	''' <summary>
	''' The distance is stored even during start-up; only the refresh waits until load is False.
	''' </summary>
	Private Sub g_dlgMain_StadtabstandChanged(ByVal p_Value As Double)

		g_projekt.Stadtabstand = CType(p_Value, Decimal)

		If load Then Exit Sub

		makeGUI()

	End Sub

	Private Sub g_dlgMain_KuestenabstandWechselnChanged(ByVal p_Value As Double)

		g_projekt.Kuestenabstand = CType(p_Value, Decimal)

		If load Then Exit Sub

		makeGUI()

	End Sub

	Private Sub g_dlgMain_TieflandWechselnChanged(ByVal sender As Object, ByVal p_Activated As Boolean)

		g_projekt.Tiefland = p_Activated

		If load Then Exit Sub

		makeGUI()

	End Sub

	Private Sub g_dlgMain_LasteingabeChanged(ByVal sender As Object, ByVal p_Activated As Boolean, ByVal p_Wind As Double, ByVal p_Schnee As Double)

		' Each comparison runs before its value is overwritten, so changed is True if the switch,
		' the snow load or the wind load differs. For example, the same switch and snow 1.2, but
		' wind 0.5 against a stored 0.6, gives True. Only then is the window redrawn.
		Dim changed As Boolean = (g_projekt.Useschneewindeingeben <> p_Activated)

		g_projekt.Useschneewindeingeben = p_Activated

		If Not changed Then changed = (g_projekt.Schneelast <> p_Schnee)

		g_projekt.Schneelast = CType(p_Schnee, Decimal)

		If Not changed Then changed = (g_projekt.Windlast <> p_Wind)

		g_projekt.Windlast = CType(p_Wind, Decimal)

		If load Then Exit Sub

		If changed Then makeGUI()

	End Sub

	Private Sub g_dlgMain_WindlastzoneChanged(ByVal sender As Object, ByVal p_Windlastzone As Object, ByVal p_func As Object)

		' The zone is stored and written back through p_func, and the redraw follows unless
		' loading; the snow zone handler below works the same way.
		g_projekt.Windlastzone = p_Windlastzone
		HinweisStandortBerechnung(p_func, g_projekt, True)

		If load Then Exit Sub

		makeGUI()

	End Sub

	Private Sub g_dlgMain_SchneelastzoneChanged(ByVal sender As Object, ByVal p_Schneelastzone As Object, ByVal p_func As Object)

		g_projekt.Schneelastzone = p_Schneelastzone
		HinweisStandortBerechnung(p_func, g_projekt, True)

		If load Then Exit Sub

		makeGUI()

	End Sub

	' The screen is drawn again with the project's new values.
	Private Sub makeGUI()
		If g_dlgMain IsNot Nothing Then g_dlgMain.Refresh()
	End Sub

	' After new loads the main window shows them (no separate load
	' computation is named in the code).
	Private Sub aktualisiereLastberechnung()
		makeGUI()
	End Sub

	' The design is run again for the new location.
	Private Sub aktualisiereAuslegung()
		StarteAuslegungExtern()
	End Sub

	' The project gets the settings' default location, from its first supplier's file; without
	' one (no location file found), with the supplier the location choice prefers, as getDefaultStandort gives it (saving writes the supplier).
	Private Sub setzeStandardStandort()
		Dim l_ID As String = g_SettingsApplication.DefaultStandortID
		Dim l_Lieferanten As List(Of Galnelio.Standort.Typ.Lieferant) = getLieferantenVonEinerKonplettenID(l_ID)
		Dim l_Lieferant As Galnelio.Standort.Typ.Lieferant = Galnelio.Standort.Typ.Lieferant.LIEFERANT_SELVOLOR
		If l_Lieferanten IsNot Nothing AndAlso l_Lieferanten.Count > 0 Then l_Lieferant = l_Lieferanten(0)
		' The file name is looked up from the ID and the chosen supplier, so the fallback supplier
		' also decides which location file is read.
		setzeStandort(l_ID, Nothing, Nothing, ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten(l_ID, l_Lieferant), l_Lieferant, True)
	End Sub

	' The location screen's callback writes the project's values back onto it.
	Private Sub HinweisStandortBerechnung(ByVal p_func As Object, ByVal p_Projekt As Projekt, ByVal p_refreshComboBox As Boolean)
		' Without a callback nothing happens. A p_func of any other type makes DirectCast throw
		' InvalidCastException.
		If p_func IsNot Nothing Then DirectCast(p_func, UserStandort.delegateSchreibeWerte).Invoke(p_Projekt, p_refreshComboBox)
	End Sub

End Module
