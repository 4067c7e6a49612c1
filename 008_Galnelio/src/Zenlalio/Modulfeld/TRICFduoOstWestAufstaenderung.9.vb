' Builds per-row column sets for three nested edge zones of a rectangular module grid (yellow,
' then blue, then red). Each later zone skips cells that earlier zones took, so the zones must be
' computed in that order. Small helpers filter modules by their position relative to a reference
' module with a 1 cm margin, store a zone and module ID per grid point, and find a module by exact
' position. The shared part links generator units to their nearest neighbour on each side. It then
' gathers linked units into connected groups and builds one module field from each group's
' modules.
Imports PVscout.Gestellsystem.Zenlalio
Imports Galnelio.Dachzeichnung.Controls

Namespace Zenlalio.Modulfeld
	Partial Public Class TRICFduoOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Methoden"

#Region "Ausrichtungsbereiche"

        'Polygon Eckbereiche
        Private Function getMatrixGelberEckbereichAlt(ByVal md As BasisGestellZenlalio.Modulfelddaten) As Dictionary(Of Int32, List(Of Int32))
            ' The result maps a 1-based row to its 1-based yellow columns. Every row gets a key
            ' once there is at least one column, and middle rows get an empty list.
            Dim modulErgebnisMatrix As Dictionary(Of Int32, List(Of Int32)) = New Dictionary(Of Int32, List(Of Int32))
            Dim anzahlGelbeReihen As Integer = 0
            For i As Integer = 1 To md.AnzahlModuleSenkrecht
                anzahlGelbeReihen = 0

                'Begrenzung links und rechts übereck,
                'ab Zeile 3 dazwischen krotz 1. Reihe
                'Begrenzung oben und unten
                Select Case i
                    ' Select Case uses the first Case that matches, so in a grid of one or two
                    ' rows the width 6 wins over 2. Rows not listed keep 0 and get no cells.
                    Case 1, md.AnzahlModuleSenkrecht : anzahlGelbeReihen = 6
                    Case 2, md.AnzahlModuleSenkrecht - 1 : anzahlGelbeReihen = 2

                End Select

                For a As Integer = 1 To md.AnzahlModuleWaagrecht
                    If Not modulErgebnisMatrix.ContainsKey(i) Then modulErgebnisMatrix.Add(i, New List(Of Int32))

                    ' If the row has at most twice the width, the left and right runs meet and the
                    ' whole row is taken. For example, width 6 and 10 columns gives columns 1 to
                    ' 10.
                    If md.AnzahlModuleWaagrecht <= (anzahlGelbeReihen * 2) Then
                        'Für alle Werte die kleiner als die Anzahl der gelben Reihen ist und auch kleiner als die Anzahl der Gesamten Reihen ist.
                        modulErgebnisMatrix(i).Add(a)
                    Else
                        'grün nicht zulassen wenn eckmodule
                        If a <= anzahlGelbeReihen Then modulErgebnisMatrix(i).Add(a)
                        ' Otherwise the first n and the last n columns are taken: with 20 columns,
                        ' n = 6 gives 1–6 and 15–20, and n = 2 gives 1, 2, 19 and 20. With n = 0
                        ' nothing is added, because no column is ≤ 0 or ≥ W + 1. In this branch
                        ' the two runs cannot overlap, so no column is added twice.
                        If a >= md.AnzahlModuleWaagrecht - (anzahlGelbeReihen - 1) Then modulErgebnisMatrix(i).Add(a)
                    End If
                Next
            Next
            Return modulErgebnisMatrix
        End Function

        ''' <summary>
        ''' Uses the same scheme as the yellow zone, but with wider runs and skipping yellow cells;
        ''' -1 means everything left in the row. A row with no free cell gets no key at all, unlike
        ''' in the yellow result.
        ''' </summary>
        Private Function getMatrixBlauerRandbereichAlt(ByVal md As BasisGestellZenlalio.Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Int32, List(Of Int32))) As Dictionary(Of Int32, List(Of Int32))
            Dim modulErgebnisMatrix As Dictionary(Of Int32, List(Of Int32)) = New Dictionary(Of Int32, List(Of Int32))
            Dim anzahlBlaueReihen As Integer = 0
            Dim isGreen As Boolean = True
            For i As Integer = 1 To md.AnzahlModuleSenkrecht
                anzahlBlaueReihen = 0

                'Begrenzung links und rechts übereck,
                'ab Zeile 3 dazwischen krotz 1. Reihe
                'Begrenzung oben und unten
                Select Case i
                    ' For example, with 20 columns, row 2 yields 3–18 (20 ≤ 24, minus yellow 1, 2,
                    ' 19, 20). Row 3 yields 1–4 and 17–20, and a middle row yields 1, 2, 19 and
                    ' 20.
                    Case 1, md.AnzahlModuleSenkrecht : anzahlBlaueReihen = -1
                    Case 2, md.AnzahlModuleSenkrecht - 1 : anzahlBlaueReihen = 12
                    Case 3, 4, md.AnzahlModuleSenkrecht - 2, md.AnzahlModuleSenkrecht - 3 : anzahlBlaueReihen = 4
                    Case Else : anzahlBlaueReihen = 2

                End Select

                For a As Integer = 1 To md.AnzahlModuleWaagrecht
                    isGreen = True
                    If p_MatrixGelberEckbereich.ContainsKey(i) AndAlso p_MatrixGelberEckbereich.Item(i).Contains(a) Then isGreen = False
                    If isGreen Then
                        If Not modulErgebnisMatrix.ContainsKey(i) Then modulErgebnisMatrix.Add(i, New List(Of Int32))

                        If anzahlBlaueReihen = -1 OrElse md.AnzahlModuleWaagrecht <= (anzahlBlaueReihen * 2) Then
                            modulErgebnisMatrix(i).Add(a)
                        Else
                            'grün nicht zulassen wenn eckmodule
                            If a <= anzahlBlaueReihen Then modulErgebnisMatrix(i).Add(a)
                            If a >= md.AnzahlModuleWaagrecht - (anzahlBlaueReihen - 1) Then modulErgebnisMatrix(i).Add(a)
                        End If
                    End If
                Next
            Next
            Return modulErgebnisMatrix
        End Function

        ''' <summary>
        ''' Third zone, skipping both yellow and blue cells. The loop starts at row 2, so row 1
        ''' never gets a key, and a row appears only if at least one of its cells is still free.
        ''' </summary>
        Private Function getMatrixRoterRandbereichAlt(ByVal md As BasisGestellZenlalio.Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Int32, List(Of Int32)), ByVal p_MatrixBlauberEckbereich As Dictionary(Of Int32, List(Of Int32))) As Dictionary(Of Int32, List(Of Int32))
            Dim modulErgebnisMatrix As Dictionary(Of Int32, List(Of Int32)) = New Dictionary(Of Int32, List(Of Int32))
            Dim anzahlRoteReihen As Integer = 0
            Dim isGreen As Boolean = True
            For i As Integer = 2 To md.AnzahlModuleSenkrecht
                anzahlRoteReihen = 0

                'Begrenzung links und rechts übereck,
                'ab Zeile 3 dazwischen krotz 1. Reihe
                'Begrenzung oben und unten
                Select Case i
                    ' The last row falls to Case Else, but the blue matrix of the same grid
                    ' already holds all its non-yellow cells, so it ends up empty. Case 3, 4 is
                    ' tested before the second-to-last row, so in a five-row grid row 4 gets 12
                    ' instead of everything left. For example, with 20 columns, row 3 gets 5–16
                    ' and a middle row gets 3, 4, 17 and 18.
                    Case 2 : anzahlRoteReihen = -1
                    Case 3, 4 : anzahlRoteReihen = 12
                    Case md.AnzahlModuleSenkrecht - 2, md.AnzahlModuleSenkrecht - 3 : anzahlRoteReihen = 12
                    Case md.AnzahlModuleSenkrecht - 1 ' nicht zulassen wegen nostalzieregeln an erster Stelle
                        anzahlRoteReihen = -1

                    Case Else : anzahlRoteReihen = 4

                End Select

                For a As Integer = 1 To md.AnzahlModuleWaagrecht
                    isGreen = True

                    If p_MatrixGelberEckbereich.ContainsKey(i) AndAlso p_MatrixGelberEckbereich.Item(i).Contains(a) Then isGreen = False
                    If p_MatrixBlauberEckbereich.ContainsKey(i) AndAlso p_MatrixBlauberEckbereich.Item(i).Contains(a) Then isGreen = False

                    If isGreen Then
                        If Not modulErgebnisMatrix.ContainsKey(i) Then modulErgebnisMatrix.Add(i, New List(Of Int32))

                        If anzahlRoteReihen = -1 OrElse md.AnzahlModuleWaagrecht <= (anzahlRoteReihen * 2) Then
                            modulErgebnisMatrix(i).Add(a)
                        Else
                            'grün nicht zulassen wenn eckmodule
                            If a <= anzahlRoteReihen Then modulErgebnisMatrix(i).Add(a)
                            If a >= md.AnzahlModuleWaagrecht - (anzahlRoteReihen - 1) Then modulErgebnisMatrix(i).Add(a)
                        End If
                    End If
                Next
            Next
            Return modulErgebnisMatrix
        End Function

        ''' <summary>
        ''' Keeps modules whose Top_cm is more than 1 cm below the reference's Bottom_cm. A module
        ''' starting within 1 cm of that edge is therefore excluded, and modules overlapping the
        ''' reference's height are included.
        ''' </summary>
        Private Function ModuleOben(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As List(Of PVModul)
            Dim listeModule As New List(Of PVModul)

            listeModule = p_listeModule.Where(Function(x) x.Top_cm < p_referenzModul.Bottom_cm - 1).ToList

            Return listeModule
        End Function

        ''' <summary>
        ''' Mirror of ModuleOben: keeps modules whose Bottom_cm exceeds the reference's Top_cm by
        ''' more than 1 cm.
        ''' </summary>
        Private Function ModuleUnten(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As List(Of PVModul)
            Dim listeModule As New List(Of PVModul)

            listeModule = p_listeModule.Where(Function(x) x.Bottom_cm > p_referenzModul.Top_cm + 1).ToList

            Return listeModule
        End Function

        ''' <summary>
        ''' Keeps modules whose Left_cm is more than 1 cm below the reference's Right_cm, so a
        ''' module starting within 1 cm of that edge is excluded.
        ''' </summary>
        Private Function ModuleLinks(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As List(Of PVModul)
            Dim listeModule As New List(Of PVModul)

            listeModule = p_listeModule.Where(Function(x) x.Left_cm < p_referenzModul.Right_cm - 1).ToList

            Return listeModule
        End Function

        ''' <summary>
        ''' Mirror of ModuleLinks: keeps modules whose Right_cm exceeds the reference's Left_cm by
        ''' more than 1 cm.
        ''' </summary>
        Private Function ModuleRechts(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As List(Of PVModul)
            Dim listeModule As New List(Of PVModul)

            listeModule = p_listeModule.Where(Function(x) x.Right_cm > p_referenzModul.Left_cm + 1).ToList

            Return listeModule
        End Function

        ''' <summary>
        ''' Returns True once the filtered list is non-empty; the full filter runs on every call.
        ''' </summary>
        Private Function hatReferenzModulObenModule(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As Boolean
            Return (ModuleOben(p_listeModule, p_referenzModul).Count > 0)
        End Function

        Private Function hatReferenzModulUntenModule(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As Boolean
            Return (ModuleUnten(p_listeModule, p_referenzModul).Count > 0)
        End Function

        Private Function hatReferenzModulLinksModule(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As Boolean
            Return (ModuleLinks(p_listeModule, p_referenzModul).Count > 0)
        End Function

        Private Function hatReferenzModulRechtsModule(ByVal p_listeModule As List(Of PVModul), ByVal p_referenzModul As PVModul) As Boolean
            Return (ModuleRechts(p_listeModule, p_referenzModul).Count > 0)
        End Function

        ''' <summary>
        ''' The dictionary is created on first use, so it can be Nothing before any call. A second
        ''' call for the same point replaces the entry instead of merging with it.
        ''' </summary>
        Private Sub setzeDatenInUebersichtBereiche(ByVal p_Koordinate As Point, ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_ModulID As Int32)
            If UebersichtBereiche Is Nothing Then UebersichtBereiche = New Dictionary(Of Point, Tuple(Of BasisGestellZenlalio.Bereich, Int32))
            If Not UebersichtBereiche.ContainsKey(p_Koordinate) Then
                UebersichtBereiche.Add(p_Koordinate, New Tuple(Of BasisGestellZenlalio.Bereich, Int32)(p_Bereich, p_ModulID))
            Else
                UebersichtBereiche.Item(p_Koordinate) = New Tuple(Of BasisGestellZenlalio.Bereich, Int32)(p_Bereich, p_ModulID)
            End If
        End Sub

        ''' <summary>
        ''' Scans PvModule in order and returns the first module whose Top_cm and Left_cm equal the
        ''' arguments exactly, as Double equality with no tolerance. Returns Nothing when none
        ''' matches.
        ''' </summary>
        Private Function finde_Modul(ByVal top_cm As Double, ByVal left_cm As Double) As Zenlalio.Dachzeichnung.Controls.PVModulTRICF
            Dim modul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = Nothing
            Dim currentModul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = Nothing
            For Each currentModul In Me.PvModule
                If currentModul.Top_cm = top_cm Then
                    If currentModul.Left_cm = left_cm Then
                        modul = currentModul
                        Exit For
                    End If
                End If
            Next

            Return modul
        End Function

#End Region

#End Region

		#Region " Shared-Methods "
		''' <summary>
		''' Flattens the modules of all units in order of first appearance. A module shared by
		''' several units is kept once, found via List.Contains and so via Equals.
		''' </summary>
		Protected Shared Function getModuleAusGeneratorEinheiten(ByVal feld As List(Of IGeneratorEinheit)) As List(Of PVModul)
			Dim mdle As New List(Of PVModul)
			For Each Einheit As IGeneratorEinheit In feld
				For Each Modul As PVModul In Einheit.PV_Module
					If Not mdle.Contains(Modul) Then
						mdle.Add(Modul)
					End If
				Next
			Next
			Return mdle
		End Function
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal pvGeneratorEinheiten As ICollection(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_ToleranzDehnfugeHorizontal_mm As Double, ByVal p_ToleranzDehnfugeVertikal_mm As Double) As ICollection(Of IModulFeld)
            Dim listeEinheiten As List(Of IGeneratorEinheit)
            Dim modulFelder As List(Of IModulFeld) = Nothing

            ' Each gap is widened by the joint tolerance and then by 5 %. For example, a 20 mm gap
            ' with a 10 mm tolerance gives (20 + 10) × 1.05 = 31.5 mm.
            Dim FaktorFalsEpsg31466 As Double = 0.05

            p_AbstandHorizontal_mm = (p_AbstandHorizontal_mm + p_ToleranzDehnfugeHorizontal_mm) * (1 + FaktorFalsEpsg31466)
            p_AbstandVertikal_mm = (p_AbstandVertikal_mm + p_ToleranzDehnfugeVertikal_mm) * (1 + FaktorFalsEpsg31466)

            'nachbarn löschen
            For Each geei In pvGeneratorEinheiten
                ' Links are cleared first because the search below only sets links and never
                ' removes them, so links from an earlier call would otherwise stay.
                geei.LinkerNachbar = Nothing
                geei.RechterNachbar = Nothing
                geei.ObererNachbar = Nothing
                geei.UntererNachbar = Nothing
            Next

            Dim NachbarLinks As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            Dim NachbarRechts As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            Dim NachbarOben As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            Dim NachbarUnten As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            For Each geei In pvGeneratorEinheiten
                ' Unit edges are in cm and are multiplied by 10 so they can be compared with the
                ' gaps in mm.
                Dim EckpunktLinks As Single = (geei.Left_cm * 10)
                Dim EckpunktRechts As Single = (geei.Right_cm * 10)

                Dim EckpunktOben As Single = (geei.Top_cm * 10)
                Dim EckpunktUnten As Single = (geei.Bottom_cm * 10)

                'Links
                NachbarLinks = (From p In pvGeneratorEinheiten
                                Where (p.Right_cm * 10) <= EckpunktLinks + p_AbstandHorizontal_mm
                                Where (p.Right_cm * 10) > EckpunktLinks
                                Where ((p.Top_cm * 10) <= EckpunktUnten AndAlso (p.Bottom_cm * 10) >= EckpunktOben)
                                Order By (p.Right_cm * 10) Descending
                                Take 1).FirstOrDefault

                ' The left candidate is a unit whose right edge exceeds this unit's left edge by
                ' more than 0 and at most the widened gap, with overlapping vertical extents
                ' (touching counts); the largest right edge wins. Each match also sets the back
                ' link, so a later unit in the loop can overwrite a link set earlier.
                If NachbarLinks IsNot Nothing Then
                    geei.LinkerNachbar = NachbarLinks
                    NachbarLinks.RechterNachbar = geei
                End If

                'Rechts
                NachbarRechts = (From p In pvGeneratorEinheiten
                                 Where (p.Left_cm * 10) >= EckpunktRechts - p_AbstandHorizontal_mm
                                 Where (p.Left_cm * 10) < EckpunktRechts
                                 Where ((p.Top_cm * 10) <= EckpunktUnten AndAlso (p.Bottom_cm * 10) >= EckpunktOben)
                                 Order By (p.Left_cm * 10)
                                 Take 1).FirstOrDefault

                ' The right candidate's left edge lies in [right edge − gap, right edge), and the
                ' smallest left edge wins.
                If NachbarRechts IsNot Nothing Then
                    geei.RechterNachbar = NachbarRechts
                    NachbarRechts.LinkerNachbar = geei
                End If

                'Oben
                NachbarOben = (From p In pvGeneratorEinheiten
                               Where (p.Bottom_cm * 10) <= EckpunktOben + p_AbstandVertikal_mm
                               Where (p.Bottom_cm * 10) > EckpunktOben
                               Where ((p.Left_cm * 10) <= EckpunktRechts AndAlso (p.Right_cm * 10) >= EckpunktLinks)
                               Order By (p.Bottom_cm * 10) Descending
                               Take 1).FirstOrDefault

                ' The upper candidate's bottom edge lies in (top edge, top edge + vertical gap],
                ' with horizontal overlap, and the largest bottom edge wins.
                If NachbarOben IsNot Nothing Then
                    geei.ObererNachbar = NachbarOben
                    NachbarOben.UntererNachbar = geei
                End If

                'Unten
                NachbarUnten = (From p In pvGeneratorEinheiten
                                Where (p.Top_cm * 10) >= EckpunktUnten - p_AbstandVertikal_mm
                                Where (p.Top_cm * 10) < EckpunktUnten
                                Where ((p.Left_cm * 10) <= EckpunktRechts AndAlso (p.Right_cm * 10) >= EckpunktLinks)
                                Order By (p.Top_cm * 10)
                                Take 1).FirstOrDefault

                ' The lower candidate's top edge lies in [bottom edge − vertical gap, bottom
                ' edge), and the smallest top edge wins.
                If NachbarUnten IsNot Nothing Then
                    geei.UntererNachbar = NachbarUnten
                    NachbarUnten.ObererNachbar = geei
                End If
            Next

            ' Works on a copy, so the caller's collection stays whole. Each pass seeds a group
            ' with the first remaining unit, then keeps adding remaining units that have a
            ' neighbour link into the group. Units are removed only after the group is done, so
            ' the loops end only if erzeugeZusammenhaengendesFeld puts the passed unit into feld.
            listeEinheiten = New List(Of IGeneratorEinheit)(pvGeneratorEinheiten)
            Dim feld As List(Of IGeneratorEinheit)
            While (listeEinheiten.Count > 0)
                feld = New List(Of IGeneratorEinheit)
                feld = erzeugeZusammenhaengendesFeld(listeEinheiten(0), feld)
                Dim verbundeneEinheit = findeVerbundeneEinheit(listeEinheiten, feld)
                While verbundeneEinheit IsNot Nothing
                    feld = erzeugeZusammenhaengendesFeld(verbundeneEinheit, feld)
                    verbundeneEinheit = findeVerbundeneEinheit(listeEinheiten, feld)
                End While
                ' The list is created only here, so an empty input returns Nothing instead of an
                ' empty list.
                If modulFelder Is Nothing Then modulFelder = New List(Of IModulFeld)
                ' Each connected group becomes its own instance, built from its units'
                ' de-duplicated modules and the roof's elements and drawing data.
                modulFelder.Add(New TRICFduoOstWestAufstaenderung(getModuleAusGeneratorEinheiten(feld), r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each e In feld
                    listeEinheiten.Remove(e)
                Next
            End While

            Return modulFelder
        End Function

        Private Shared Function findeVerbundeneEinheit(ByVal p_einheiten As List(Of IGeneratorEinheit), ByVal p_feld As List(Of IGeneratorEinheit)) As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl
            ' Checks only GeneratorEinheitControl items, in list order, and returns the first one
            ' outside the group that has any of its four links pointing into it, or Nothing. Unset
            ' links are Nothing and match nothing unless feld itself holds Nothing.
            Return p_einheiten.OfType(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)().FirstOrDefault(Function(e) Not p_feld.Contains(e) AndAlso (p_feld.Contains(e.LinkerNachbar) OrElse p_feld.Contains(e.RechterNachbar) OrElse p_feld.Contains(e.ObererNachbar) OrElse p_feld.Contains(e.UntererNachbar)))
        End Function
		#End Region

	End Class
End Namespace
