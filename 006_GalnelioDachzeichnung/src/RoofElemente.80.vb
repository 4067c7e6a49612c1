' Chooses how the cable between two consecutive PV module junction boxes on a roof panel is drawn,
' for modules in portrait and in landscape position. The per-pair routines draw nothing
' themselves. Each one calls one Verbindung... routine, chosen by four things: whether
' Me.Dachflaeche points UNTEN, whether the two boxes share X or Y, whether they belong to the same
' string or side, and how the gap compares with module 1's size. The whole-feed routine sorts the
' feed's modules and creates the start cable. It then sends each neighbouring pair through the
' portrait pair routine, creates the end cable and refreshes the cable display once at the end.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports Galnelio.Helper.DrawingHelper3D
Imports Galnelio.Helper.PolygonHelper
Imports Galnelio.Verschattung
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Controls

#End Region

Partial Public Class RoofElemente
	Inherits System.Windows.Forms.Panel
	Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Methods"

	''' <summary>
	''' Picks one connection routine for two consecutive portrait modules and calls it at most once.
	''' Gap tests read only module 1's size; module 2 is just passed on.
	''' </summary>
	Private Sub kabelAuslegungsVarianteEinzelModuelHochkant(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_ModulAnschlussDose1 As PVModul, ByVal p_ModulAnschlussDose2 As PVModul, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
		''Einspeiseanschluss definieren:
		Dim _kabelAnlegeArt As enumAnlegeArtDesKabels
		Dim _AnschlussDoseModul1 As AnschlussDosePVModul
		Dim _AnschlussDosModul2 As AnschlussDosePVModul
		Dim _einspeiseAnschlussMinus As AnschlussDosePVModul
		Dim _einspeiseAnschlussPlus As AnschlussDosePVModul
		Dim _modulSpaltAbstand As Decimal
		Dim _punktLinieList As List(Of PVModul)

		' A Nothing box skips the pair without any cable, for example when the caller's lookup
		' yields Nothing.
		If p_AnschlussDoseModul1 Is Nothing OrElse p_AnschlussDoseModul2 Is Nothing Then
			Return
		End If

		_kabelAnlegeArt = p_AnlegeArtDesKabels

		' Roof direction UNTEN keeps the boxes as given; any other direction treats box 1 as the
		' minus pole and box 2 as the plus pole.
		If Me.Dachflaeche.IstRichtung(Richtung.UNTEN) Then
			_AnschlussDoseModul1 = p_AnschlussDoseModul1
			_AnschlussDosModul2 = p_AnschlussDoseModul2

			' Vertically stacked boxes are compared against module 1's sizeInMM.Height plus
			' Size.Height. Example: with a sum of 1700, |dY| 2000 routes the cable over the
			' module, while |dY| 1700 is not strictly greater and gets a vertical run.
			If _AnschlussDoseModul1.Location.X = _AnschlussDosModul2.Location.X Then
				''Module liegen senkrecht übereinander
				''Prüfe: Abstand größer als die Modulhöhe?
				If Math.Abs(_AnschlussDoseModul1.Location.Y - _AnschlussDosModul2.Location.Y) > p_ModulAnschlussDose1.sizeInMM.Height + p_ModulAnschlussDose1.Size.Height Then
					Me.VerbindungUeberModulErzeugen(_AnschlussDoseModul1, _AnschlussDosModul2, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, True)
				Else
					''Zeichne senkrechtes Kabel zwischen Minus und Plus-Pol
					Me.VerbindungZwischenMinusUndPlusPolErzeugenSenkrechteDarstellung(_AnschlussDoseModul1, _AnschlussDosModul2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt)
				End If
			ElseIf _AnschlussDoseModul1.Location.Y <> _AnschlussDosModul2.Location.Y Then
				' X and Y both differ, so the boxes are diagonal neighbours and the cable always
				' goes over the module.
				Me.VerbindungUeberModulErzeugen(_AnschlussDoseModul1, _AnschlussDosModul2, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, True)
			ElseIf _AnschlussDoseModul1.Location.X <= _AnschlussDosModul2.Location.X Then
				' From here on Y is equal. If box 1 is left of box 2 or level with it, the
				' horizontal left-to-right run is used without checking the string.
				Me.VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonLinksNachRechts(_AnschlussDoseModul1, _AnschlussDosModul2, _kabelAnlegeArt)
			ElseIf Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2) Then
				' Box 1 is right of box 2: the same string gives a straight line, otherwise a
				' mirrored L.
				Me.VerbindungZwischenMinusUndPlusPolAlsGeradeLinieErzeugen(_AnschlussDoseModul1, _AnschlussDosModul2, _kabelAnlegeArt)
			Else
				Me.VerbindungGespiegeltesLErzeugen(_AnschlussDoseModul1, _AnschlussDosModul2, _kabelAnlegeArt)
			End If
		Else
			_einspeiseAnschlussMinus = p_AnschlussDoseModul1
			_einspeiseAnschlussPlus = p_AnschlussDoseModul2

			' In the same row, the gap test subtracts module 1's width sum from |dX| and compares
			' the absolute result with 300, so a spacing much smaller than the sum also triggers
			' the over-module route. Example with a sum of 1650: |dX| 2000 gives 350 (over the
			' module), 1800 gives 150 (direct connection), 1000 gives 650 (over the module).
			If _einspeiseAnschlussMinus.Location.Y = _einspeiseAnschlussPlus.Location.Y Then
				''Module liegen in einer Reihe
				If _einspeiseAnschlussMinus.Location.X > _einspeiseAnschlussPlus.Location.X Then
					''Prüfe: Abstand zwischen den Modulen >/< als 300mm ?
					If Math.Abs(Math.Abs(_einspeiseAnschlussMinus.Location.X - _einspeiseAnschlussPlus.Location.X) - (p_ModulAnschlussDose1.sizeInMM.Width + p_ModulAnschlussDose1.Size.Width)) > 300 Then
						''Abstand ist > 300mm
						Me.VerbindungUeberModulErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, True)
					ElseIf Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2) Then
						' Minus is right of plus within the 300 tolerance: the same string gives a
						' straight line, a different string gives a mirrored L.
						Me.VerbindungZwischenMinusUndPlusPolAlsGeradeLinieErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
					Else
						Me.VerbindungGespiegeltesLErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
					End If
				Else
					''Prüfe: Abstand zwischen den Modulen >/< als 300mm ?
					If Math.Abs(Math.Abs(_einspeiseAnschlussMinus.Location.X - _einspeiseAnschlussPlus.Location.X) - (p_ModulAnschlussDose1.sizeInMM.Width + p_ModulAnschlussDose1.Size.Width)) > 300 Then
						''Abstand ist > 300mm
						Me.VerbindungUeberModulErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, True)
					Else
						' Minus is left of or level with plus within the tolerance: horizontal
						' run, with no string check.
						Me.VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonLinksNachRechts(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
					End If
				End If
			ElseIf _einspeiseAnschlussMinus.Location.X <> _einspeiseAnschlussPlus.Location.X Then
				' Different X and different Y mean a diagonal pair, so the cable is routed over
				' the module.
				Me.VerbindungUeberModulErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, True)
			Else
				''Abstand zwischen den beiden
				''Modul-Spalten feststellen:
				_modulSpaltAbstand = Math.Abs(_einspeiseAnschlussMinus.AnschlussPunkt.Y - _einspeiseAnschlussPlus.AnschlussPunkt.Y)

				' Same X, different Y. The feed is found by the minus box's Name, and its modules
				' are sorted together with their line information. The list only matters when box
				' 1 has no cable yet.
				_punktLinieList = getModuleEinesStrangsSortiert(Me.GetEinspeisung(_einspeiseAnschlussMinus.Name).ModuleMitLiniendarstellung, Me.GetEinspeisung(_einspeiseAnschlussMinus.Name).AnschlussDosen)

				' If box 1 already has a cable, the cable found by its Tag decides the shape:
				' Linie gives a line and any other form gives an arc. Both calls receive the
				' absolute Y difference of the connection points.
				If p_AnschlussDoseModul1.HatKabel Then
					If Me.getKabelUeberID(p_AnschlussDoseModul1.Tag).FormDesKabels = enumFormDesKabels.Linie Then
						Me.VerbindungMitAbstandErzeugenLinie(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _modulSpaltAbstand, _kabelAnlegeArt)
					Else
						Me.VerbindungMitAbstandErzeugenBogen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _modulSpaltAbstand, _kabelAnlegeArt)
					End If
				ElseIf getModulMitKleinstemXWertAusListe(_punktLinieList).Location.X = p_ModulAnschlussDose1.Location.X Then
					' Without a cable, module 1 sharing X with the smallest-X module of the sorted
					' string gets an arc; every other column gets a line.
					Me.VerbindungMitAbstandErzeugenBogen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _modulSpaltAbstand, _kabelAnlegeArt)
				Else
					Me.VerbindungMitAbstandErzeugenLinie(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, Me.istModulAnschlussGleicherStrang(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _modulSpaltAbstand, _kabelAnlegeArt)
				End If
			End If
		End If

	End Sub

	#Region "alte variantendarstellung"
	''' <summary>
	''' Lays out the cables for a whole feed in portrait position. verteilung is typed Object, so
	''' ModuleMitLiniendarstellung and AnschlussDosen are read late-bound and fail only at run time
	''' if the object lacks them.
	''' </summary>
	Private Sub KabelAuslegungsVarianteModuleHochkant(ByVal verteilung As Object)
		'Deklaration
		''Sortierte Liste
		Dim _PVModuleListeOriginal As List(Of PVModul)

		''Laufvarible
		Dim i As Integer
		''Endverlaufsvariabel
		Dim iEnde As Integer
		''Modul mit kleinster bzw. größter Fortlaufender Nummer je Strang
		Dim _modulItem As PVModul

		Dim _AnschlussDose1 As AnschlussDosePVModul
		Dim _AnschlussDose2 As AnschlussDosePVModul

		'sortiert die Module der Einspeisung (mit Linieninformationen)
		_PVModuleListeOriginal = getModuleEinesStrangsSortiert(verteilung.ModuleMitLiniendarstellung, verteilung.AnschlussDosen)

		_modulItem = Nothing
		' The start cable goes on the module with the smallest running string number and is
		' skipped when Nothing comes back.
		_modulItem = getModulMitKleinsterFortlaufenderStrangNummerAusListe(_PVModuleListeOriginal)

		If _modulItem IsNot Nothing Then
			''Anfang mit dem Modul mit der kleinsten Fortlaufenden Nummer
			Me.AnfangsKabelErzeugen(Me.getAnschlussDoseUeberID(_modulItem.AnschlussDoseID), True, enumAnlegeArtDesKabels.Automatisch)
		End If

		''Anschlüsse der aufeinanderfolgenden Module verbinden
		i = 0
		' Last pair index. Example: Count 4 gives iEnde 2 and the pairs (0,1), (1,2), (2,3). With
		' 0 or 1 modules iEnde is negative, so the loop body never runs.
		iEnde = _PVModuleListeOriginal.Count - 2

		Do Until i > iEnde
			' DirectCast throws if the lookup returns another box type but lets Nothing through,
			' and the pair routine then returns without drawing.
			_AnschlussDose1 = DirectCast(Me.getAnschlussDoseUeberID(_PVModuleListeOriginal(i).AnschlussDoseID), AnschlussDosePVModul)
			_AnschlussDose2 = DirectCast(Me.getAnschlussDoseUeberID(_PVModuleListeOriginal(i + 1).AnschlussDoseID), AnschlussDosePVModul)

			' Pairs follow the sorted list order and are always laid automatically.
			Me.kabelAuslegungsVarianteEinzelModuelHochkant(_AnschlussDose1, _AnschlussDose2, _PVModuleListeOriginal(i), _PVModuleListeOriginal(i + 1), enumAnlegeArtDesKabels.Automatisch)

			i = i + 1
		Loop

		' The end cable goes on the module with the largest running string number, mirroring the
		' start cable.
		_modulItem = getModulMitGroessterFortlaufenderStrangNummerAusListe(_PVModuleListeOriginal)

		If _modulItem IsNot Nothing Then
			''Ende mit dem Modul mit der größten Fortlaufenden Nummer
			Me.EndKabelErzeugen(Me.getAnschlussDoseUeberID(_modulItem.AnschlussDoseID), True, enumAnlegeArtDesKabels.Automatisch)
		End If

		' The display refresh runs once, after all start, pair and end cables have been created.
		Me.KabelDarstellungAktualisieren()

	End Sub
	#End Region
	''' <summary>
	''' Landscape counterpart of the portrait pair routine. Same-side tests replace same-string
	''' tests, and VerbindungUeberModulErzeugen receives False as its last argument. Both boxes are
	''' dereferenced without a Nothing check, so callers must pass existing boxes.
	''' </summary>
	Private Sub KabelAuslegungsVarianteEinzelModuleQuerkant(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_ModulAnschlussDose1 As PVModul, ByVal p_ModulAnschlussDose2 As PVModul, ByVal p_AuslegungsArtKabel As enumAnlegeArtDesKabels)
		''Einspeiseanschluss definieren:
		Dim _kabelAnlegeArt As enumAnlegeArtDesKabels
		Dim _AnschlussDoseModul1 As AnschlussDosePVModul
		Dim _AnschlussDoseModul2 As AnschlussDosePVModul
		Dim _einspeiseAnschlussMinus As AnschlussDosePVModul
		Dim _einspeiseAnschlussPlus As AnschlussDosePVModul
		Dim _punktLinieList As List(Of PVModul)
		Dim _nachbarAnschlussDose As AnschlussDosePVModul

		_kabelAnlegeArt = p_AuslegungsArtKabel

		If Me.Dachflaeche.IstRichtung(Richtung.UNTEN) Then
			_AnschlussDoseModul1 = p_AnschlussDoseModul1
			_AnschlussDoseModul2 = p_AnschlussDoseModul2

			' UNTEN with equal Y: the feed connection routine is used, together with the same-side
			' flag.
			If _AnschlussDoseModul1.Location.Y = _AnschlussDoseModul2.Location.Y Then
				''Verbindung des letzten Modules mit der
				''Einspeisung
				Me.VerbindungMitEinspeisungErzeugen(_AnschlussDoseModul1, _AnschlussDoseModul2, Me.istModulAnschlussGleicheSeite(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt)
			ElseIf _AnschlussDoseModul1.Location.X <> _AnschlussDoseModul2.Location.X Then
				' X differs while Y also differs, so the cable goes over the module.
				Me.VerbindungUeberModulErzeugen(_AnschlussDoseModul1, _AnschlussDoseModul2, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicheSeite(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, False)
			ElseIf _AnschlussDoseModul1.Location.Y <= _AnschlussDoseModul2.Location.Y Then
				' Only same X with different Y reaches this point, so <= acts as <: the box 1 with
				' smaller Y gets the horizontal left-to-right routine.
				Me.VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonLinksNachRechts(_AnschlussDoseModul1, _AnschlussDoseModul2, _kabelAnlegeArt)
			ElseIf Me.istModulAnschlussGleicheSeite(p_AnschlussDoseModul1, p_AnschlussDoseModul2) Then
				' Box 1 has the larger Y: the same side gives an L, otherwise
				' VerbindungQuerErzeugen is used.
				Me.VerbindungLErzeugen(_AnschlussDoseModul1, _AnschlussDoseModul2, _kabelAnlegeArt)
			Else
				Me.VerbindungQuerErzeugen(_AnschlussDoseModul1, _AnschlussDoseModul2, _kabelAnlegeArt)
			End If
		Else
			_einspeiseAnschlussMinus = p_AnschlussDoseModul1
			_einspeiseAnschlussPlus = p_AnschlussDoseModul2

			' Other directions: different X with different Y goes over the module, while equal Y
			' goes to the middle.
			If _einspeiseAnschlussMinus.Location.X <> _einspeiseAnschlussPlus.Location.X Then
				If _einspeiseAnschlussMinus.Location.Y <> _einspeiseAnschlussPlus.Location.Y Then
					Me.VerbindungUeberModulErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicheSeite(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, False)
				Else
					''Kabel zur Mitte verlegen
					Me.VerbindungZurMitteErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
				End If
			ElseIf Math.Abs(_einspeiseAnschlussMinus.Location.Y - _einspeiseAnschlussPlus.Location.Y) > p_ModulAnschlussDose1.sizeInMM.Width + p_ModulAnschlussDose1.Size.Width Then
				''Abstand zwischen den Modulseiten in Querlage ist größer als das Modul
				Me.VerbindungUeberModulErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, p_ModulAnschlussDose1, p_ModulAnschlussDose2, Me.istModulAnschlussGleicheSeite(p_AnschlussDoseModul1, p_AnschlussDoseModul2), _kabelAnlegeArt, False)
			Else
				' Same X with |dY| within module 1's width sum; for example a sum of 1100 and |dY|
				' 1100 is not greater and lands here. The sorted string is built from the feed
				' found by the minus box's Name.
				_punktLinieList = getModuleEinesStrangsSortiert(Me.GetEinspeisung(_einspeiseAnschlussMinus.Name).ModuleMitLiniendarstellung, Me.GetEinspeisung(_einspeiseAnschlussMinus.Name).AnschlussDosen)

				If p_AnschlussDoseModul1.Location.Y < p_AnschlussDoseModul2.Location.Y Then
					' Box 1 has the smaller Y: an arc over the top, without consulting the list.
					Me.VerbindungZwischenMinusUndPlusPolAlsBogenObenrumErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
				ElseIf getModulMitKleinstemXWertAusListe(_punktLinieList).Location.X = p_ModulAnschlussDose1.Location.X Then
					''Verbinden mit dem L-Kabel
					Me.VerbindungLErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
				Else
					' Module 1 is not in the leftmost column, so the minus box's neighbour
					' decides. No neighbour, or one at the same or a smaller X, gives
					' VerbindungQuerErzeugen; a neighbour further right gives an L.
					_nachbarAnschlussDose = DirectCast(Me.GetNachbarAnschlussDose(_einspeiseAnschlussMinus), AnschlussDosePVModul)

					If _nachbarAnschlussDose Is Nothing OrElse _nachbarAnschlussDose.Location.X <= _einspeiseAnschlussMinus.Location.X Then
						Me.VerbindungQuerErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
					Else
						''Verbinden mit dem L-Kabel
						Me.VerbindungLErzeugen(_einspeiseAnschlussMinus, _einspeiseAnschlussPlus, _kabelAnlegeArt)
					End If
				End If
			End If
		End If

	End Sub

#End Region

End Class
