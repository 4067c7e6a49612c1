' Assigns each module of the field to a region (corner, edge or disturbance zone) and collects the
' distance-related special cases per generator unit. Units are grouped into columns by their left
' position and ordered bottom-up; each unit gets grid data, and units not on a field corner are
' checked for neighbouring distances. Module-level regions are then derived from index matrices.
' Reset corners are gathered during the loop and applied only after every unit is processed.
Namespace Zenlalio.Modulfeld
Partial Public Class TRICFduoOstWestAufstaenderung
	Inherits PVscout.Gestellsystem.StatischesModulfeld

	Private Sub setzeBereicheDerModule()

		' Starts a fresh overview on each call, so entries from an earlier run do not remain.
		Me.UebersichtBereiche = New Dictionary(Of Point, Tuple(Of PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich, Integer))

		Dim Einheiten As New Dictionary(Of Integer, Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)

		Dim ZurueckgesetzteEcken As New List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean)))

		' Sorts units by Bottom_cm and groups them by Left_cm, so units sharing a left edge form
		' one list in bottom-to-top order. The groups are ordered by that left value, which fixes
		' the index i used below.
		Dim DreireihigeEinheitenGruppen As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) = Me.PVGeneratorEinheiten.OrderBy(Function(x) x.Bottom_cm).GroupBy(Function(y) y.Left_cm, Function(y, group) New With {.Key = y, .Value = group}).OrderBy(Function(z) z.Key).ToDictionary(Function(u) u.Key, Function(v) v.Value.ToList)

		For i As Integer = 0 To DreireihigeEinheitenGruppen.Count - 1 Step 1

			Dim EinheitenSpalte As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = DreireihigeEinheitenGruppen.Values(i)

			For j As Integer = 0 To EinheitenSpalte.Count - 1 Step 1

				Dim DreireihigeEinheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl = TryCast(EinheitenSpalte(j), PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)

				If DreireihigeEinheit Is Nothing Then
					Continue For
				End If

				Dim daten As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
				' The group count becomes the vertical size and i the row index. The unit's
				' position in its group becomes the horizontal size and column index, both
				' 1-based.
				daten.AnzahlModuleSenkrecht = DreireihigeEinheitenGruppen.Count
				daten.AnzahlModuleWaagrecht = EinheitenSpalte.Count
				daten.IndexReihe = i + 1
				daten.IndexSpalte = j + 1
				DreireihigeEinheit.Modulfelddaten = daten

				Dim KeineEckEinheit As Boolean = False

				' Only a unit in the first or last group that is also first or last in its list
				' counts as a corner; every other unit gets the distance handling.
				If i = 0 OrElse i = DreireihigeEinheitenGruppen.Count - 1 Then
					If j = 0 OrElse j = EinheitenSpalte.Count - 1 Then
						KeineEckEinheit = False
					Else
						KeineEckEinheit = True
					End If
				Else
					KeineEckEinheit = True
				End If

				If KeineEckEinheit Then

					' The cumulative distance states are tested in a fixed priority: greater than
					' 5 m, then 1 to 5 m, then equal to the unit size. Only the first match is
					' handled.
					If DreireihigeEinheit.StatusAbstandKumunliert.Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter) Then

						Me.AbstandGroesser5MeterDefinieren(DreireihigeEinheit)

						If DreireihigeEinheit.StatusAbstandEckeOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter Then
							ZurueckgesetzteEckenDefinierenOben( _
								DreireihigeEinheit, DreireihigeEinheitenGruppen.Values(i), _
								ZurueckgesetzteEcken)
						End If

						If DreireihigeEinheit.StatusAbstandEckeUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter Then
							ZurueckgesetzteEckenDefinierenUnten( _
								DreireihigeEinheit, DreireihigeEinheitenGruppen.Values(i), _
								ZurueckgesetzteEcken)
						End If

						' For the over-5 m case, disturbance points are set only for groups away
						' from both ends of the field, as judged by liegtZwischen.
						If liegtZwischen(2, DreireihigeEinheitenGruppen.Count - 3, i) Then
							Me.StoerStellenUndSchneisseSetzen(DreireihigeEinheit, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter)
						End If

					ElseIf DreireihigeEinheit.StatusAbstandKumunliert. _
							Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter) Then

						Me.StoerStellenUndSchneisseSetzen(DreireihigeEinheit, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser1MeterKleinerGleich5Meter)

					ElseIf DreireihigeEinheit.StatusAbstandKumunliert.Contains(Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung) Then

						Me.StoerStellenUndSchneisseSetzen(DreireihigeEinheit, Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.GleichModulEinheitAbmessung)

					End If

				End If

				Dim Stoererblock As Boolean = False

				' Skips the module regions for units near either end of a list that have more than
				' 5 m free above or below. Example with 10 units: j from 1 to 5 with a large top
				' distance, or j from 4 to 8 with a large bottom distance.
				If (liegtZwischen(1, Math.Min(5, EinheitenSpalte.Count - 2), j) AndAlso DreireihigeEinheit.StatusAbstandOben = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter) OrElse _
					(liegtZwischen(Math.Min(EinheitenSpalte.Count - 6, EinheitenSpalte.Count - 2), EinheitenSpalte.Count - 2, j) AndAlso DreireihigeEinheit.StatusAbstandUnten = Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Groesser5Meter) Then
					' The block applies only when the list holds at least 7 units.
					If EinheitenSpalte.Count - 2 > 0 AndAlso EinheitenSpalte.Count - 6 > 0 Then
						Stoererblock = True
					End If
				End If

				If Stoererblock Then
					Continue For
				End If

				Dim AbzugSpalte As Integer = DreireihigeEinheit.PV_Module.Count - 1

				For Each Modul In DreireihigeEinheit.PV_Module.OrderBy(Function(x) Math.Round(x.Ausrichtung_Grad, 2))

					Dim datenModul As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
					datenModul.AnzahlModuleSenkrecht = DreireihigeEinheitenGruppen.Count
					datenModul.AnzahlModuleWaagrecht = EinheitenSpalte.Count * 2
					datenModul.IndexReihe = i + 1
					' Spreads a unit's modules over two columns per unit. Example with two modules
					' at j = 2: AbzugSpalte goes 1 then 0, giving columns 5 and 6.
					datenModul.IndexSpalte = (j + 1) * 2 - AbzugSpalte

					' The corner matrix comes first because the edge and disturbance matrices are
					' built from the matrices before them. All four sides are passed as True.
					Dim Matrix_Gelber_Bereich = Me.getMatrixGelberEckbereich(datenModul, True, True, True, True)
					Dim Matrix_Blauer_Bereich = Me.getMatrixBlauerRandbereich(datenModul, Matrix_Gelber_Bereich, True, True, True, True)
					Dim Matrix_Roter_Bereich = Me.getMatrixRoterRandbereich(datenModul, Matrix_Gelber_Bereich, Matrix_Blauer_Bereich, True, True, True, True)

					' The checks run corner, then edge, then disturbance. A module in none of the
					' matrices gets no region.
					If Matrix_Gelber_Bereich.ContainsKey(datenModul.IndexReihe) AndAlso Matrix_Gelber_Bereich(datenModul.IndexReihe).Contains(datenModul.IndexSpalte) Then

						Me.BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck)

					ElseIf Matrix_Blauer_Bereich.ContainsKey(datenModul.IndexReihe) AndAlso Matrix_Blauer_Bereich(datenModul.IndexReihe).Contains(datenModul.IndexSpalte) Then

						Me.BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Rand)

					ElseIf Matrix_Roter_Bereich.ContainsKey(datenModul.IndexReihe) AndAlso Matrix_Roter_Bereich(datenModul.IndexReihe).Contains( _
								datenModul.IndexSpalte) Then

						Me.BereichInModulSetzen(Modul.ID, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)

					End If

					AbzugSpalte -= 1

				Next

			Next

		Next

		' Reset corners are applied once, after all units and modules have been given their
		' regions.
		For Each Ecke In ZurueckgesetzteEcken
			Me.ZurueckgesetzteEckeSetzen(Ecke.Key, Ecke.Value.Item1, Ecke.Value.Item2, Ecke.Value.Item3, Ecke.Value.Item4)
		Next

	End Sub

End Class
End Namespace
