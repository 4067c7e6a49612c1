' Derives material counts for a two-layer mounting field from the rails, fixing points and modules
' that the base field holds, and chooses how the roof construction is split into a grid from the
' drawing data. setzeSchienenMontageSchiene builds mounting rails from the module rows or columns.
' It gathers one span per module group at each rail position, then passes each position's spans to
' SchieneNachDehungsfugeBauen with the system's expansion joint. The results are appended to the
' caller's list.
#Region "Imports"

Imports Galnelio.Dachzeichnung
Imports System.Linq
Imports Galnelio.Dachzeichnung.Controls

#End Region

Namespace elmenia.Modulfeld

	Partial Public Class Zweilagig
		Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "EigeneProperties"

		''' <summary>
		''' Liefert die Bilanz der Dachkonstruktion, die vom Gestellsystem benötigt wird. 
		''' </summary>
		Public ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
			Get

				If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
					Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
				Else
					If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
						Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
					Else
						Return getHorizontaleDk()
					End If
				End If
			End Get
		End Property

		''' <summary>
		''' liefert True, wenn die Dachkonstruktion nur in vertikaler Ausrichtung von Rastern aufgeteilt werden kann
		''' </summary>
		Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
			Get
				' True exactly when the getter above takes one of its getVertikaleDk branches.
				If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
					Return True
				Else
					Return DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
				End If
			End Get
		End Property

		''' <summary>
		''' Berechnet sich aus der Anzahl der Grund- bzw. Modulträger-Schienen
		''' </summary>
		Public ReadOnly Property anzahlEndklemmen As Integer
			Get
				' Two end clamps per mounting rail, independent of module count; 3 rails give 6.
				Return ModultraegerSchienen.Count * 2
			End Get
		End Property

		Public ReadOnly Property anzahlMittelklemmen As Integer
			Get
				Dim returnValue As Integer = 0

				' Landscape modules are counted along rows, portrait modules along columns. Each
				' gap between neighbours takes two clamps, so a row of 4 modules has 3 gaps and
				' yields 6, and a single module yields 0.
				If istModulLandscape Then
					For Each item In ModulReihenVonOben.Values
						For Each modulReihe In item
							returnValue += (modulReihe.ModuleDerReihe.Count - 1) * 2
						Next
					Next
				Else
					For Each item In ModulSpaltenVonLinks.Values
						For Each modulSpalte In item
							returnValue += (modulSpalte.PVModule.Count - 1) * 2
						Next
					Next
				End If

				Return returnValue
			End Get
		End Property

		Public ReadOnly Property anzahlBefestigungsmittel As Integer
			Get
				Dim defektePunkte As List(Of RafterPoint)
				' Only points whose hasError is set are counted, not all fixing points.
				defektePunkte = BefestigungsPunkte.FindAll(Function(item) item.hasError = True)
				Return defektePunkte.Count
			End Get
		End Property

		Public ReadOnly Property anzahlKreuzungspunkte As Integer
			Get
				Dim anzahl As Integer
				Dim LochReihen As List(Of Rail)

				For Each schiene In ModultraegerSchienen
					' Counts the base rails whose center equals this mounting rail's center
					' exactly, so the total is the number of matching mounting/base rail pairs.
					LochReihen = GrundSchienen.FindAll(Function(item) item.center = schiene.center)

					If LochReihen Is Nothing Then LochReihen = New List(Of Rail)

					anzahl += LochReihen.Count
				Next

				Return anzahl
			End Get
		End Property

		''' <summary>
		''' Bei kleiner Nordausrichtung ist es möglich, dass auch bei Hochkantmontage Modulhalter gesetzt werden müssen
		''' </summary>
		Public ReadOnly Property anzahlModulhalter As Integer
			Get
				Dim anzahl As Integer = 0
				' With no mounting rails the orientation defaults to horizontal. Modules without a
				' holder are counted only when module and rail orientation agree: landscape on
				' horizontal or portrait on vertical. Mixed cases return 0.
				Dim inLandscapeRichtung As Boolean = True

				If ModultraegerSchienen.Count > 0 Then
					inLandscapeRichtung = ModultraegerSchienen(0).istHorizontal()
				End If

				If istModulLandscape AndAlso inLandscapeRichtung Then
					For Each modul In PvModule
						If modul.hasModulhalter = False Then
							anzahl += 1
						End If
					Next
				ElseIf Not istModulLandscape AndAlso Not inLandscapeRichtung Then
					For Each modul In PvModule
						If modul.hasModulhalter = False Then
							anzahl += 1
						End If
					Next
				End If

				Return anzahl
			End Get
		End Property

		Public ReadOnly Property FehlerhafteModule As List(Of PVModul)
			Get
				' Builds a new list on every call, holding the modules whose HasError is set.
				Dim list As New List(Of PVModul)
				For Each modul In PvModule
					If modul.HasError Then list.Add(modul)
				Next
				Return list
			End Get
		End Property

#End Region

#Region "p_AbstandDK_cm"

		Private ReadOnly Property AbstandDK_cm As Double
			Get
				Dim returnValue As Double

				' With p_RasterAusrichtung and HochsickenAnzeigen the cross spacing is used,
				' otherwise the lengthwise one. BreiteDK_cm below swaps these inputs under the
				' same conditions.
				If p_RasterAusrichtung Then
					If DatenZeichnung.HochsickenAnzeigen Then
						returnValue = CM(DatenZeichnung.ausrichtung_quer_mm)
					Else
						returnValue = CM(DatenZeichnung.ausrichtung_laengs_mm)
					End If
				Else
					returnValue = CM(DatenZeichnung.ausrichtung_laengs_mm)
				End If

				Return returnValue
			End Get
		End Property

#End Region

#Region "p_BreiteDK_cm"

		Private ReadOnly Property BreiteDK_cm As Double
			Get
				Dim returnValue As Double

				If p_RasterAusrichtung Then
					If DatenZeichnung.HochsickenAnzeigen Then
						returnValue = CM(DatenZeichnung.breite_laengs_mm)
					Else
						returnValue = CM(DatenZeichnung.breite_quer_mm)
					End If
				Else
					returnValue = CM(DatenZeichnung.breite_quer_mm)
				End If

				Return returnValue
			End Get
		End Property

#End Region

#Region "SchienenSetzen"

		''' <summary>
		''' erzeugt die Schienen 
		''' </summary>
		Public Sub setzeSchienenMontageSchiene(
								  ByRef Schienen As List(Of Controls.Rail),
								  ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Controls.ModulSpalte)),
								  ModulReihenVonOben As SortedDictionary(Of Double, List(Of Controls.ModulReihe)),
								   ByVal EndklemmAbstand_m As Decimal,
								   ByVal Schienenbreite_m As Decimal,
								   ByVal skalierungsFaktor As Single,
								   ByVal RoofElemente As RoofElemente,
								   ByVal schienenrichtung_quer As Boolean,
								   ByVal p_toleranz_m As Decimal,
									 ByVal p_SchienenEinrueckungProzent As Double)

			'hier gilt natürlich das gleiche wie oben in der Funktion "setzeSchienenMontageModule"
			'mit dem Unterschied, dass die Positionen der (unteren) Schiene zwischen den oberen Modulen liegt

			If schienenrichtung_quer Then
				' SortedDictionary keys come out ascending, so rows are handled from the top Y
				' position down.
				Dim obererModulAbstandY As New List(Of Double)
				obererModulAbstandY.AddRange(ModulReihenVonOben.Keys)

				Dim SchienenFolgeOben As New Dictionary(Of Double, List(Of Strecke))

				' Each row gets a lower and an upper rail, each indented from its edge by the
				' given percentage of row height. Height 1000 mm at 25 % places them at Y+250 and
				' Y+750.
				For i As Integer = 0 To obererModulAbstandY.Count - 1
					For Each modulReihe In ModulReihenVonOben(obererModulAbstandY(i))
						' The rail span is the row length plus an end-clamp distance on each side
						' plus the tolerance, in metres scaled to mm. For 3000 mm, 0.02 m and 0.01
						' m: (0.04+0.01)*1000 = 50, giving 3050.
						Dim modullaenge As Double = modulReihe.Laenge_mm + Convert.ToDouble((EndklemmAbstand_m * 2 + p_toleranz_m) * 1000D)
						'unten
						Dim unten As Double = obererModulAbstandY(i) + modulReihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100
						'oben
						Dim oben As Double = obererModulAbstandY(i) + modulReihe.Hoehe_mm - modulReihe.Hoehe_mm * p_SchienenEinrueckungProzent / 100

						' Centring on the row's middle splits the extra length evenly. A row from
						' 0 to 3000 has its middle at 1500, so the span runs from -25 to 3025.
						Dim modulmitte As Double = (modulReihe.X_Links_mm + modulReihe.X_Rechts_mm) / 2
						Dim linkerPunkt As Double = modulmitte - modullaenge / 2
						Dim rechterPunkt As Double = linkerPunkt + modullaenge

						'eintragen unten
						If Not SchienenFolgeOben.ContainsKey(unten) Then SchienenFolgeOben.Add(unten, New List(Of Strecke))
						' Keys are exact Double positions. Rows whose edges land on the same Y
						' share one list, so their spans reach SchieneNachDehungsfugeBauen
						' together.
						SchienenFolgeOben(unten).Add(New Strecke(linkerPunkt, rechterPunkt))

						'eintragen oben
						If Not SchienenFolgeOben.ContainsKey(oben) Then SchienenFolgeOben.Add(oben, New List(Of Strecke))
						SchienenFolgeOben(oben).Add(New Strecke(linkerPunkt, rechterPunkt))
					Next
				Next

				For Each Eintrag In SchienenFolgeOben
					' The same expansion joint, width, scale and roof elements are used for every
					' position. The rails built are added after whatever Schienen already holds.
					Schienen.AddRange(SchieneNachDehungsfugeBauen(
									   Eintrag.Key,
									   Eintrag.Value,
						  Gestellsystem.Dehnungsfuge,
						  Schienenbreite_m,
						  skalierungsFaktor,
						  RoofElemente,
						  schienenrichtung_quer,
						  enumArtDerSchiene.Montageschiene))
				Next
			Else
				' Vertical rails: column keys are X positions in ascending order, and each column
				' gets a left and a right rail indented by the percentage of ElementBreite_mm.
				Dim seitlicherModulAbstandX As New List(Of Double)
				seitlicherModulAbstandX.AddRange(ModulSpaltenVonLinks.Keys)

				Dim SchienenFolgeLinks As New Dictionary(Of Double, List(Of Strecke))

				For i As Integer = 0 To seitlicherModulAbstandX.Count - 1
					For Each modulSpalte In ModulSpaltenVonLinks(seitlicherModulAbstandX(i))
						' Unlike the horizontal branch, no tolerance is added here. A 2000 mm
						' column with 0.02 m end-clamp distance gives a 2040 mm span.
						Dim modullaenge As Double = modulSpalte.Laenge_mm + Convert.ToDouble((EndklemmAbstand_m * 2) * 1000D)
						'links
						Dim links As Double = seitlicherModulAbstandX(i) + modulSpalte.ElementBreite_mm * p_SchienenEinrueckungProzent / 100
						'rechts
						Dim rechts As Double = seitlicherModulAbstandX(i) + modulSpalte.ElementBreite_mm - modulSpalte.ElementBreite_mm * p_SchienenEinrueckungProzent / 100
						' The span lies along Y, centred between the column's top and bottom,
						' although the variables keep the names linkerPunkt and rechterPunkt.
						Dim modulmitte As Double = (modulSpalte.Y_Oben_mm + modulSpalte.Y_Unten_mm) / 2
						Dim linkerPunkt As Double = modulmitte - modullaenge / 2
						Dim rechterPunkt As Double = linkerPunkt + modullaenge

						'eintragen links
						If Not SchienenFolgeLinks.ContainsKey(links) Then SchienenFolgeLinks.Add(links, New List(Of Strecke))
						SchienenFolgeLinks(links).Add(New Strecke(linkerPunkt, rechterPunkt))

						'eintragen rechts
						If Not SchienenFolgeLinks.ContainsKey(rechts) Then SchienenFolgeLinks.Add(rechts, New List(Of Strecke))
						SchienenFolgeLinks(rechts).Add(New Strecke(linkerPunkt, rechterPunkt))
					Next
				Next

				For Each Eintrag In SchienenFolgeLinks
					Schienen.AddRange(SchieneNachDehungsfugeBauen(
									   Eintrag.Key,
									   Eintrag.Value,
						  Gestellsystem.Dehnungsfuge,
						  Schienenbreite_m,
						  skalierungsFaktor,
						  RoofElemente,
						  schienenrichtung_quer,
						  enumArtDerSchiene.Montageschiene))
				Next
			End If

		End Sub

#End Region

	End Class

End Namespace
