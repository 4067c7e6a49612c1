' Groups PV module fields on a roof drawing into combined fields by adjacency, reports module
' selection through events, clears every module's selection, and deletes a single module. The
' methods share the module list m_ListePVModule, the field lists ListeModulFelder and
' ListeZusammengefassteModulfelder, and the IsReplacingPVModulEinheitenInStrangverschaltung mode.
' That mode changes how deselection handles images and stops deletion entirely. Deselection and
' deletion both finish by calling update routines on the rest of the control
' (UpdateStrangverschaltung, UpdateVerschattungPVModul, UpdateProjektMonitor12), so those run
' after the list has changed.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Sprache
Imports Galnelio.Zeichnung.Verschattung

Partial Public Class RoofElemente

    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


#Region "Private Events"

#End Region

#Region "Private Definitionen"




    ''' <summary>
    ''' Rebuilds ListeZusammengefassteModulfelder from scratch so that fields touching each other,
    ''' directly or through a chain of neighbours, end up in one combined field. Only pairs with i
    ''' &lt; j are compared, so a chain forms by merging groups whenever a neighbour already sits in
    ''' another group.
    ''' </summary>
    Private Sub ZusammengefassteModulfelderBerechnen()

        ListeZusammengefassteModulfelder = New List(Of ZusammengefasstesModulFeld)
        Dim naechsteNummer As Integer = 0

        For i As Integer = 0 To ListeModulFelder.Count - 1
            Dim PositionsnummerEigenesZusammengefasstesModulfeld As Integer = -1
            ' This loop has no Exit For, so if field i were in several groups the last one would
            ' win.
            For k As Integer = 0 To ListeZusammengefassteModulfelder.Count - 1
                If ListeZusammengefassteModulfelder(k).Modulfelder.Contains(ListeModulFelder(i)) Then
                    PositionsnummerEigenesZusammengefasstesModulfeld = k
                End If
            Next
            If PositionsnummerEigenesZusammengefasstesModulfeld = -1 Then
                ' The new combined field takes the next number of a running counter. Removing a
                ' combined field later does not renumber the others, so the numbers can have gaps.
                naechsteNummer += 1
                ListeZusammengefassteModulfelder.Add(New ZusammengefasstesModulFeld(naechsteNummer, ListeModulFelder(i).DachID))
                PositionsnummerEigenesZusammengefasstesModulfeld = ListeZusammengefassteModulfelder.Count - 1
                ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld).AddModulFeld(ListeModulFelder(i))
            End If

            ' Pairs whose IDs are equal are skipped, as are fields already in i's group, so only
            ' new neighbours can cause an add or a merge.
            For j As Integer = i + 1 To ListeModulFelder.Count - 1
                If ListeModulFelder(i).ID = ListeModulFelder(j).ID Then Continue For
                If ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld).Modulfelder.Contains(ListeModulFelder(j)) Then Continue For

                'Modulfeld liegt direkt darueber/darunter oder direkt links/rechts daneben
                If ((ListeModulFelder(i).Top_mm - ListeModulFelder(i).Size.Height = ListeModulFelder(j).Bottom_mm OrElse
                     ListeModulFelder(i).Bottom_mm + ListeModulFelder(i).Size.Height = ListeModulFelder(j).Top_mm) AndAlso
                    ((ListeModulFelder(j).Left_mm >= ListeModulFelder(i).Left_mm AndAlso ListeModulFelder(j).Left_mm <= ListeModulFelder(i).Right_mm) OrElse
                     (ListeModulFelder(j).Right_mm >= ListeModulFelder(i).Left_mm AndAlso ListeModulFelder(j).Right_mm <= ListeModulFelder(i).Right_mm))) OrElse
                   ((ListeModulFelder(i).Left_mm - ListeModulFelder(i).Size.Width = ListeModulFelder(j).Right_mm OrElse
                     ListeModulFelder(i).Right_mm + ListeModulFelder(i).Size.Width = ListeModulFelder(j).Left_mm) AndAlso
                    ((ListeModulFelder(j).Top_mm >= ListeModulFelder(i).Top_mm AndAlso ListeModulFelder(j).Top_mm <= ListeModulFelder(i).Bottom_mm) OrElse
                     (ListeModulFelder(j).Bottom_mm >= ListeModulFelder(i).Top_mm AndAlso ListeModulFelder(j).Bottom_mm <= ListeModulFelder(i).Bottom_mm))) Then

                    ' Reached when j lies one of i's heights above or below i and j's left or
                    ' right edge falls within i's horizontal span, or when j lies one of i's
                    ' widths to the side and j's top or bottom edge falls within i's vertical
                    ' span.
                    Dim PositionsnummerVorhandenesZusammengefasstesModulfeld As Integer = -1
                    For k As Integer = 0 To ListeZusammengefassteModulfelder.Count - 1
                        If ListeZusammengefassteModulfelder(k).Modulfelder.Contains(ListeModulFelder(j)) Then
                            PositionsnummerVorhandenesZusammengefasstesModulfeld = k
                            Exit For
                        End If
                    Next

                    ' Three cases: j has no group and joins i's group, or the two groups merge.
                    ' The merge keeps the group at the lower list position where it can, so the
                    ' positions still held in the other index stay valid.
                    If PositionsnummerVorhandenesZusammengefasstesModulfeld = -1 Then
                        ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld).AddModulFeld(ListeModulFelder(j))
                    ElseIf PositionsnummerEigenesZusammengefasstesModulfeld = ListeZusammengefassteModulfelder.Count - 1 Then
                        For Each eigenesModulfeld As ModulField In ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld).Modulfelder
                            ListeZusammengefassteModulfelder(PositionsnummerVorhandenesZusammengefasstesModulfeld).AddModulFeld(eigenesModulfeld)
                        Next
                        ListeZusammengefassteModulfelder.Remove(ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld))
                        ' The removed group was the last one, so the other positions stay valid and
                        ' field i now belongs to j's group.
                        PositionsnummerEigenesZusammengefasstesModulfeld = PositionsnummerVorhandenesZusammengefasstesModulfeld
                    Else
                        ' Example: three groups, i's group at 2, j's at 0. Group 2 takes group 0's
                        ' fields and group 0 is removed. Everything after it shifts down by one,
                        ' so i's position drops to 1 in the next step.
                        For Each vorhandenesModulfeld As ModulField In ListeZusammengefassteModulfelder(PositionsnummerVorhandenesZusammengefasstesModulfeld).Modulfelder
                            ListeZusammengefassteModulfelder(PositionsnummerEigenesZusammengefasstesModulfeld).AddModulFeld(vorhandenesModulfeld)
                        Next
                        ListeZusammengefassteModulfelder.Remove(ListeZusammengefassteModulfelder(PositionsnummerVorhandenesZusammengefasstesModulfeld))
                        If PositionsnummerVorhandenesZusammengefasstesModulfeld < PositionsnummerEigenesZusammengefasstesModulfeld Then
                            PositionsnummerEigenesZusammengefasstesModulfeld -= 1
                        End If
                    End If
                End If

            Next


        Next

        'Modulfelder ohne zusammengefasstes Modulfeld erhalten ein eigenes
        For Each modulFeld As ModulField In ListeModulFelder
            ' Catches any field still outside a group. Here membership is checked by ID, while the
            ' loops above use Contains on the field objects.
            Dim gefunden As Boolean = False
            For Each zusammengefasstesFeld As ZusammengefasstesModulFeld In ListeZusammengefassteModulfelder
                For Each vorhandenesModulfeld As ModulField In zusammengefasstesFeld.Modulfelder
                    If vorhandenesModulfeld.ID = modulFeld.ID Then
                        gefunden = True
                        Exit For
                    End If
                Next
                If gefunden Then Exit For
            Next
            If Not gefunden Then
                ' Continues the same counter, so these groups are numbered after the ones created
                ' above.
                naechsteNummer += 1
                ListeZusammengefassteModulfelder.Add(New ZusammengefasstesModulFeld(naechsteNummer, modulFeld.DachID))
                ListeZusammengefassteModulfelder(ListeZusammengefassteModulfelder.Count - 1).AddModulFeld(modulFeld)
            End If
        Next

    End Sub



#End Region


#Region "Public Procedures"

    ''' <summary>
    ''' Passing Nothing reports no module with a count of 0. A single selected module or a single
    ''' selected generator unit reports p_Modul with a count of 1. Any other selection reports the
    ''' first selected module in list order as a module field change, and stops there. With nothing
    ''' selected and no fitting case, no event is raised.
    ''' </summary>
    Public Sub UpdateModulInfo(ByRef p_Modul As PVModul)
        If p_Modul Is Nothing Then
            RaiseEvent SelectedModulChanged(Nothing, EventArgs.Empty, 0)
        ElseIf Me.getAnzahlSelectedPVModule() = 1 OrElse Me.getSelectedPvGeneratorEinheiten().Count = 1 Then
            RaiseEvent SelectedModulChanged(p_Modul, EventArgs.Empty, 1)
        ElseIf m_ListePVModule IsNot Nothing AndAlso m_ListePVModule.Count > 0 Then
            For Each modul As PVModul In m_ListePVModule
                If modul.IsSelected Then
                    RaiseEvent SelectedModulfeldChanged(modul)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection of every selected module and keeps one image for each combination of
    ''' shading and string wiring.
    ''' </summary>
    Public Sub DeselectAllModul()
        Dim cBild_ohneVerschattung_mitStrang As Image = Nothing
        Dim cBild_ohneVerschattung_ohneStrang As Image = Nothing
        Dim cBild_mitVerschattung_mitStrang As Image = Nothing
        Dim cBild_mitVerschattung_ohneStrang As Image = Nothing

        For i As Integer = 0 To m_ListePVModule.Count - 1
            If m_ListePVModule(i).IsSelected Then

                If m_ListePVModule(i).MitVerschattung Then
                    If m_ListePVModule(i).MitStrangverschaltung Then
                        ' The first selected module of a combination is cleared through
                        ' IsSelected, and its resulting Originalbild is stored. Later modules with
                        ' the same combination only get ModulIsSelected set to False and receive
                        ' that same image object.
                        If cBild_mitVerschattung_mitStrang IsNot Nothing Then
                            m_ListePVModule(i).ModulIsSelected = False
                            m_ListePVModule(i).Originalbild = cBild_mitVerschattung_mitStrang
                        Else
                            m_ListePVModule(i).IsSelected = False
                            cBild_mitVerschattung_mitStrang = CType(m_ListePVModule(i).Originalbild, Image)
                        End If
                    Else
                        If cBild_mitVerschattung_ohneStrang IsNot Nothing Then
                            m_ListePVModule(i).ModulIsSelected = False
                            m_ListePVModule(i).Originalbild = cBild_mitVerschattung_ohneStrang
                        Else
                            m_ListePVModule(i).IsSelected = False
                            cBild_mitVerschattung_ohneStrang = CType(m_ListePVModule(i).Originalbild, Image)
                        End If
                    End If
                Else
                    If m_ListePVModule(i).MitStrangverschaltung Then
                        If cBild_ohneVerschattung_mitStrang IsNot Nothing Then
                            m_ListePVModule(i).ModulIsSelected = False
                            m_ListePVModule(i).Originalbild = cBild_ohneVerschattung_mitStrang
                        Else
                            m_ListePVModule(i).IsSelected = False
                            cBild_ohneVerschattung_mitStrang = CType(m_ListePVModule(i).Originalbild, Image)
                        End If
                    Else
                        If cBild_ohneVerschattung_ohneStrang IsNot Nothing Then
                            m_ListePVModule(i).ModulIsSelected = False
                            m_ListePVModule(i).Originalbild = cBild_ohneVerschattung_ohneStrang
                        Else
                            m_ListePVModule(i).IsSelected = False
                            cBild_ohneVerschattung_ohneStrang = CType(m_ListePVModule(i).Originalbild, Image)
                        End If
                    End If
                End If

                ' Only modules that were selected are redrawn.
                m_ListePVModule(i).Refresh()
            End If

            ' In replacement mode the stored images are dropped after every module, selected or
            ' not, so each selected module is cleared through IsSelected and gets its own image.
            If Me.IsReplacingPVModulEinheitenInStrangverschaltung Then
                cBild_ohneVerschattung_mitStrang = Nothing
                cBild_ohneVerschattung_ohneStrang = Nothing
                cBild_mitVerschattung_mitStrang = Nothing
                cBild_mitVerschattung_ohneStrang = Nothing
            End If
        Next

        ' Leaving the selection empty in replacement mode also empties the list of modules marked
        ' for a multiple swap, resets its counter and redraws the string wiring.
        If Me.IsReplacingPVModulEinheitenInStrangverschaltung Then
            Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung = New List(Of PVModul)
            anzahlUrspruenglichMakierterModule = 0
            Me.UpdateStrangverschaltung()
        End If

    End Sub

    ''' <summary>
    ''' id is used as the position in m_ListePVModule. The method does nothing in replacement mode
    ''' or while the module list is unset.
    ''' </summary>
    Public Sub DeleteModul(ByVal id As Integer)
        If Me.IsReplacingPVModulEinheitenInStrangverschaltung Then Exit Sub
        If Me.m_ListePVModule Is Nothing Then Exit Sub


        Try
            Dim API_update As New Data.Dachzeichnung
            ' The drawing is captured and raised before anything changes, so listeners receive the
            ' state from before the deletion as the MODUL_LOESCHEN work step.
            API_update = CType(Me.toDatenDachzeichnung(API_update, True, False), Data.Dachzeichnung)

            RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_LOESCHEN, API_update)

            ' The module's area is given back to the free roof region. This must happen before
            ' RemoveAt, because afterwards position id holds a different module or is out of
            ' range.
            m_RoofRegionFree.Union(Me.getPVModulRegion(m_ListePVModule(id).TopmitOffsetZeichnungsflaecheVerschattung_Level0, m_ListePVModule(id).LeftmitOffsetZeichnungsflaecheVerschattung_Level0, m_ListePVModule(id).HeightMitOffsetZeichnungsflaecheVerschattung_Level0, True))
            ' RemoveAt moves every later module down one position, so names and numbers are reset
            ' and renumbered next.
            m_ListePVModule.RemoveAt(id)
            ResetModulName(id)
            Me.NeuNummerierenModule()
            Me.UpdateVerschattungPVModul(ModVerschattung.getShadyIDPVModulRow(Me.getIDvonPVModul_FromPVModulID(id), -1))
        Catch ex As Exception
        End Try

        ' Runs whether the deletion succeeded or not.
        Me.UpdateProjektMonitor12(False, False, True)

    End Sub

#End Region


End Class
