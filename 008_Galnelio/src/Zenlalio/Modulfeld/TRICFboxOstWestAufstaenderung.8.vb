Option Strict On
Option Explicit On

Imports Galnelio.Practices.Kapselung.ExtensionMethods

Imports Galnelio.CAD

Imports Galnelio.Dachzeichnung

Imports Galnelio.Auslegung
Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio

Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFboxOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Gesonderter Bereich TR I CF"

        Private Function GesondertenBereichVermerken(ByVal p_GesonderteModulbereiche As List(Of KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))), ByVal p_ObereBegrenzung_cm As Double, ByVal p_UntereBegrenzung_cm As Double, ByVal p_LinkeBegrenzung_cm As Double, ByVal p_RechteBegrenzung_cm As Double, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean) As KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))
            ' A unit is kept when [Y, Y + Höhe / 10] overlaps [p_UntereBegrenzung_cm,
            ' p_ObereBegrenzung_cm] and [X, X + Breite] overlaps [p_LinkeBegrenzung_cm,
            ' p_RechteBegrenzung_cm]. Touching counts as overlapping. Height enters divided by 10,
            ' width unchanged. Rows are grouped by exactly equal Single Y, so units whose Y
            ' differs by any amount land in separate rows.
            Dim PVGeneratorEinheitenMtx As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit)) = (From ge In PVGeneratorEinheiten
                                                                                                                                     Where Not (ge.Top_cm > p_ObereBegrenzung_cm) AndAlso ge.Top_cm + (ge.Height_cm) >= p_UntereBegrenzung_cm
                                                                                                                                     Where Not (ge.Left_cm > p_RechteBegrenzung_cm) AndAlso ge.Left_cm + ge.Width_cm >= p_LinkeBegrenzung_cm
                                                                                                                                     Order By ge.Top_cm
                                                                                                                                     Group By Key = ge.Top_cm Into Fg = Group
                                                                                                                                     Order By Key
                                                                                                                                    ).ToDictionary(Function(e) e.Key, Function(e) e.Fg.ToList)

            ' Die IDs vorbereiten
            Dim ID As Integer = p_GesonderteModulbereiche.Count ' Die UCIDs der neuen Bereiche und der Draggen anpassen (von 0 starten)
            For ReihenZahl As Integer = 0 To PVGeneratorEinheitenMtx.Count - 1
                Dim PVgruppeReihe As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = PVGeneratorEinheitenMtx.Values(ReihenZahl)
                For SpaltenZahl As Integer = 0 To PVgruppeReihe.Count - 1
                    Dim gec = TryCast(PVgruppeReihe.Item(SpaltenZahl), PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                    ' Every unit in the rectangle gets this ID, including one already marked for
                    ' an earlier area, so the last call wins. Units that are not
                    ' GeneratorEinheitControl get no ID.
                    If gec IsNot Nothing Then gec.IDfuerGesonderteBehandlung = ID
                Next
            Next

            ' The list passed in is not changed here. The tuple order Links, Rechts, Oben, Unten
            ' matches the parameter order of GesondertenBereichSetzen.
            Dim tpl As New Tuple(Of Boolean, Boolean, Boolean, Boolean)(p_Links, p_Rechts, p_Oben, p_Unten)
            Dim neuerBereich As New KeyValuePair(Of Integer, Tuple(Of Boolean, Boolean, Boolean, Boolean))(ID, tpl)
            Return neuerBereich
        End Function


        ''' <summary>
        ''' Für Gestellsystem TRICFboxOstWestAufstaenderung
        ''' </summary>
        ''' <param name="p_IDGesonderteBehandlung">Die ID des gesonderten Modulbereichs</param>
        Private Sub GesondertenBereichSetzen(ByVal p_IDGesonderteBehandlung As Integer, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean)
            ' die zu dieser ID gehörigen Generatoren ermitteln und nach Zeile sortieren
            Dim PVgruppeMtx As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit))

            ' Only GeneratorEinheitControl units with exactly this ID are used. Rows are numbered
            ' from 1 by ascending Y.
            PVgruppeMtx = (From ge In Me.PVGeneratorEinheiten
                           Where TypeOf ge Is PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl AndAlso DirectCast(ge, PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl).IDfuerGesonderteBehandlung = p_IDGesonderteBehandlung
                           Order By ge.Top_cm
                           Group By Y = ge.Top_cm
                           Into FG = Group
                           Order By Y
                          ) _
                          .ToDictionary(Function(gr) gr.Y, Function(gr) gr.FG.ToList)

            For ReihenZahl As Integer = 0 To PVgruppeMtx.Count - 1
                Dim PVgruppe2 As List(Of Galnelio.Dachzeichnung.Controls.IGeneratorEinheit) = PVgruppeMtx.Values(ReihenZahl)
                For SpaltenZahl As Integer = 0 To PVgruppe2.Count - 1
                    Dim ge = TryCast(PVgruppe2.Item(SpaltenZahl), PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
                    If ge IsNot Nothing Then
                        Dim mdMx As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                        ' AnzahlModuleWaagrecht is the unit count of this row only, so a shorter
                        ' row has its right edge at its own last unit, not at that of the widest
                        ' row.
                        mdMx.AnzahlModuleSenkrecht = PVgruppeMtx.Count
                        mdMx.AnzahlModuleWaagrecht = PVgruppe2.Count
                        mdMx.IndexReihe = ReihenZahl + 1
                        mdMx.IndexSpalte = SpaltenZahl + 1
                        ge.Modulfelddaten = mdMx

                        Dim ModulRest As Integer = ge.PV_Module.Count - 1
                        For Each pvmodul In ge.PV_Module.OrderBy(Function(pvm) pvm.Left_cm)
                            Dim md As New PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten
                            md.AnzahlModuleSenkrecht = PVgruppeMtx.Count
                            md.AnzahlModuleWaagrecht = PVgruppe2.Count * 2
                            md.IndexReihe = ReihenZahl + 1
                            ' Each unit is taken to hold two modules side by side, so the module
                            ' grid has two columns per unit. ModulRest counts down from
                            ' PV_Module.Count - 1, so with two modules the left one (lower X) gets
                            ' (SpaltenZahl + 1) * 2 - 1 and the right one (SpaltenZahl + 1) * 2.
                            ' For example, the third unit in a row (SpaltenZahl 2) gives columns 5
                            ' and 6. A unit with a single module gets only the right column of its
                            ' pair.
                            md.IndexSpalte = (SpaltenZahl + 1) * 2 - ModulRest

                            ' Zuerst die Eck- und Randbereiche berechnen
                            Dim gelberMtx = getMatrixGelberEckbereich(md, p_Links, p_Rechts, p_Oben, p_Unten)
                            ' Blue needs the finished yellow matrix and red needs both, because
                            ' each later zone leaves out the cells of the earlier ones. The three
                            ' matrices depend only on the counts and the side flags, not on this
                            ' module's indices.
                            Dim blauerMtx = getMatrixBlauerRandbereich(md, gelberMtx, p_Links, p_Rechts, p_Oben, p_Unten)
                            Dim roterMtx = getMatrixRoterRandbereich(md, gelberMtx, blauerMtx, p_Links, p_Rechts, p_Oben, p_Unten)

                            ' Modules in none of the three zones get no SetzeModulDerart call
                            ' here.
                            If gelberMtx.ContainsKey(md.IndexReihe) AndAlso gelberMtx(md.IndexReihe).Contains(md.IndexSpalte) Then
                                SetzeModulDerart(pvmodul, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Eck)
                            ElseIf blauerMtx.ContainsKey(md.IndexReihe) AndAlso blauerMtx(md.IndexReihe).Contains(md.IndexSpalte) Then
                                SetzeModulDerart(pvmodul, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Rand)
                            ElseIf roterMtx.ContainsKey(md.IndexReihe) AndAlso roterMtx(md.IndexReihe).Contains(md.IndexSpalte) Then
                                SetzeModulDerart(pvmodul, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Stoer)
                            End If
                            ModulRest -= 1
                        Next
                    End If
                Next
            Next
        End Sub


        Private Function getMatrixGelberEckbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
            ' Erwartung, dass die Module-Fläche bis zum Rand mit Modulen belegt ist
            ' Immer so viele Reihen "belegen", wie es passt.
            ' Da alle Seiten auf die Paarigkeit 2 2 hinzielen, wird immer von links und rechts angefangen zu zählen und dann bei Gleichheit der Reste alle mit 1 Lücke dazwischen oder nicht belegt.
            Dim mtxEckbereich As New Dictionary(Of Integer, List(Of Integer))

            ' Für Senkrecht
            For ReihenIndex As Integer = 1 To md.AnzahlModuleSenkrecht
                If ReihenIndex > md.AnzahlModuleSenkrecht Then Exit For

                ' Einstellungen (senkrecht)
                Dim SenkrechteRandbreite As Integer = 0
                ' Select Case stops at the first matching case, so in fields of up to 5 rows the
                ' top cases win over the bottom ones for the same row. With 3 rows, row 3 gets
                ' width 1, not 6. A row that matches a top case while p_obenHinzufuegen is False
                ' keeps width 0, even if it is also a bottom row.
                Select Case ReihenIndex ' 1 | 2
                    Case 1
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = 6
                        End If
                    Case 2
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = 1 * 2
                        End If
                    Case 3
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = 1
                        End If
                    Case md.AnzahlModuleSenkrecht - 2
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = 1
                        End If
                    Case md.AnzahlModuleSenkrecht - 1
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = 1 * 2
                        End If
                    Case md.AnzahlModuleSenkrecht
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = 6
                        End If
                    Case Else
                        SenkrechteRandbreite = 0
                End Select


                ' Für Waagrecht
                For SpaltenIndex As Integer = 1 To md.AnzahlModuleWaagrecht
                    ' Dem Key ReihenIndex eine Liste mit WaagrechtenIndices zuordnen
                    If Not mtxEckbereich.ContainsKey(ReihenIndex) Then
                        ' Every row gets a key, possibly with an empty list. The lookups use
                        ' ContainsKey and Contains, so an empty list acts like a missing key. With
                        ' 0 columns no key is added.
                        mtxEckbereich.Add(ReihenIndex, New List(Of Integer))
                    End If

                    ' Einstellungen (waagrecht)
                    If p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= SenkrechteRandbreite * 2 Then
                        mtxEckbereich(ReihenIndex).Add(SpaltenIndex)
                    Else
                        If p_linksHinzufuegen AndAlso SpaltenIndex <= SenkrechteRandbreite Then
                            mtxEckbereich(ReihenIndex).Add(SpaltenIndex)
                        End If

                        ' The right zone is the last SenkrechteRandbreite columns: M - (W - 1) =
                        ' 20 - 5 = 15 for M = 20, W = 6. Left and right cannot overlap here,
                        ' because the whole-row branch takes every row with M <= 2W when both
                        ' flags are set.
                        If p_rechtsHinzufuegen AndAlso SpaltenIndex >= (md.AnzahlModuleWaagrecht - (SenkrechteRandbreite - 1)) Then
                            mtxEckbereich(ReihenIndex).Add(SpaltenIndex)
                        End If
                    End If
                Next
            Next

            Return mtxEckbereich
        End Function


        ''' <summary>
        ''' Der Bereich besteht aus der Matrix für die Ecken + Matrix für den Rand (4er rot)
        ''' </summary>
        ''' <param name="md">Übergabe nur für IndexReihe und IndexSpalte, weitere Elemente werden im Funktionsdurchlauf erzeugt, nicht übergeben!</param>
        ''' <param name="p_MatrixGelberEckbereich">Matrix "gelber" Bereiche für Abgleich, damit blau nicht = gelb sein kann</param>
        ''' <param name="p_linksHinzufuegen">Flag, ob die Zeilen links hinzugefügt werden sollen</param>
        ''' <param name="p_rechtsHinzufuegen">Flag, ob die Zeilen rechts hinzugefügt werden sollen</param>
        ''' <param name="p_obenHinzufuegen">Flag, ob die Zeilen oben hinzugefügt werden sollen</param>
        ''' <param name="p_untenHinzufuegen">Flag, ob die Zeilen unten hinzugefügt werden sollen</param>
        ''' <returns>Matrix "blaue" Bereiche, als Square</returns>
        Private Function getMatrixBlauerRandbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
            ' Erwartung, dass die Module-Fläche bis zum Rand mit Modulen belegt ist
            ' Immer so viele Reihen "belegen", wie es passt.
            ' Da alle Seiten auf die Paarigkeit 2 2 hinzielen, wird immer von links und rechts angefangen zu zählen und dann bei Gleichheit der Reste alle mit 1 Lücke dazwischen oder nicht belegt.
            Dim mtxBlauerBereich As New Dictionary(Of Integer, List(Of Integer))

            ' Für Senkrecht
            For ReihenIndex As Integer = 1 To md.AnzahlModuleSenkrecht
                If ReihenIndex > md.AnzahlModuleSenkrecht Then Exit For

                ' Einstellungen (senkrecht)
                Dim SenkrechteRandbreite As Double = 0 ' Da leerer Rand (einfach) eine Ausnahme ist, muss es in Double auflösen können
                ' As in the yellow matrix, the first matching case wins, so for up to 7 rows the
                ' top cases 1 to 4 take precedence over the bottom ones.
                Select Case ReihenIndex ' 1 | 2 | 3 alte Reihenfolge   1 bis 4 neue Reihenfolge
                    Case 1
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case 2
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case 3
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = 0.5 + 3.5
                        End If
                    Case 4
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = 0.5 + 3.5
                        End If

                    Case md.AnzahlModuleSenkrecht - 3
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = 0.5 + 3.5
                        End If
                    Case md.AnzahlModuleSenkrecht - 2
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = 0.5 + 3.5
                        End If
                    Case md.AnzahlModuleSenkrecht - 1
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case md.AnzahlModuleSenkrecht
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case Else
                        ' Only rows that match no case get width 2. An edge row that matches a
                        ' case while its side flag is False gets 0, and so no blue module at all.
                        SenkrechteRandbreite = 2
                End Select


                ' Für Waagrecht
                For SpaltenIndex As Integer = 1 To md.AnzahlModuleWaagrecht
                    ' Abgleich, ob die Module nicht schon zur gelben Eckmatrix zählen
                    Dim nehmen As Boolean = True
                    ' A cell that is already yellow is skipped, and the row key is added only once
                    ' a free cell is found. Row 3 with 20 columns and all flags set: yellow is 1
                    ' and 20, and blue width 4 gives 2 to 4 and 17 to 19.
                    If p_MatrixGelberEckbereich.ContainsKey(ReihenIndex) Then
                        If p_MatrixGelberEckbereich(ReihenIndex).Contains(SpaltenIndex) Then
                            nehmen = False
                        End If
                    End If

                    If nehmen Then
                        ' Dem Key ReihenIndex eine Liste mit WaagrechtenIndices zuordnen
                        If Not mtxBlauerBereich.ContainsKey(ReihenIndex) Then
                            mtxBlauerBereich.Add(ReihenIndex, New List(Of Integer))
                        End If

                        ' Einstellungen (waagrecht)
                        If SenkrechteRandbreite = -1 OrElse (p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= SenkrechteRandbreite * 2) Then
                            mtxBlauerBereich(ReihenIndex).Add(SpaltenIndex)
                        Else
                            If p_linksHinzufuegen AndAlso SpaltenIndex <= SenkrechteRandbreite Then
                                mtxBlauerBereich(ReihenIndex).Add(SpaltenIndex)
                            End If

                            If p_rechtsHinzufuegen AndAlso SpaltenIndex >= (md.AnzahlModuleWaagrecht - (SenkrechteRandbreite - 1)) Then
                                mtxBlauerBereich(ReihenIndex).Add(SpaltenIndex)
                            End If
                        End If
                    End If
                Next
            Next

            Return mtxBlauerBereich
        End Function

        ''' <summary>
        ''' Der Bereich besteht aus der Matrix für die Ecken + Matrix für den Rand (4er blau)
        ''' </summary>
        ''' <param name="md">Übergabe nur für IndexReihe und IndexSpalte, weitere Elemente werden im Funktionsdurchlauf erzeugt, nicht übergeben!</param>
        ''' <param name="p_MatrixGelberEckbereich">Matrix "gelber" Bereiche für Abgleich, damit blau nicht = gelb sein kann</param>
        ''' <param name="p_MatrixBlauberEckbereich">Matrix "blaue" Bereiche für Abgleich, damit rot nicht = blau sein kann</param>
        ''' <param name="p_linksHinzufuegen">Flag, ob die Zeilen links hinzugefügt werden sollen</param>
        ''' <param name="p_rechtsHinzufuegen">Flag, ob die Zeilen rechts hinzugefügt werden sollen</param>
        ''' <param name="p_obenHinzufuegen">Flag, ob die Zeilen oben hinzugefügt werden sollen</param>
        ''' <param name="p_untenHinzufuegen">Flag, ob die Zeilen unten hinzugefügt werden sollen</param>
        ''' <returns>Matrix "rote" Bereiche, als Square</returns>
        Private Function getMatrixRoterRandbereich(ByVal md As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten, ByVal p_MatrixGelberEckbereich As Dictionary(Of Integer, List(Of Integer)), ByVal p_MatrixBlauberEckbereich As Dictionary(Of Integer, List(Of Integer)), Optional ByVal p_linksHinzufuegen As Boolean = True, Optional ByVal p_rechtsHinzufuegen As Boolean = True, Optional ByVal p_obenHinzufuegen As Boolean = True, Optional ByVal p_untenHinzufuegen As Boolean = True) As Dictionary(Of Integer, List(Of Integer))
            ' Erwartung, dass die Module-Fläche bis zum Rand mit Modulen belegt ist
            ' Immer so viele Reihen "belegen", wie es passt.
            ' Da alle Seiten auf die Paarigkeit 2 2 hinzielen, wird immer von links und rechts angefangen zu zählen und dann bei Gleichheit der Reste alle mit 1 Lücke dazwischen oder nicht belegt.
            Dim mtxRoterBereich As New Dictionary(Of Integer, List(Of Integer))

            ' Für Senkrecht
            For ReihenIndex As Integer = 1 To md.AnzahlModuleSenkrecht
                If ReihenIndex > md.AnzahlModuleSenkrecht Then Exit For

                ' Einstellungen (senkrecht)
                Dim SenkrechteRandbreite As Integer = 0
                ' Row 1, like row N, gets red edge columns only when its side flag is off. With all four flags set, rows
                ' 1, 2, N-1 and N are already fully yellow or blue. Rows 3, 4, N-3 and N-2 get the
                ' rest of their row, and the other rows get columns 3 to 4 from each side. With 20
                ' columns that is 3, 4, 17 and 18.
                Select Case ReihenIndex ' 1 | 2 | 3 alte Reihenfolge   1 bis 4 neue Reihenfolge
                    Case 3
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case 4
                        If p_obenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If

                    Case md.AnzahlModuleSenkrecht - 3
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case md.AnzahlModuleSenkrecht - 2
                        If p_untenHinzufuegen Then
                            SenkrechteRandbreite = -1
                        End If
                    Case Else
                        SenkrechteRandbreite = 1 + 3
                End Select


                ' Für Waagrecht
                For SpaltenIndex As Integer = 1 To md.AnzahlModuleWaagrecht
                    ' Abgleich, ob die Module nicht schon zur gelben oder blauen Eckmatrix zählen
                    Dim nehmen As Boolean = True
                    If p_MatrixGelberEckbereich.ContainsKey(ReihenIndex) Then
                        If p_MatrixGelberEckbereich(ReihenIndex).Contains(SpaltenIndex) Then
                            nehmen = False
                        End If
                    End If

                    ' A cell that is already yellow or blue is skipped, so the three zones never
                    ' share a cell.
                    If p_MatrixBlauberEckbereich.ContainsKey(ReihenIndex) Then
                        If p_MatrixBlauberEckbereich(ReihenIndex).Contains(SpaltenIndex) Then
                            nehmen = False
                        End If
                    End If

                    If nehmen Then
                        ' Dem Key ReihenIndex eine Liste mit WaagrechtenIndices zuordnen
                        If Not mtxRoterBereich.ContainsKey(ReihenIndex) Then
                            mtxRoterBereich.Add(ReihenIndex, New List(Of Integer))
                        End If

                        ' Einstellungen (waagrecht)
                        If SenkrechteRandbreite = -1 OrElse (p_linksHinzufuegen AndAlso p_rechtsHinzufuegen = True AndAlso md.AnzahlModuleWaagrecht <= SenkrechteRandbreite * 2) Then
                            ' In rows 3, 4, N-3 and N-2, -1 takes whatever yellow and blue left
                            ' over. For 20 columns in row 3 that is columns 5 to 16.
                            mtxRoterBereich(ReihenIndex).Add(SpaltenIndex)
                        Else
                            If p_linksHinzufuegen AndAlso SpaltenIndex <= SenkrechteRandbreite Then
                                mtxRoterBereich(ReihenIndex).Add(SpaltenIndex)
                            End If

                            If p_rechtsHinzufuegen AndAlso SpaltenIndex >= (md.AnzahlModuleWaagrecht - (SenkrechteRandbreite - 1)) Then
                                mtxRoterBereich(ReihenIndex).Add(SpaltenIndex)
                            End If
                        End If
                    End If
                Next
            Next

            Return mtxRoterBereich
        End Function

#End Region

    End Class
End Namespace
