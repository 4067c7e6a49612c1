' Classifies an inverter (Wechselrichter) by joining its manufacturer, variant and designation
' into one string and comparing it against fixed lists of known models. The three list-based
' checks here return False for a missing inverter and otherwise need an exact match. IstKacoWR
' reports True when any of ten checks accepts the inverter. getAuslegungsVariante runs a longer
' chain of checks and maps the first one that accepts to an AuslegungsVariante value. Both chains
' share the SolarEdge, Sungrow and KACO checks, so editing those lists changes both results.
Imports SonnenertragLizenzierung.ClsSonnenertragLizenzierung
Imports PVscout.Database.MS_Access
Imports Galnelio.Interface.Shade3D.Shade3DAPI
Imports PVscout.Artikel
Imports PVscout.Speicher
Imports PVscout.Forms
Imports PVscout.Zaehlerschrank
Imports PVscout.Netzwerkplanung
Imports Galnelio.Auslegung
Imports Galnelio.Wechselrichter
Imports PVscout.Statik
Imports Galnelio
Imports System.Linq
Imports PVscout.Simulation
Imports PVscout.CrossSearchSDK
Imports Galnelio.Interface.Angebot
Imports Galnelio.Interface.Dachzeichnung
Imports Galnelio.Interface.Angebot.ToAngebotServican
Imports System.Data.Linq.SqlClient
Imports Galnelio.AngebotInterface.Speicherformat
Imports Galnelio.Geometrie3D.Collection
Imports PVscout.Database
Imports Galnelio.Auslegung.Enum
Imports Galnelio.Statik.Interface
Imports PVscout.Typ
Imports System.Security.Cryptography
Imports Galnelio.Shade3D
Imports Galnelio.Helper
Imports Galnelio.Wirtschaftlichkeit
Imports System.Runtime.CompilerServices
Imports PVscout.Angebot.Document
Imports HE_WEB_SCOUT
Imports PVscout.Statik.Collections
Imports PVscout.Form
Imports Galnelio.Drawing.Colors
Imports Galnelio.Interface.Frontend
Imports System.Reflection
Imports Galnelio.AngebotInterface
Imports PVscout.Angebot.Document.Components
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Interface.Dachzeichnung.Collection
Imports Infragistics.Win.UltraWinChart
Imports Infragistics.UltraChart.Resources
Imports Galnelio.Benachrichtigung
Imports Galnelio.Geometrie3D
Imports System.Globalization.CultureInfo
Imports PVScout.ClsPVScout
Imports Galnelio.WettertDatenSynthese
Imports Galnelio.Lastkopplung
Imports NOCT_Leistungs_Berechnung
Imports Galnelio.ConstructionPlanOverlayInterface
Imports Obrotor.Ballastberechnung

Partial Public Module ModPVscout

	''' <summary>
	''' True only when the inverter's joined "Hersteller, Variante, Bezeichnung" text equals one of
	''' three KACO SUPERMAX entries.
	''' </summary>
	Public Function IsKACOSUPWechselrichter(ByVal p_Wechselrichter As Wechselrichter) As Boolean
		' Guard so a missing inverter counts as unknown instead of failing on the property reads
		' below.
		If p_Wechselrichter Is Nothing Then
			Return False
		End If
		' The list is rebuilt on every call. Each entry is a full joined key, so any commas stored
		' inside the fields are simply part of the compared text.
		Dim liste As New List(Of String)
		liste.Add("KACO, SUPERMAX, NT5100 B20I-TL, 3-phasig, 5kW")
		liste.Add("KACO, SUPERMAX, NT8500 B20I-TL, 3-phasig, 8.5kW")
		liste.Add("KACO, SUPERMAX, NT9200 B20I-TL, 3-phasig, 9.2kW")
		' List.Contains uses ordinal, case-sensitive string equality, so spacing and case must
		' match exactly. VB's & turns a Nothing field into an empty string rather than failing.
		' Example: if the three fields join to "KACO, SUPERMAX, NT5100 B20I-TL, 3-phasig, 5kW" the
		' result is True, while the same text starting with "kaco" gives False.
		Return liste.Contains(p_Wechselrichter.Hersteller & ", " & p_Wechselrichter.Variante & ", " & p_Wechselrichter.Bezeichnung)
	End Function
	Public Function IsSUNGROWWechselrichter(ByVal p_Wechselrichter As Wechselrichter) As Boolean
		If p_Wechselrichter Is Nothing Then
			Return False
		End If
		' Same exact-match scheme as the KACO check. The Sungrow keys contain two spaces in "SG u
		' H", and the joined text must reproduce them.
		Dim liste As New List(Of String)
		liste.Add("Sungrow, 3-phasig, SG u  H, SG 10HURT, 10kW")
		liste.Add("Sungrow, 3-phasig, SG u  H, SG 6HURT, 6kW")
		liste.Add("Sungrow, 3-phasig, SG u  H, SG 8HURT, 8kW")
		Return liste.Contains(p_Wechselrichter.Hersteller & ", " & p_Wechselrichter.Variante & ", " & p_Wechselrichter.Bezeichnung)
	End Function
	Public Function IsSolarEdgePWechselrichter(ByVal p_Wechselrichter As Wechselrichter) As Boolean
		If p_Wechselrichter Is Nothing Then
			Return False
		End If
		' SE5000 appears twice because the key includes the variant part, so the SE_Ph_RV_1 and
		' SE_Ph_LV_1 forms are accepted as separate strings.
		Dim liste As New List(Of String)
		liste.Add("SolarEdge, 3-phasig, SE_Ph_RV_1, SE5000, 5kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_RV_1, SE10000, 10kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_RV_1, SE17000, 17kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_LV_1, SE3000, 3kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_LV_1, SE4000, 4kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_LV_1, SE5000, 5kW")
		liste.Add("SolarEdge, 3-phasig, SE_Ph_LV_1, SE6000, 6kW")
		Return liste.Contains(p_Wechselrichter.Hersteller & ", " & p_Wechselrichter.Variante & ", " & p_Wechselrichter.Bezeichnung)
	End Function
	''' <summary>
	''' NoInlining keeps the JIT from folding this method into its callers, so it stays a distinct
	''' call frame. Returns True as soon as any one of the checks below accepts the inverter,
	''' whatever its manufacturer.
	''' </summary>
	<MethodImplAttribute(MethodImplOptions.NoInlining)>
	Public Function IstKacoWR(ByVal p_Wechselrichter As Wechselrichter) As Boolean

		' ##### SolarEdge #####
		If IsSolarEdgePWechselrichter(p_Wechselrichter) Then 'Abfrage ob es sich um ein SolarEdge Wechselrichter handelt

			Return True
		End If
		' #### SolarEdge END ####
		' ###### SUNGROW ######
		If IsSUNGROWWechselrichter(p_Wechselrichter) Then 'Abfrage ob es sich um ein SunGrow Wechselrichter handelt

			Return True
		End If
		' #### SUNGROW END ####
		' ###### KACO NEW ENERGY ###### 
		If IsKACOSUPWechselrichter(p_Wechselrichter) Then 'Abfrage ob es sich um ein Kaco Wechselrichter handelt

			Return True
		End If
		' #### KACO NEW ENERGY END ####

		If IsMtpWr(p_Wechselrichter) Then 'Abfrage ob es sich um ein Mtp Wechselrichter handelt
			Return True
		End If
		If IsSMAWR(p_Wechselrichter) Then 'Abfrage ob es sich um ein SMA Wechselrichter handelt
			Return True
		End If
		If Is3Fase4000Wr(p_Wechselrichter) Then 'Abfrage ob es sich um ein AEG, XP 110 B1, 3-phasig, 11.1KW handelt
			Return True
		End If
		If Is1Fase3000UndAccuroWr(p_Wechselrichter) Then 'Abfrage ob es sich um ein AEG, XP 35 B, 1-phasig, 3.6KW handelt
			Return True
		End If
		If Is3Fase5000Wr(p_Wechselrichter) Then
			Return True
		End If

		If Is1Fase2000UndAccuroWr(p_Wechselrichter) Then
			Return True
		End If
		If Is1Fase2200Bis5000Wr(p_Wechselrichter) Then ' Abfrage ob es sich um ein Solectria PVI 2200 .. PVI 5000 handelt.
			Return True
		End If
		' Reached only when none of the ten checks accepted the inverter.
		Return False

	End Function
	''' <summary>
	''' Tests run in a fixed order and the first accepting check decides the result, so moving a
	''' check changes the variant for any inverter that two checks accept. Example: an inverter
	''' accepted by both IsKostalWR and IsSolarEdgePWechselrichter would get KOSTAL, because that
	''' test comes first.
	''' </summary>
	<MethodImplAttribute(MethodImplOptions.NoInlining)>
	Public Function getAuslegungsVariante(ByVal p_Wechselrichter As Wechselrichter) As AuslegungsVariante

		If IsFroniusSymoWExWR(p_Wechselrichter) Then
			Return AuslegungsVariante.Fronius_Symo_WEx
		End If
		If IsxtraINoneWR(p_Wechselrichter) Then
			Return AuslegungsVariante.xtraINone380vac
		End If
		If IsDiehlM151253WR(p_Wechselrichter) Then
			Return AuslegungsVariante.Diehl_M151253WR
		End If
		If IsBenningWR(p_Wechselrichter) Then
			Return AuslegungsVariante.BenningHP340HCI
		End If
		If Is1Fase1000Bis1800UndAccuroWr(p_Wechselrichter) Then
			Return AuslegungsVariante.Accuro_1200_1800_SolMaster
		End If
		' Three separate Kostal checks, at different positions in the chain, all map to the same
		' KOSTAL value.
		If IsKostalWR(p_Wechselrichter) Then
			Return AuslegungsVariante.KOSTAL
		End If
		If IsITMpowerWR(p_Wechselrichter) Then
			Return AuslegungsVariante.ITMpower
		End If
		If IsKostalWR2(p_Wechselrichter) Then
			Return AuslegungsVariante.KOSTAL
		End If
		If IsXtraflex22Wr(p_Wechselrichter) Then
			Return AuslegungsVariante.Xtraflex22
		End If

		' From here through Is1Fase2200Bis5000Wr the checks are the same ones IstKacoWR uses, in
		' the same order.
		If IsSolarEdgePWechselrichter(p_Wechselrichter) Then
			Return AuslegungsVariante.SolarEdge
		End If

		If IsSUNGROWWechselrichter(p_Wechselrichter) Then
			Return AuslegungsVariante.Sungrow
		End If

		If IsKACOSUPWechselrichter(p_Wechselrichter) Then
			Return AuslegungsVariante.KacoSupermax
		End If

		If IsMtpWr(p_Wechselrichter) Then
			Return AuslegungsVariante.Mtp
		End If

		If IsSMAWR(p_Wechselrichter) Then
			Return AuslegungsVariante.SMA
		End If

		If Is3Fase4000Wr(p_Wechselrichter) Then
			Return AuslegungsVariante.Aurion_4000
		End If

		If Is1Fase3000UndAccuroWr(p_Wechselrichter) Then
			Return AuslegungsVariante.Accuro_3000_SolMaster
		End If

		If Is3Fase5000Wr(p_Wechselrichter) Then
			Return AuslegungsVariante.XTRm
		End If

		If Is1Fase2000UndAccuroWr(p_Wechselrichter) Then
			Return AuslegungsVariante.Accuro_2000_SolMaster
		End If

		If Is1Fase2200Bis5000Wr(p_Wechselrichter) Then
			Return AuslegungsVariante.Solectria
		End If

		If IsViessmannVitovalorPV3WR(p_Wechselrichter) Then
			Return AuslegungsVariante.ViessmannVitovalorPV3
		End If
		If IsHPFuseNew(p_Wechselrichter) Then
			Return AuslegungsVariante.DiehlNewHP
		End If
		If IsKostalWR3(p_Wechselrichter) Then
			Return AuslegungsVariante.KOSTAL
		End If
		' With no match the caller gets Nothing, which for a value type such as an enum becomes
		' its zero or default value rather than a null reference.
		Return Nothing

	End Function

End Module
