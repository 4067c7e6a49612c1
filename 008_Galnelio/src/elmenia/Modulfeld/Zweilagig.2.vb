' Prepares the base rails of a two-layer module field on the roof drawing. One function cuts rail
' runs into separate Rail controls wherever an expansion joint is active in the run's direction,
' turning millimetre positions and lengths into drawing units by dividing by 10 and rail widths in
' metres by multiplying by 100. Two parameterless procedures fill the shared GrundSchienen list
' through overloads fed with the field's module, roof-structure and mounting-system values. The
' one parallel to the roof structure may place temporary fastening points to measure their
' spacing, then discards them and rebuilds the rails with half the fastening distance when that
' spacing is too small.
Imports Calnovia.Montagesysteme
Imports Galnelio.Dachzeichnung
Imports Galnelio.Wirtschaftlichkeit

Namespace elmenia.Modulfeld
	Partial Public Class Zweilagig
		Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Schienenvorbereitung"

		''' <summary>
		''' Builds one Rail per run, or several when an expansion joint splits the run;
		''' p_schienenrichtung_quer picks horizontal rails (X joint settings, run along x at the
		''' reference edge) or vertical ones (Y joint settings, run along y). Every rail is created
		''' already selected, and the list is returned without touching GrundSchienen.
		''' </summary>
		Private Function SchieneNachDehungsfugeBauen(ByVal p_Referenzkante As Double, ByVal p_strecken As List(Of Strecke), ByVal p_Dehnungsfuge As Data.Dehnungsfuge,
																								 ByVal p_Schienenbreite_m As Decimal, ByVal p_Skalierungsfaktor As Single, ByVal p_RoofElemente As RoofElemente,
																								 ByVal p_schienenrichtung_quer As Boolean, p_ArtDerSchiene As enumArtDerSchiene) As List(Of Controls.Rail)
			Dim l_GrundSchienen As New List(Of Controls.Rail)

			If p_schienenrichtung_quer = True Then

				' Runs come from Strecke.bildeStrecken rather than from p_strecken directly, and
				' each resulting run is handled on its own.
				For Each l_strecke As Strecke In Strecke.bildeStrecken(p_strecken)
					If p_Dehnungsfuge.istXAktiv Then
						' Only runs longer than one rail piece are split; a run equal to or
						' shorter than XAbstandBeginnNach_mm falls to the single-rail branch
						' below.
						If l_strecke.Laenge > p_Dehnungsfuge.XAbstandBeginnNach_mm Then

							Dim l_punkt As System.Drawing.PointF
							Dim l_groeße As Drawing.SizeF

							l_punkt = New PointF(l_strecke.Start / 10, p_Referenzkante / 10)
							l_groeße = New Drawing.SizeF(l_strecke.Laenge / 10, p_Schienenbreite_m * 100)


							' Counts full pieces, each one rail piece plus one joint gap long.
							' Example: length 5000, piece 2000, gap 20 gives Ceiling(5000 / 2020)
							' - 1 = 3 - 1 = 2 full pieces.
							Dim AnzahlSchienenAnDerWesteite As Integer = Math.Ceiling(l_strecke.Laenge / (p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm)) - 1

							' Starts at the whole run length and loses one piece-plus-gap per full
							' piece, so it ends as the length of the last rail (960 in the
							' example: 5000 - 2 * 2020).
							Dim Restlänge As Double = l_strecke.Laenge

							For i As Integer = 0 To AnzahlSchienenAnDerWesteite - 1

								' Piece i starts i steps of piece-plus-gap from the run start (0
								' and 2020 in the example), and every full piece is exactly
								' XAbstandBeginnNach_mm long.
								l_punkt = New PointF((l_strecke.Start + ((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * i)) / 10, p_Referenzkante / 10)
								l_groeße = New Drawing.SizeF(p_Dehnungsfuge.XAbstandBeginnNach_mm / 10, p_Schienenbreite_m * 100)

								Dim l_SchieneAn As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
								l_SchieneAn.Selected = True

								l_GrundSchienen.Add(l_SchieneAn)

								Restlänge -= p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm

							Next

							' The closing piece starts right after the last gap (4040 in the
							' example) and takes the remaining length, so it can be shorter than a
							' full piece.
							l_punkt = New PointF((l_strecke.Start + ((p_Dehnungsfuge.XAbstandBeginnNach_mm + p_Dehnungsfuge.xBreite_mm) * AnzahlSchienenAnDerWesteite)) / 10, p_Referenzkante / 10)
							l_groeße = New Drawing.SizeF(Restlänge / 10, p_Schienenbreite_m * 100)

							Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
							l_Schiene.Selected = True
							l_GrundSchienen.Add(l_Schiene)

						Else ' Ausschluss, dass die Strecke kürzer als eine Schiene ist

							Dim l_punkt As System.Drawing.PointF
							Dim l_groeße As Drawing.SizeF

							l_punkt = New PointF(l_strecke.Start / 10, p_Referenzkante / 10)
							l_groeße = New Drawing.SizeF(l_strecke.Laenge / 10, p_Schienenbreite_m * 100)

							Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
							l_Schiene.Selected = True
							l_GrundSchienen.Add(l_Schiene)
						End If
					Else
						' With no X joint the whole run becomes a single rail.
						Dim l_punkt As System.Drawing.PointF
						Dim l_groeße As Drawing.SizeF

						l_punkt = New PointF(l_strecke.Start / 10, p_Referenzkante / 10)
						l_groeße = New Drawing.SizeF(l_strecke.Laenge / 10, p_Schienenbreite_m * 100)

						Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
						l_Schiene.Selected = True
						l_GrundSchienen.Add(l_Schiene)
					End If
				Next

			Else
				' Vertical rails mirror the horizontal branch with the Y joint settings, swapping
				' x and y in both position and size.
				For Each l_strecke As Strecke In Strecke.bildeStrecken(p_strecken)
					If p_Dehnungsfuge.istYAktiv Then
						If l_strecke.Laenge > p_Dehnungsfuge.YAbstandBeginnNach_mm Then

							Dim l_punkt As System.Drawing.PointF
							Dim l_groeße As Drawing.SizeF

							l_punkt = New PointF(p_Referenzkante / 10, l_strecke.Start / 10)
							l_groeße = New Drawing.SizeF(p_Schienenbreite_m * 100, l_strecke.Laenge / 10)


							' Same count as the X case, e.g. length 5000, piece 2000, gap 20 again
							' gives 2 full pieces and a 960 closing piece.
							Dim AnzahlSchienen As Integer = Math.Ceiling(l_strecke.Laenge / (p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm)) - 1

							Dim Restlänge As Double = l_strecke.Laenge

							For i As Integer = 0 To AnzahlSchienen - 1

								l_punkt = New PointF(p_Referenzkante / 10, (l_strecke.Start + ((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * i)) / 10)
								l_groeße = New Drawing.SizeF(p_Schienenbreite_m * 100, p_Dehnungsfuge.YAbstandBeginnNach_mm / 10)

								Dim l_SchieneAn As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
								l_SchieneAn.Selected = True

								l_GrundSchienen.Add(l_SchieneAn)

								Restlänge -= p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm
							Next


							l_punkt = New PointF(p_Referenzkante / 10, (l_strecke.Start + ((p_Dehnungsfuge.YAbstandBeginnNach_mm + p_Dehnungsfuge.yBreite_mm) * AnzahlSchienen)) / 10)
							l_groeße = New Drawing.SizeF(p_Schienenbreite_m * 100, Restlänge / 10)

							Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
							l_Schiene.Selected = True
							l_GrundSchienen.Add(l_Schiene)
						Else ' Ausschluss, dass die Strecke kürzer als eine Schiene ist

							Dim l_punkt As System.Drawing.PointF
							Dim l_groeße As Drawing.SizeF

							l_punkt = New PointF(p_Referenzkante / 10, l_strecke.Start / 10)
							l_groeße = New Drawing.SizeF(p_Schienenbreite_m * 100, l_strecke.Laenge / 10)

							Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
							l_Schiene.Selected = True
							l_GrundSchienen.Add(l_Schiene)

						End If
					Else
						Dim l_punkt As System.Drawing.PointF
						Dim l_groeße As Drawing.SizeF

						l_punkt = New PointF(p_Referenzkante / 10, l_strecke.Start / 10)
						l_groeße = New Drawing.SizeF(p_Schienenbreite_m * 100, l_strecke.Laenge / 10)

						Dim l_Schiene As New Controls.Rail(l_punkt, p_Skalierungsfaktor, p_RoofElemente, l_groeße, New List(Of Integer), p_ArtDerSchiene)
						l_Schiene.Selected = True
						l_GrundSchienen.Add(l_Schiene)

					End If
				Next

			End If

			' Rails appear in run order, and within a run from the start outward.
			Return l_GrundSchienen


		End Function

		''' <summary>
		''' Setzt die schiene in richtung der Dk, sofern diese größer als 40 cm ist
		''' </summary>
		Private Sub setzeGrundSchienenParalellZurDk(DkUnter As List(Of Controls.Dachkonstruktion))


			' First pass builds rails parallel to the roof structure with the full maximum
			' fastening distance.
			Me.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m,
																				 Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant),
																				 Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente,
																				 DachKonstruktionenAusrichtungVertikal, 0)


			' The spacing check runs only when fewer rails than roof structures were produced;
			' otherwise the first pass is kept as is.
			If GrundSchienen.Count < DachKonstruktionen.Count Then

				' Fastening points must exist before their spacing can be read, so they are set
				' here and removed again below.
				setzeBefestigungsmittel()

				Dim l_MaximalerAbstandQuerschienenParalellZurDK As Double = 0

				For Each l_Schiene In GrundSchienen
					If l_Schiene.istHorizontal Then

						' Takes every fastening point whose orientation matches this rail, not
						' only points on this rail.
						Dim l_BPQuerschienen As List(Of Controls.RafterPoint) = BefestigungsPunkte.FindAll(Function(o As Controls.RafterPoint) o.istHorizontal = l_Schiene.istHorizontal)

						Dim Abstände As New List(Of Double)


						For Each l_BP As Controls.RafterPoint In l_BPQuerschienen
							If l_BP.Selected Then
								' Uses the point centre, left edge plus half its size, so points
								' of any size compare by their midpoints.
								Abstände.Add(l_BP.Left_cm + (l_BP.PointSize * 0.5))
							End If
						Next

						' Sorting is needed so that consecutive values are neighbouring points
						' before the spacing is evaluated.
						Abstände.Sort()

						' Keeps the largest value returned by findeGroesstenArrayAbstand over all
						' rails.
						l_MaximalerAbstandQuerschienenParalellZurDK = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(Abstände.ToArray), l_MaximalerAbstandQuerschienenParalellZurDK)
					Else

						Dim l_BPLängsschienen As List(Of Controls.RafterPoint) = BefestigungsPunkte.FindAll(Function(o As Controls.RafterPoint) o.istHorizontal = l_Schiene.istHorizontal)

						Dim Abstände As New List(Of Double)


						For Each l_BP As Controls.RafterPoint In l_BPLängsschienen
							If l_BP.Selected Then
								' Vertical rails measure along y, using the top edge plus half the
								' point size.
								Abstände.Add(l_BP.Top_cm + (l_BP.PointSize * 0.5))
							End If
						Next

						Abstände.Sort()
						l_MaximalerAbstandQuerschienenParalellZurDK = Math.Max(GestellsystemFunktionen.findeGroesstenArrayAbstand(Abstände.ToArray), l_MaximalerAbstandQuerschienenParalellZurDK)

					End If
				Next

				' The points served only the measurement; they are cleared so later steps start
				' without them.
				BefestigungsPunkte.Clear()

				' When even the largest spacing is under 40 (units of Left_cm/Top_cm), the rails
				' are discarded and rebuilt with half the maximum fastening distance, e.g. 1.2 m
				' becomes 0.6 m.
				If l_MaximalerAbstandQuerschienenParalellZurDK < 40 Then
					GrundSchienen.Clear()
					Me.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m,
																					 Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant) / 2,
																					 Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente,
																					 DachKonstruktionenAusrichtungVertikal, 0)
				End If

			End If
		End Sub

		''' <summary>
		''' Überschreibt die vorhandene Grundschiene mit der Grundschiene in Richtung der Modulfelds, die am Dk die maximale Frei? Länge aufweisst
		''' </summary>
		Private Sub setzeGrundSchienenFrei()

			' Delegates to the overload with module size and margins; BreiteDK_cm is divided by
			' 100 to pass the roof-structure width in metres.
			Me.setzeGrundSchienenFrei(GrundSchienen, PvModule, DachKonstruktionen, PvModule_Breite_m, PvModule_Höhe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant),
																Gestellsystem.SchienenbreiteZweindimensional_m, PvModule_Abstand_Oben_m, PvModule_Abstand_Unten_m, Gestellsystem.ZusammenfassenMinArraysQuerschienen, PvModule_Abstand_Links_m, PvModule_Abstand_Rechts_m,
																BreiteDK_cm / 100, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, ModulausrichtungHochkant, 1, 0)

		End Sub

#End Region

	End Class
End Namespace
