' Groups a roof's generator units into connected east-west mounted module fields, lays ground
' rails along each row of every field, and passes the rails and clamp counts on to the roof and
' the material list. erzeugeZusammenGefassteModulFelder links each unit to its left, right, upper
' and lower neighbours, then gathers linked units into groups and builds one field per group. The
' row and column properties later read those same neighbour links stored on the unit controls, so
' the linking must run before setzeGestellsystem or setzeGestellsystemInRoofelemente.
' setzeGestellsystem rebuilds the Schienen list, and setzeGestellsystemInRoofelemente then copies
' it into the roof elements and adds clamp and bracing counts to the totals already in the
' material list.
Imports System.Drawing
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Imports PVscout.Gestellsystem.MiveTro

Namespace MiveTro.Modulfeld
Public Class AufstaenderungOstWest
	Inherits PVscout.Gestellsystem.StatischesModulfeld

	''' <summary>
	''' Beinhaltet alle Teilstücke der Schiene.
	''' </summary>
	''' <remarks></remarks>
	Private m_Schienen As List(Of Rail)
	''' <summary>
	''' Created on first read, so callers never get Nothing; assigning Nothing through the setter
	''' just makes the next read create a new empty list.
	''' </summary>
	Public Property Schienen() As List(Of Rail)
		Get
			If m_Schienen Is Nothing Then
				m_Schienen = New List(Of Rail)
			End If
			Return m_Schienen
		End Get
		Set(ByVal value As List(Of Rail))
			m_Schienen = value
		End Set
	End Property

	''' <summary>
	''' Collects the generator unit of every module without duplicates, in the order of first
	''' appearance, so a unit shared by several modules is counted once.
	''' </summary>
	Public Overloads ReadOnly Property PVGeneratorEinheiten() As List(Of IGeneratorEinheit)
		Get
			Dim erg As New List(Of IGeneratorEinheit)
			For Each m As PVModul In PvModule
				If Not erg.Contains(m.PvGeneratorEinheit) Then erg.Add(m.PvGeneratorEinheit)
			Next
			Return erg
		End Get
	End Property

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Used when grouping builds one new field per connected group of units.
	''' </summary>
	Protected Sub New(ByVal p_Module As List(Of PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
		MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
	End Sub

	''' <summary>
	''' Es wurde beschlossen, die Module nicht zu verlängern. Das Modul liegt dann auf der Pfette auf und ragt über das Tragsystem hinunter.
	''' </summary>
	Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
		'Die Module sind wie vorgesehen Hochkant, die Verlängerung würde zulasten des oberen Abstandes gehen.
		'Es ist unvorteilhaft, wenn die Module gegen die längere Seite aufgeständert werden, da die Pfetten dann über 2 m zusammenhängend wären.
	End Sub

	Protected Overrides Function getHakenProQmTheoretisch() As Double
	End Function

	Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

	End Sub

	''' <summary>
	''' Clearing first keeps repeated calls from stacking a second set of rails on the first.
	''' </summary>
	Public Overrides Sub setzeGestellsystem()
		'Bestehende Schienen löschen
		Schienen.Clear()
		setzeBodenschienen()
	End Sub

	''' <summary>
	''' Supplies the rail width, spacing and effective module size that the rail layout reads.
	''' </summary>
	Overloads ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest
		Get
			Return DatenZeichnung.Gestellsystem
		End Get
	End Property

	''' <summary>
	''' Setzt die Bodenschiene beim Dialog
	''' </summary>
	''' <remarks></remarks>
	Protected Sub setzeBodenschienen()
		setzeBodenschienen(Gestellsystem.SchienenbreiteEindimensional_m, Gestellsystem.VertikalAbstand_m(False), RoofElemente, Skalierungsfaktor)
	End Sub

	''' <summary>
	''' Sortierte Liste, die für jede x-Koordinate die entsprechende Spalte der Module zurückliefert
	''' </summary>
	Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks() As SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))
		Get
			Dim erg As New SortedDictionary(Of Double, List(Of GeneratorEinheitSpalte))

			Dim controlsAmRand As New List(Of GeneratorEinheitControl)
			For Each g As GeneratorEinheitControl In PVGeneratorEinheiten
				If Not g.hatOberenNachbar Then controlsAmRand.Add(g)
			Next

			For Each g As GeneratorEinheitControl In controlsAmRand
				Dim spalte As New GeneratorEinheitSpalte(g)
				If Not erg.ContainsKey(spalte.X_Links_mm) Then erg.Add(spalte.X_Links_mm, New List(Of GeneratorEinheitSpalte))
				erg.Item(spalte.X_Links_mm).Add(spalte)
			Next
			Return erg
		End Get
	End Property

	''' <summary>
	''' Sortierte Liste, die für jede y-Koordinate die entsprechende Reihe der Module zurückliefert
	''' </summary>
	Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben() As SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))
		Get
			Dim erg As New SortedDictionary(Of Double, List(Of GeneratorEinheitReihe))

			Dim controlsAmRand As New List(Of IGeneratorEinheit)
			For Each g As GeneratorEinheitControl In PVGeneratorEinheiten
				If Not g.hatLinkenNachbar Then controlsAmRand.Add(g)
			Next

			For Each c As GeneratorEinheitControl In controlsAmRand
				Dim reihe As New GeneratorEinheitReihe(c)
				If Not erg.ContainsKey(reihe.Y_Oben_mm) Then erg.Add(reihe.Y_Oben_mm, New List(Of GeneratorEinheitReihe))
				erg.Item(reihe.Y_Oben_mm).Add(reihe)
			Next
			Return erg
		End Get
	End Property

	''' <summary>
	''' Appends to the existing rails without clearing them.
	''' </summary>
	Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As System.Collections.Generic.List(Of Rail), _
													 ByVal p_bfm As System.Collections.Generic.List(Of RafterPoint))
		Schienen.AddRange(p_schienen)
	End Sub

	''' <summary>
	''' Counts are added to the material list's existing totals, so several fields can be summed
	''' into the same list.
	''' </summary>
	Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
		r_roofElemente.ListeSchienen.AddRange(Schienen)

		Dim AnzahlMittelklemmen_St As Integer = 0
		Dim AnzahlEndklemmen_St As Integer = 0

		'Klemmen setzen
		For Each key As Double In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Keys
			For Each c As PvGeneratorEinheitReihe In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Item(key)
				' Per row, elements plus one middle clamps and two end clamps; a row of 3 elements
				' gives 4 middle clamps and 2 end clamps.
				AnzahlMittelklemmen_St += c.AnzahlElemente + 1
				AnzahlEndklemmen_St += 2
			Next
		Next
		r_bedarfsListe.AnzahlMittelklemmen_St = r_bedarfsListe.AnzahlMittelklemmen_St + AnzahlMittelklemmen_St

		' One of these items per distinct generator unit in the field.
		r_bedarfsListe.AnzahlDialogVertrebungAufstaenderung_St += PVGeneratorEinheiten.Count

		r_bedarfsListe.AnzahlEndklemmen_St += AnzahlEndklemmen_St
	End Sub

	''' <summary>
	''' Setzt die Bodenschiene beim Dialog
	''' </summary>
	''' <remarks></remarks>
	Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single, _
								   ByVal VertikalAbstand_m As Single, _
								   ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single)

		Dim zusammenhaengendeFelder As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))


		' A fifth of the effective upright module width in mm; a width of 1.0 m gives 200 mm.
		Dim trapezbreite_mm As Double = Gestellsystem.ModulAbmessungEffektiv_m(ModulausrichtungHochkant).Width / 5 * 1000
		For Each reihen In ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
			For Each reihe As PvGeneratorEinheitReihe In reihen
				Dim Y_Oben_mm As Double
				Dim Y_Unten_mm As Double

				' The upper rail sits one trapezbreite below the row's top edge. The lower rail
				' sits one trapezbreite plus the rail width above the bottom edge, so that the
				' rail's top-left corner ends up inside the row. With 200 mm and a 0.04 m rail, a
				' row from 0 to 1700 mm gets rails at 200 and 1460 mm.
				Y_Oben_mm = CDbl(reihe.Y_Oben_mm + trapezbreite_mm)
				Y_Unten_mm = CDbl(reihe.Y_Unten_mm - trapezbreite_mm - SchienenbreiteEindimensional_m * 1000)
				' Rows whose rail lines fall at exactly the same y share one key, so their spans
				' can be joined into continuous rails.
				If Not zusammenhaengendeFelder.ContainsKey(Y_Oben_mm) Then
					zusammenhaengendeFelder.Add(Y_Oben_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
				End If
				If Not zusammenhaengendeFelder.ContainsKey(Y_Unten_mm) Then
					zusammenhaengendeFelder.Add(Y_Unten_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
				End If
				' Each span reaches 100 mm past both ends of the row.
				zusammenhaengendeFelder(Y_Oben_mm).Add(New Galnelio.Dachzeichnung.Strecke(reihe.X_Links_mm - 100, reihe.X_Rechts_mm + 100))
				zusammenhaengendeFelder(Y_Unten_mm).Add(New Galnelio.Dachzeichnung.Strecke(reihe.X_Links_mm - 100, reihe.X_Rechts_mm + 100))

			Next
		Next


		For Each linie As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In zusammenhaengendeFelder
			' Strecke.bildeStrecken turns the spans gathered on one line into the pieces that each
			' become a rail.
			For Each feld As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(linie.Value)
				Dim schienenpunkt As PointF
				' Positions and lengths go from mm to cm by dividing by 10; the rail height goes
				' from m to cm, so 0.04 m gives 4 cm.
				schienenpunkt = New PointF((feld.Start / 10), (linie.Key / 10))
				Dim schienengroesse = New SizeF((feld.Laenge / 10), (SchienenbreiteEindimensional_m * 100))

				Dim schiene As New Rail(schienenpunkt, skalierungsFaktor, RoofElemente, schienengroesse, New List(Of Integer), enumArtDerSchiene.Bodenschiene)
				schiene.Selected = True
				Schienen.Add(schiene)
			Next

		Next


	End Sub

	''' <summary>
	''' Erzeugt aus den angegebenen Modulen möglichst wenige zusammengefasste Modulfelder
	''' </summary>
	''' <param name="p_ListeModule">Liste der Module, die zusammengefasst werden sollen</param>
	''' <param name="p_HochkantAbstandHorizontal_mm">Minimaler Abstand zwischen Modulen im Hochkantfeld in X-Richtung</param>
	''' <param name="p_HochkantAbstandVertikal_mm">Minimaler Abstand zwischen Modulen im Hochkantfeld in Y-Richtung</param>
	''' <param name="p_QuerAbstandHorizontal_mm">Minimaler Abstand zwischen Modulen im Querfeld in X-Richtung</param>
	''' <param name="p_QuerAbstandVertikal_mm">Minimaler Abstand zwischen Modulen im Querfeld in Y-Richtung</param>
	''' <param name="r_Dach">Dach, für das die Module zusammengefasst werden</param>
	''' <param name="p_EinrueckungMontageschieneProzent">Gibt die vorgesehene Einrückung in Prozent der modullänge ein</param>
	Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
		Dim ModuleFuerZusammengefassteFelder As New List(Of PVModul) 'Nur Module geben an, über welche GeneratorEinheit sie verfügen

		' Collects the modules that are not upright.
		For Each m As PVModul In p_ListeModule
			If Not m.Hochkant Then
				ModuleFuerZusammengefassteFelder.Add(m)
			End If
		Next
		' The units of all given modules are grouped, upright or not, each unit once.
		Dim pvGeneratorEinheiten As New List(Of GeneratorEinheitControl)
		For Each m As PVModul In p_ListeModule
			If Not pvGeneratorEinheiten.Contains(m.PvGeneratorEinheit) Then
				pvGeneratorEinheiten.Add(m.PvGeneratorEinheit)
			End If
		Next

		' The neighbour search receives only the Quer spacings.
		Dim erg As New List(Of IModulFeld)(erzeugeZusammenGefassteModulFelder(pvGeneratorEinheiten, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach))
		Return erg
	End Function

	Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
		Dim erg As New List(Of PVModul)
		For Each g As IGeneratorEinheit In feld
			For Each m In g.PV_Module
				If Not erg.Contains(m) Then erg.Add(m)
			Next
		Next
		Return erg
	End Function

	''' <summary>
	''' Fasst benachbarte Generatoreinheiten zu zusammenhängenden Modulfeldern zusammen.
	''' </summary>
	Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of GeneratorEinheitControl), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
		' Widens both gaps by 1 % so that rounding does not break a link; a 20 mm gap becomes 20.2
		' mm.
		Dim toleranzInProzent As Double = 0.01

		p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + toleranzInProzent)
		p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + toleranzInProzent)

		'Alle Nachbarschaftsbeziehungen löschen
		For Each g As GeneratorEinheitControl In pvGeneratorEinheiten
			g.LinkerNachbar = Nothing
			g.RechterNachbar = Nothing
			g.ObererNachbar = Nothing
			g.UntererNachbar = Nothing
		Next

		' Every ordered pair is tested, so each pair is checked from both sides. If B's edges do
		' not fall inside A's span, A's edges may still fall inside B's span in the reverse pass.
		' A side keeps only the last neighbour found, because a later match overwrites it.
		For Each g As GeneratorEinheitControl In pvGeneratorEinheiten
			Dim A_Links_mm As Single = CType(g, IGeneratorEinheit).Left_cm * 10
			Dim A_Rechts_mm As Single = CType(g, IGeneratorEinheit).Right_cm * 10
			Dim A_Oben_mm As Single = CType(g, IGeneratorEinheit).Top_cm * 10
			Dim A_Unten_mm As Single = CType(g, IGeneratorEinheit).Bottom_cm * 10
			For Each e As GeneratorEinheitControl In pvGeneratorEinheiten
				If g Is e Then Continue For
				Dim B_Links_mm As Single = CType(e, IGeneratorEinheit).Left_cm * 10
				Dim B_Rechts_mm As Single = CType(e, IGeneratorEinheit).Right_cm * 10
				Dim B_Oben_mm As Single = CType(e, IGeneratorEinheit).Top_cm * 10
				Dim B_Unten_mm As Single = CType(e, IGeneratorEinheit).Bottom_cm * 10

				'Prüfen auf linken Nachbarn
				If B_Rechts_mm + p_AbstandHorizontal_mm >= A_Links_mm AndAlso B_Rechts_mm < A_Links_mm Then
					If (B_Oben_mm >= A_Oben_mm AndAlso B_Oben_mm <= A_Unten_mm) OrElse (B_Unten_mm >= A_Oben_mm AndAlso B_Unten_mm <= A_Unten_mm) Then
						g.LinkerNachbar = e
						e.RechterNachbar = g
					End If
				End If

				'Prüfen auf rechten Nachbarn
				If B_Links_mm - p_AbstandHorizontal_mm <= A_Rechts_mm AndAlso B_Links_mm > A_Rechts_mm Then
					If (B_Oben_mm >= A_Oben_mm AndAlso B_Oben_mm <= A_Unten_mm) OrElse (B_Unten_mm >= A_Oben_mm AndAlso B_Unten_mm <= A_Unten_mm) Then
						g.RechterNachbar = e
						e.LinkerNachbar = g
					End If
				End If

				'Prüfen auf oberen Nachbarn
				If B_Unten_mm + p_AbstandVertikal_mm >= A_Oben_mm AndAlso B_Unten_mm < A_Oben_mm Then
					If (B_Links_mm >= A_Links_mm AndAlso B_Links_mm <= A_Rechts_mm) OrElse (B_Rechts_mm >= A_Links_mm AndAlso B_Rechts_mm <= A_Rechts_mm) Then
						g.ObererNachbar = e
						e.UntererNachbar = g
					End If
				End If

				'Prüfen auf unteren Nachbarn
				If B_Oben_mm - p_AbstandVertikal_mm <= A_Unten_mm AndAlso B_Oben_mm >= A_Unten_mm Then
					If (B_Links_mm >= A_Links_mm AndAlso B_Links_mm <= A_Rechts_mm) OrElse (B_Rechts_mm >= A_Links_mm AndAlso B_Rechts_mm <= A_Rechts_mm) Then
						g.UntererNachbar = e
						e.ObererNachbar = g
					End If
				End If

			Next
		Next

		Dim controls As New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)
		' With no units, the loop never runs and the function returns an empty list.
		Dim erg As List(Of IModulFeld) = New List(Of IModulFeld)
		' Each pass takes the first remaining unit, collects everything reachable from it and
		' removes those units, so the loop ends after at most one pass per unit.
		While controls.Count > 0
			Dim feld As New List(Of IGeneratorEinheit)
			' The flood fill follows only the links stored on each unit; because a side keeps a
			' single link, some connections are visible only from the other unit.
			feld = erzeugeZusammenhaengendesFeld(controls(0), feld)
			' Picks up units that point into the field even though the field does not point back
			' to them. Flood filling from each such unit continues until no unit connects any
			' more.
			Dim verbundeneEinheit = findeVerbundeneEinheit(controls, feld)
			While verbundeneEinheit IsNot Nothing
				feld = erzeugeZusammenhaengendesFeld(verbundeneEinheit, feld)
				verbundeneEinheit = findeVerbundeneEinheit(controls, feld)
			End While
			erg.Add(New MiveTro.Modulfeld.AufstaenderungOstWest(getModuleAusGeneratorEinheiten(feld), r_dach.RoofElemente1, r_dach.DatenZeichnung))
			'Elemente von der Liste entfernen
			For Each e In feld
				controls.Remove(e)
			Next
		End While
		Return erg
	End Function

	''' <summary>
	''' Returns the first unit outside the field whose left, right, upper or lower neighbour is
	''' already in the field, or Nothing when none remains.
	''' </summary>
	Private Shared Function findeVerbundeneEinheit(ByVal p_einheiten As List(Of IGeneratorEinheit), ByVal p_feld As List(Of IGeneratorEinheit)) As GeneratorEinheitControl
		Return p_einheiten.OfType(Of GeneratorEinheitControl)().FirstOrDefault(Function(e) Not p_feld.Contains(e) AndAlso (p_feld.Contains(e.LinkerNachbar) OrElse p_feld.Contains(e.RechterNachbar) OrElse p_feld.Contains(e.ObererNachbar) OrElse p_feld.Contains(e.UntererNachbar)))
	End Function


	''' <summary>
	''' Depth-first flood fill over the four neighbour links that fills and returns the same list it
	''' was given. Each neighbour is added before the recursion into it, so units already present
	''' stop cycles. The recursion depth grows with the length of a connected chain.
	''' </summary>
	Protected Shared Function erzeugeZusammenhaengendesFeld(ByVal pvGeneratoreinheit As GeneratorEinheitControl, ByVal p_ZusamemnHaengendeeinheiten As List(Of IGeneratorEinheit)) As List(Of IGeneratorEinheit)
		If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
		If pvGeneratoreinheit.hatLinkenNachbar Then
			Dim A As GeneratorEinheitControl = pvGeneratoreinheit.LinkerNachbar
			If Not p_ZusamemnHaengendeeinheiten.Contains(A) Then
				p_ZusamemnHaengendeeinheiten.Add(A)
				p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(A, p_ZusamemnHaengendeeinheiten)
			End If
		End If
		If pvGeneratoreinheit.hatRechtenNachbar Then
			Dim A As GeneratorEinheitControl = pvGeneratoreinheit.RechterNachbar
			If Not p_ZusamemnHaengendeeinheiten.Contains(A) Then
				p_ZusamemnHaengendeeinheiten.Add(A)
				p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(A, p_ZusamemnHaengendeeinheiten)
			End If
		End If
		If pvGeneratoreinheit.hatOberenNachbar Then
			Dim A As GeneratorEinheitControl = pvGeneratoreinheit.ObererNachbar
			If Not p_ZusamemnHaengendeeinheiten.Contains(A) Then
				p_ZusamemnHaengendeeinheiten.Add(A)
				p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(A, p_ZusamemnHaengendeeinheiten)
			End If
		End If
		If pvGeneratoreinheit.hatUnterenNachbar Then
			Dim A As GeneratorEinheitControl = pvGeneratoreinheit.UntererNachbar
			If Not p_ZusamemnHaengendeeinheiten.Contains(A) Then
				p_ZusamemnHaengendeeinheiten.Add(A)
				p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(A, p_ZusamemnHaengendeeinheiten)
			End If
		End If

		Return p_ZusamemnHaengendeeinheiten
	End Function


	''' <summary>
	''' Setzt die Bodenschiene beim Dialog
	''' </summary>
	''' <remarks></remarks>
	Private Function setzeBodenschienen(ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single, ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal skalierungsFaktor As Single) As List(Of Rail)
		Dim erg As New List(Of Rail)

		Dim zusammenhaengendeFelder As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
		Dim A_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
		For Each spalten As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
			Dim X_Links_mm As Double = spalten.Item(0).X_Links_mm - A_mm
			Dim X_Rechts_mm As Double = spalten.Item(0).X_Rechts_mm - A_mm
			For Each spalte As ModulSpalte In spalten
				X_Links_mm = findeKey(New List(Of Double)(zusammenhaengendeFelder.Keys), spalte.X_Links_mm - A_mm, 2)
				X_Rechts_mm = spalte.X_Rechts_mm - A_mm
				If Not zusammenhaengendeFelder.ContainsKey(X_Links_mm) Then zusammenhaengendeFelder.Add(X_Links_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
				If Not zusammenhaengendeFelder.ContainsKey(X_Rechts_mm) Then zusammenhaengendeFelder.Add(X_Rechts_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
				zusammenhaengendeFelder.Item(X_Links_mm).Add(New Galnelio.Dachzeichnung.Strecke(spalte.Y_Oben_mm, spalte.Y_Unten_mm))
				zusammenhaengendeFelder.Item(X_Rechts_mm).Add(New Galnelio.Dachzeichnung.Strecke(spalte.Y_Oben_mm, spalte.Y_Unten_mm))
			Next
		Next

		For Each linie As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In zusammenhaengendeFelder
			For Each feld As Galnelio.Dachzeichnung.Strecke In Galnelio.Dachzeichnung.Strecke.bildeStrecken(linie.Value)
				Dim schienenpunkt As PointF
				schienenpunkt = New PointF((linie.Key / 10), (feld.Start / 10))
				Dim schienengroesse = New SizeF(SchienenbreiteEindimensional_m * 100, (feld.Laenge / 10))

				Dim schiene As New Rail(schienenpunkt, skalierungsFaktor, RoofElemente, schienengroesse, New List(Of Integer), enumArtDerSchiene.Bodenschiene)
				schiene.Selected = True
				erg.Add(schiene)
			Next
		Next

		Return erg
	End Function

	Private Function findeKey(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
		Dim erg As Double = Double.MinValue
		For Each k As Double In p_Keys
			If Math.Abs(k - p_ref) <= p_tol Then
				erg = k
				Exit For
			End If
		Next
		If erg = Double.MinValue Then erg = p_ref
		Return erg
	End Function
End Class
End Namespace
