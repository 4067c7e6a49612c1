' Computes a wind gust pressure in kN/m² for a site and roof height. A basic wind speed is either
' given directly or built from return-period, direction, season and altitude factors; it is turned
' into a velocity pressure and scaled by terrain, roughness, orography and turbulence factors.
' Boenstaudruck_kNproqm is the one result: it adds three private terms, and at most one of them is
' non-zero, chosen by the terrain-influence flag and by whether the height is up to or above 50 m.
' Every getter recalculates from the current public properties, so changing a property after
' construction changes the next result, while the direction table is built once per instance.
Namespace Renvotro.Gestellsystem.WindlastBerechnungen
	Class BS_EN_1991_1_4_GB


#Region " Öffentliche Klasseneigenschaften "

		''' <summary>
		''' Sicherheitsbeiwert gegen Abheben.
		''' </summary>
		Public ReadOnly Property SicherheitsbeiwertAbheben() As Double
			Get
				Return 1.5
			End Get
		End Property

		''' <summary>
		''' Sicherheitsbeiwert gegen Verschieben.
		''' </summary>
		Public ReadOnly Property SicherheitsbeiwertVerschieben() As Double
			Get
				Return 1.5
			End Get
		End Property

		''' <summary>
		''' Entlastender Sicherheitsbeiwert für die ständigen Lasten.
		''' </summary>
		Public ReadOnly Property SicherheitsbeiwertStaendigeLasten() As Double
			Get
				Return 0.9
			End Get
		End Property

		''' <summary>
		''' Der Wert der Druckdifferenz, der als zugehöriger Winddruck für die Höhen-Bereiche ab- bzw. aufgenommen werden soll.
		''' Sicherheitsfaktoren sind bereits berücksichtigt.
		''' </summary>
		Public ReadOnly Property Boenstaudruck_kNproqm() As Double
			Get
				' Exactly one branch applies: without terrain influence only the first term is
				' used, with it the second for z ≤ 50 m or the third for z > 50 m. With default
				' inputs the first term gives 2.4 × 0.383 ≈ 0.92 kN/m².
				Return Me.BoenstaudruckOhneGelaendeeinfluss + Me.BoenstaudruckFuerGebaeudehoeheZKleinerGleich50mMitGelaendeeinfluss + Me.BoenstaudruckFuerGebaeudehoeheZGroesser50mMitGelaendeeinfluss
			End Get
		End Property

	''' <summary>
	''' Both constructors end here, so these assignments replace the property initializers; for
	''' example, the default Wiederkehrintervall becomes 50, not 25. Jahreszeitenfaktor and
	''' Windrichtung are not set here and keep 1 and 240.
	''' </summary>
	Public Sub New(ByVal p_KennzahlGelaendekategorie As Integer, ByVal p_KennzahlWindzone As Integer, ByVal p_StandorthoeheNHN_m As Double, ByVal p_DachhoeheInclAttikahoehe_m As Double,
			ByVal p_Wiederkehrintervall As Double, ByVal p_Topograhiefaktor As Double, ByVal p_GrundWertBasiswindgeschwindigkeitOhneHoeheneinfluss As Double, ByVal p_LiegtSignifikanterGelaendeeinflussVor As Boolean,
			ByVal p_Gelaendefaktor As Double, ByVal p_GelaendeKorrekturfaktorStadtgebiet As Double, ByVal p_Rauigkeitsfaktor As Double, ByVal p_RauigkeitsKorrekturfaktorStadtgebiet As Double,
			ByVal p_Turbulenzintensitaet As Double, ByVal p_TurbulenzKorrekturfaktorStadtgebiet As Double, ByVal p_Basiswindgeschwindigkeit As Double)
		Me.KennzahlGelaendekategorie = p_KennzahlGelaendekategorie
		Me.KennzahlWindzone = p_KennzahlWindzone
		Me.StandorthoeheNHN_m = p_StandorthoeheNHN_m
		Me.DachhoeheInclAttikahoehe_m = p_DachhoeheInclAttikahoehe_m
		Me.Wiederkehrintervall = p_Wiederkehrintervall
		Me.Topograhiefaktor = p_Topograhiefaktor
		Me.GrundWertBasiswindgeschwindigkeitOhneHoeheneinfluss = p_GrundWertBasiswindgeschwindigkeitOhneHoeheneinfluss
		Me.LiegtSignifikanterGelaendeeinflussVor = p_LiegtSignifikanterGelaendeeinflussVor
		Me.Gelaendefaktor = p_Gelaendefaktor
		Me.GelaendeKorrekturfaktorStadtgebiet = p_GelaendeKorrekturfaktorStadtgebiet
		Me.Rauigkeitsfaktor = p_Rauigkeitsfaktor
		Me.RauigkeitsKorrekturfaktorStadtgebiet = p_RauigkeitsKorrekturfaktorStadtgebiet
		Me.Turbulenzintensitaet = p_Turbulenzintensitaet
		Me.TurbulenzKorrekturfaktorStadtgebiet = p_TurbulenzKorrekturfaktorStadtgebiet
		Me.Basiswindgeschwindigkeit = p_Basiswindgeschwindigkeit
	End Sub
	Public Sub New()
		' Basiswindgeschwindigkeit 0 means the basic wind speed is derived. With return period 50,
		' direction 240 and altitude 0, every factor is 1, so the speed is the 25 m/s base value.
		Me.New(1, 1, 0, 0, 50, 1, 25, False, 2.4, 1, 1, 1, 1, 1, 0)
	End Sub

#End Region


#Region " Private Klasseneigenschaften "

	Public Property KennzahlGelaendekategorie() As Integer
	Public Property KennzahlWindzone() As Integer
	Public Property StandorthoeheNHN_m() As Double
	Public Property DachhoeheInclAttikahoehe_m() As Double
	Public Property Wiederkehrintervall As Double = 25
	Public Property Topograhiefaktor As Double = 1
	Public Property Basiswindgeschwindigkeit As Double = 0
	Public Property GrundWertBasiswindgeschwindigkeitOhneHoeheneinfluss As Double
	Public Property LiegtSignifikanterGelaendeeinflussVor As Boolean
	Public Property Gelaendefaktor As Double
	Public Property GelaendeKorrekturfaktorStadtgebiet As Double
	Public Property Rauigkeitsfaktor As Double
	Public Property RauigkeitsKorrekturfaktorStadtgebiet As Double
	Public Property Turbulenzintensitaet As Double
	Public Property TurbulenzKorrekturfaktorStadtgebiet As Double
	Public Property Jahreszeitenfaktor As Double = 1
	Public Property Windrichtung() As Integer = 240

#End Region


#Region " Private Berechnungen "

	Private Function getHoehenfaktor() As Double
		If Me.DachhoeheInclAttikahoehe_m <= 10 Then
			' Example: at 100 m altitude and a roof up to 10 m, the factor is 1 + 0.001 × 100 =
			' 1.1.
			Return 1 + 0.001 * Me.StandorthoeheNHN_m
		Else
			' Above 10 m the altitude term shrinks by (10/z)^0.2. At 100 m altitude and z = 80 m:
			' 1 + 0.1 × 0.66 ≈ 1.066.
			Return 1 + 0.001 * Me.StandorthoeheNHN_m * (10 / Me.DachhoeheInclAttikahoehe_m) ^ 0.2
		End If
	End Function

	Private Function getRichtungsfaktor() As Double
		' The lookups below throw for angles without a table key at or below them, so only 0 up to
		' but excluding 360 reach them; 360 reuses the table value for 0, and any other angle gets
		' a neutral 1.
		If (Me.Windrichtung >= 0) And (Me.Windrichtung < 360) Then
			Dim p_indKleinerVergleichswert As Integer = getKeyNiedrigerAlsVergleichswert(Me.Windrichtung)
			Dim p_indGroesserVergleichswert As Integer = getKeyHoeherAlsVergleichswert(Me.Windrichtung)
			' Linear interpolation between neighbouring 30° keys. Example: at 225°, the keys are
			' 210 (0.93) and 240 (1.0), giving 0.93 + 0.07/30 × 15 = 0.965. At an exact key such
			' as 240, the distance term is 0 and the table value is returned.
			Return Me.RichtungsfaktorMatrix.Item(p_indKleinerVergleichswert) + ((Me.RichtungsfaktorMatrix.Item(p_indGroesserVergleichswert) - Me.RichtungsfaktorMatrix.Item(p_indKleinerVergleichswert)) / (p_indGroesserVergleichswert - p_indKleinerVergleichswert)) * (Me.Windrichtung - p_indKleinerVergleichswert)
		ElseIf Me.Windrichtung = 360 Then
			Return 0.78
		Else
			Return 1
		End If
	End Function

	Private Function getWiederkehrfaktor() As Double
		' The numerator and denominator match when 1 − 1/T = 0.98, so T = 50 gives a factor of
		' exactly 1. T must be greater than 1 for both logarithms to be defined.
		Return ((1 - 0.2 * Math.Log(-Math.Log(1 - (1 / Me.Wiederkehrintervall)))) / (1 - 0.2 * Math.Log(-Math.Log(0.98)))) ^ 0.5
	End Function

	Private Function getBasiswindgeschwindigkeit_ms() As Double
		' A positive stored speed overrides the whole factor product below.
		If Me.Basiswindgeschwindigkeit > 0 Then Return Me.Basiswindgeschwindigkeit
		Return Me.getWiederkehrfaktor * Me.getRichtungsfaktor * Me.Jahreszeitenfaktor * Me.getHoehenfaktor * Me.GrundWertBasiswindgeschwindigkeitOhneHoeheneinfluss
	End Function

	Private Function getBasiswindgeschwindigkeitsdruck_kNqm() As Double
		' Above the 200 m limit the pressure is 0, so every gust pressure term becomes 0 as well.
		If Me.DachhoeheInclAttikahoehe_m > Me.getMaximalHoehe_m Then Return 0
		' 0.613 × v² gives N/m², and dividing by 1000 gives kN/m². At 25 m/s: 0.613 × 625 / 1000 ≈
		' 0.383 kN/m².
		Return 0.613 * Me.getBasiswindgeschwindigkeit_ms ^ 2 / 1000
	End Function

	Private Function getMittlereWindgewschwindigkeit() As Double
		If Me.DachhoeheInclAttikahoehe_m > Me.getMaximalHoehe_m Then Return 0
		' Mean wind speed as the product of the roughness, urban correction and orography factors
		' with the basic speed. It feeds only the term for heights above 50 m.
		Return Me.Rauigkeitsfaktor * Me.RauigkeitsKorrekturfaktorStadtgebiet * Me.Topograhiefaktor * Me.getBasiswindgeschwindigkeit_ms
	End Function

	Private Function getMaximalHoehe_m() As Double
		Return 200
	End Function

	Private Function IstStandortStadtgebiet() As Boolean
		' Categories 0 and 1 are not urban; every other code, including values outside 0 to 3,
		' counts as urban.
		If Me.KennzahlGelaendekategorie = 0 Then Return False
		If Me.KennzahlGelaendekategorie = 1 Then Return False
		Return True
	End Function

#End Region


#Region " Luftschichten-Ermittlung "

	Private ReadOnly Property BoenstaudruckOhneGelaendeeinfluss() As Double
		Get
			If Me.LiegtSignifikanterGelaendeeinflussVor Then Return 0
			Return Me.Gelaendefaktor * Me.GelaendeKorrekturfaktorStadtgebiet * Me.getBasiswindgeschwindigkeitsdruck_kNqm
		End Get
	End Property

	Private ReadOnly Property BoenstaudruckFuerGebaeudehoeheZKleinerGleich50mMitGelaendeeinfluss() As Double
		Get
			If Me.LiegtSignifikanterGelaendeeinflussVor AndAlso (Me.DachhoeheInclAttikahoehe_m <= 50) Then
				' The orography adjustment ((c + 0.6)/1.6)² equals 1 at c = 1; at c = 1.2 it gives
				' (1.8/1.6)² ≈ 1.27.
				Return Me.Gelaendefaktor * Me.GelaendeKorrekturfaktorStadtgebiet * (((Me.Topograhiefaktor + 0.6) / 1.6) ^ 2) * Me.getBasiswindgeschwindigkeitsdruck_kNqm
			Else
				Return 0
			End If
		End Get
	End Property

	Private ReadOnly Property BoenstaudruckFuerGebaeudehoeheZGroesser50mMitGelaendeeinfluss() As Double
		Get
			If Me.LiegtSignifikanterGelaendeeinflussVor AndAlso (Me.DachhoeheInclAttikahoehe_m > 50) Then
				' Turbulence-based peak factor (1 + 3·Iv·k/c)² applied to the pressure of the mean
				' wind speed. Topograhiefaktor is a divisor here, so it must not be 0.
				Return (1 + 3 * Me.Turbulenzintensitaet * Me.TurbulenzKorrekturfaktorStadtgebiet / Me.Topograhiefaktor) ^ 2 * 0.613 * Me.getMittlereWindgewschwindigkeit ^ 2 / 1000
			Else
				Return 0
			End If
		End Get
	End Property

#End Region


	Private Function getKeyNiedrigerAlsVergleichswert(ByVal p_vergleichsWert As Double) As Integer
		' Largest key not above the value; First throws if no key qualifies, as for negative
		' angles.
		Return (From RFM In Me.RichtungsfaktorMatrix
						Where (RFM.Key <= p_vergleichsWert)
						Order By (RFM.Key) Descending).Take(1).Select(Function(RFM) RFM.Key).First
	End Function

	Private Function getKeyHoeherAlsVergleichswert(ByVal p_vergleichsWert As Integer) As Integer
		Dim p_ind1 As Integer = (From RFM In Me.RichtungsfaktorMatrix
													Where (RFM.Key <= p_vergleichsWert)
													Order By (RFM.Key) Descending).Take(1).Select(Function(RFM) RFM.Key).First

		If p_ind1 <= p_vergleichsWert Then
			' Smallest key strictly above the value. For angles below 360 this always exists,
			' because 360 is in the table.
			Return (From RFM In Me.RichtungsfaktorMatrix
						Where (RFM.Key > p_vergleichsWert)
						Order By (RFM.Key)).Take(1).Select(Function(RFM) RFM.Key).First
		Else
			Return p_ind1
		End If
	End Function

	Private ReadOnly Property RichtungsfaktorMatrix() As Dictionary(Of Integer, Double)
		Get
			' The table is filled on first access only. Keys run in 30° steps, and both 0 and 360
			' hold 0.78, so interpolation near north wraps without a jump.
			If Me.m_RichtungsfaktorMatrix Is Nothing Then
				Me.m_RichtungsfaktorMatrix = New Dictionary(Of Integer, Double)
				Me.m_RichtungsfaktorMatrix.Add(0, 0.78)
				Me.m_RichtungsfaktorMatrix.Add(30, 0.73)
				Me.m_RichtungsfaktorMatrix.Add(60, 0.73)
				Me.m_RichtungsfaktorMatrix.Add(90, 0.74)
				Me.m_RichtungsfaktorMatrix.Add(120, 0.73)
				Me.m_RichtungsfaktorMatrix.Add(150, 0.8)
				Me.m_RichtungsfaktorMatrix.Add(180, 0.85)
				Me.m_RichtungsfaktorMatrix.Add(210, 0.93)
				Me.m_RichtungsfaktorMatrix.Add(240, 1)
				Me.m_RichtungsfaktorMatrix.Add(270, 0.99)
				Me.m_RichtungsfaktorMatrix.Add(300, 0.91)
				Me.m_RichtungsfaktorMatrix.Add(330, 0.82)
				Me.m_RichtungsfaktorMatrix.Add(360, 0.78)
			End If
			Return Me.m_RichtungsfaktorMatrix
		End Get
	End Property
	Private m_RichtungsfaktorMatrix As Dictionary(Of Integer, Double) = Nothing


	Public Shared Function getGelaendekategorieValue(ByVal p_Gelaendekategorie As Object, ByVal p_VerfeinerungGk As Object) As Integer
		' The Object argument is converted implicitly to the enum; each plain category and its _I
		' variant map to the same code.
		Dim p_gk As Galnelio.Standort.Typ.Gelaendekategorie = p_Gelaendekategorie
		Select Case p_gk
			Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_0, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_0_I
				Return 0
			Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_1, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_1_I
				Return 1
			Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_2_I
				Return 2
			Case Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_3, Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_GB_3_I
				Return 3
		End Select
		' Any category not listed falls back to code 1.
		Return 1
	End Function

End Class
End Namespace
