' For a module not yet in the corner or edge zone, this helper looks at which sides have TRICF
' neighbours and picks one of four corners: top-left, top-right, bottom-left or bottom-right. It
' then marks up to a three-by-three block of modules at the outer end of that quadrant as Rand.
' The module's own neighbour lists and the class-level PvModuleTRICF collection must already be
' filled before the call. The only effect is on the Bereich of the modules.
Imports PVscout.Gestellsystem
Imports PVscout.Gestellsystem.Zenlalio
Imports Galnelio.Dachzeichnung.Controls
Imports Zenlalio.Dachzeichnung.Controls
Namespace Zenlalio.Modulfeld
	Partial Public Class TRICFboxOstWestAufstaenderung
		Inherits StatischesModulfeld

		''' <summary>
		''' The result variable is never changed after this, so callers get False on every path and
		''' must read the module Bereich values instead.
		''' </summary>
		Private Function PruefeUndSetzeRandBereichDieZweite(ByVal p_pvm As PVModulTRICF, ByVal p_Modulfeldaten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten) As Boolean
			Dim ergebnis As Boolean = False

			Dim IndexPunkt As New Point(p_Modulfeldaten.IndexSpalte, p_Modulfeldaten.IndexReihe)

			' Modules already in Eck or Rand are skipped. The ElseIf chain is tested in order, so
			' a module with upper, left and right neighbours only ever takes the top-left branch.
			If p_pvm.Bereich = BasisGestellZenlalio.Bereich.Eck OrElse p_pvm.Bereich = BasisGestellZenlalio.Bereich.Rand Then
				ergebnis = False

				'Oben links
			ElseIf p_pvm.ObereNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 AndAlso p_pvm.LinkeNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 Then

				' Nothing is marked unless some module in PvModuleTRICF matches p_pvm via
				' CheckSindGleich and at least one module lies strictly above and to the left.
				If PvModuleTRICF.Where(Function(x) x.CheckSindGleich(p_pvm)).Count > 0 AndAlso PvModuleTRICF.Where(Function(x) x.Top < p_pvm.Top AndAlso x.Left < p_pvm.Left).Count > 0 Then

					' Keeps modules up to and including p_pvm's row and column and groups them by
					' Top, cast to Single. Modules whose Top differs even slightly form separate
					' rows.
					Dim ObenLinksModule As Dictionary(Of Single, List(Of PVModulTRICF)) = PvModuleTRICF.Where(Function(x) x.Top <= p_pvm.Top AndAlso x.Left <= p_pvm.Left).OrderBy(Function(x) CSng(x.Top)).GroupBy(Function(x) CSng(x.Top), Function(reihe, gruppe) New With {.Reihe = reihe, .Gruppe = gruppe}).OrderBy(Function(g) g.Reihe).ToDictionary(Function(g) g.Reihe, Function(g) g.Gruppe.ToList)

					' The three smallest Top values are the three topmost rows. Fewer are used if
					' the quadrant has fewer rows.
					Dim ObersteReihen As List(Of Single) = ObenLinksModule.Keys.OrderBy(Function(x) x).Take(3).Select(Function(x) x).ToList

					For i As Integer = 0 To ObersteReihen.Count - 1
						' For example, take rows at Top 0, 50, 100 and 150, columns at Left 0, 30,
						' 60 and 90, and p_pvm at Left 90, Top 150. This picks rows 0, 50 and 100,
						' and the modules at Left 0, 30 and 60 in each, so nine modules become
						' Rand.
						Dim ModulListe As List(Of PVModulTRICF) = ObenLinksModule(ObersteReihen(i)).OrderBy(Function(x) CSng(x.Left)).Take(3).Select(Function(x) x).ToList
						For Each modul As PVModulTRICF In ModulListe
							modul.Bereich = BasisGestellZenlalio.Bereich.Rand
						Next
					Next

				End If

				'Oben rechts
			ElseIf p_pvm.ObereNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 AndAlso p_pvm.RechteNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 Then

				' This mirrors the top-left case for the quadrant above and to the right, so it
				' requires a module strictly above and right.
				If PvModuleTRICF.Where(Function(x) x.CheckSindGleich(p_pvm)).Count > 0 AndAlso PvModuleTRICF.Where(Function(x) x.Top < p_pvm.Top AndAlso x.Left > p_pvm.Left).Count > 0 Then

					Dim ObenRechtsModule As Dictionary(Of Single, List(Of PVModulTRICF)) = PvModuleTRICF.Where(Function(x) x.Top <= p_pvm.Top AndAlso x.Left >= p_pvm.Left).OrderBy(Function(x) CSng(x.Top)).GroupBy(Function(x) CSng(x.Top), Function(reihe, gruppe) New With {.Reihe = reihe, .Gruppe = gruppe}).OrderBy(Function(g) g.Reihe).ToDictionary(Function(g) g.Reihe, Function(g) g.Gruppe.ToList)

					Dim ObersteReihen As List(Of Single) = ObenRechtsModule.Keys.OrderBy(Function(x) x).Take(3).Select(Function(x) x).ToList

					For i As Integer = 0 To ObersteReihen.Count - 1
						' Descending Left picks the three rightmost modules of each top row.
						Dim ModulListe As List(Of PVModulTRICF) = ObenRechtsModule(ObersteReihen(i)).OrderByDescending(Function(x) CSng(x.Left)).Take(3).Select(Function(x) x).ToList
						For Each modul As PVModulTRICF In ModulListe
							modul.Bereich = BasisGestellZenlalio.Bereich.Rand
						Next
					Next

				End If

				'Unten links
			ElseIf p_pvm.UntereNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 AndAlso p_pvm.LinkeNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 Then

				If PvModuleTRICF.Where(Function(x) x.CheckSindGleich(p_pvm)).Count > 0 AndAlso PvModuleTRICF.Where(Function(x) x.Top > p_pvm.Top AndAlso x.Left < p_pvm.Left).Count > 0 Then

					Dim UntenLinksModule As Dictionary(Of Single, List(Of PVModulTRICF)) = PvModuleTRICF.Where(Function(x) x.Top >= p_pvm.Top AndAlso x.Left <= p_pvm.Left).OrderBy(Function(x) CSng(x.Top)).GroupBy(Function(x) CSng(x.Top), Function(reihe, gruppe) New With {.Reihe = reihe, .Gruppe = gruppe}).OrderBy(Function(g) g.Reihe).ToDictionary(Function(g) g.Reihe, Function(g) g.Gruppe.ToList)

					' The lower branches take rows from the largest Top downward, which gives the
					' bottommost rows of the quadrant below p_pvm.
					Dim UntersteReihen As List(Of Single) = UntenLinksModule.Keys.OrderByDescending(Function(x) x).Take(3).Select(Function(x) x).ToList

					For i As Integer = 0 To UntersteReihen.Count - 1
						Dim ModulListe As List(Of PVModulTRICF) = UntenLinksModule(UntersteReihen(i)).OrderBy(Function(x) CSng(x.Left)).Take(3).Select(Function(x) x).ToList
						For Each modul As PVModulTRICF In ModulListe
							modul.Bereich = BasisGestellZenlalio.Bereich.Rand
						Next
					Next

				End If

				'Unten rechts
			ElseIf p_pvm.UntereNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 AndAlso p_pvm.RechteNachbarn.Where(Function(x) TypeOf x Is PVModulTRICF).Count > 0 Then

				If PvModuleTRICF.Where(Function(x) x.CheckSindGleich(p_pvm)).Count > 0 AndAlso PvModuleTRICF.Where(Function(x) x.Top > p_pvm.Top AndAlso x.Left > p_pvm.Left).Count > 0 Then

					Dim UntenRechtsModule As Dictionary(Of Single, List(Of PVModulTRICF)) = PvModuleTRICF.Where(Function(x) x.Top >= p_pvm.Top AndAlso x.Left >= p_pvm.Left).OrderBy(Function(x) CSng(x.Top)).GroupBy(Function(x) CSng(x.Top), Function(reihe, gruppe) New With {.Reihe = reihe, .Gruppe = gruppe}).OrderBy(Function(g) g.Reihe).ToDictionary(Function(g) g.Reihe, Function(g) g.Gruppe.ToList)

					Dim UntersteReihen As List(Of Single) = UntenRechtsModule.Keys.OrderByDescending(Function(x) x).Take(3).Select(Function(x) x).ToList

					For i As Integer = 0 To UntersteReihen.Count - 1
						' Both orders are descending here, so the block is the bottom-right three
						' rows by three columns.
						Dim ModulListe As List(Of PVModulTRICF) = UntenRechtsModule(UntersteReihen(i)).OrderByDescending(Function(x) CSng(x.Left)).Take(3).Select(Function(x) x).ToList
						For Each modul As PVModulTRICF In ModulListe
							modul.Bereich = BasisGestellZenlalio.Bereich.Rand
						Next
					Next

				End If

			End If

			Return (ergebnis)

		End Function

	End Class
End Namespace
