' Handles the buttons of a control for manually rewiring a combination. Two fields are shared:
' m_GewaehlteKombination holds the original combination and m_AngepassteKombination holds the
' edited one. Accepting the edit may carry over the original's PvSpeicher, which happens only when
' GetPVSpeicherFallsMoeglich finds the Wechselrichter brands compatible. It then recomputes
' Eigenverbrauch, stores the result in the g_projekt lists and clears every roof's old rewiring.
' Finally it closes the control and writes the new string assignment onto the roof modules. The
' other handlers reset the edit, or add and delete Verschaltung rows in dgvVerschaltungen.
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Data.Dachzeichnung

Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region " Click Handler "

    Private Sub btnUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' With no adjusted combination there is nothing to accept, so the handler returns before
        ' any project state changes.
        If m_AngepassteKombination Is Nothing Then
            Exit Sub
        End If

        Dim l_PvSpeicher As IPvSpeicher = Nothing
        ' l_PvSpeicher stays Nothing unless the feature is enabled and the original's PvSpeicher
        ' can be reused. If it cannot, the original had one and the combinations differ, the user
        ' must confirm, because that PvSpeicher is dropped. Any answer other than Yes aborts.
        If IstPvSpeicherFreigeschaltet() Then
            l_PvSpeicher = GetPVSpeicherFallsMoeglich()

            If l_PvSpeicher Is Nothing Then
                If m_GewaehlteKombination.HasPvSpeicher Then
                    If Not m_GewaehlteKombination.Equals(m_AngepassteKombination) Then
                        If ModMsgBox.MsgBox(anmeldung.Language.Uebersetze("Wollen Sie den Kombination überschreiben. Änderungen dabei gehen verlohren?"), MsgBoxStyle.YesNo, "", 0UI, 0US, 0) <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ' Nothing is saved and the control stays open unless child validation passes and the
        ' adjusted combination differs from the original.
        If Me.ValidateChildren Then
            If Not m_GewaehlteKombination.Equals(m_AngepassteKombination) Then
                Call Hauptfenster.ZeigeWarten()

                ' Eigenverbrauch is computed with l_PvSpeicher, which is Nothing when the
                ' original's PvSpeicher was not carried over.
                m_AngepassteKombination = berechneEigenverbrauch(m_AngepassteKombination, l_PvSpeicher)
                Call m_AngepassteKombination.setManuellVerschaltet(True)

                ' NachverschaltungKombinationLISTE is replaced by a list holding only this
                ' combination. ManuelleKombinationen is created lazily and keeps growing across
                ' accepts.
                g_projekt.NachverschaltungKombinationLISTE = New Galnelio.Auslegung.Kombination.DataList()
                Call g_projekt.NachverschaltungKombinationLISTE.Add(m_AngepassteKombination)

                If g_projekt.ManuelleKombinationen Is Nothing Then
                    g_projekt.ManuelleKombinationen = New Galnelio.Auslegung.Kombination.DataList()
                End If
                Call g_projekt.ManuelleKombinationen.Add(m_AngepassteKombination)

                ' Without a PvSpeicher, PvSpeicherKombinationen is reset to an empty list. With
                ' one, the combination is appended and the list is created if it is Nothing.
                If Not HasKombinationPvSpeicher(m_AngepassteKombination) Then
                    g_projekt.PvSpeicherKombinationen = New Galnelio.Auslegung.Kombination.DataList()
                End If

                If HasKombinationPvSpeicher(m_AngepassteKombination) Then
                    If g_projekt.PvSpeicherKombinationen Is Nothing Then
                        g_projekt.PvSpeicherKombinationen = New Galnelio.Auslegung.Kombination.DataList()
                    End If
                    Call g_projekt.PvSpeicherKombinationen.Add(m_AngepassteKombination)
                End If

                ' Old rewiring is cleared on every roof first, so erzeugeStrangverschaltung does
                ' not write on top of previous assignments.
                For Each l_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In g_projekt.Daecherliste
                    Call l_Dachzeichnung.ClearNachverschaltung()
                Next

                g_projekt.NachverschaltungKombination = Nothing
                Me.Close()

                Call erzeugeStrangverschaltung(m_AngepassteKombination)
                ' The wait indicator is hidden only after the string assignment has been written.
                Call Hauptfenster.VersteckeWarten()
            End If
        End If
    End Sub


#End Region

#Region " Funktionen "
    ''' <summary>
    ''' Returns the original's PVSpeicher when the adjusted combination passes one of two tests,
    ''' otherwise Nothing. The brand test passes when a Wechselrichter of the remembered brand
    ''' appears in an adjusted combination that HasKombinierbarenPvSpeicher. The count test passes
    ''' when both combinations hold the same Wechselrichter brands with the same multiplicities.
    ''' </summary>
    Private Function GetPVSpeicherFallsMoeglich() As IPvSpeicher

        Dim l_Ersetzt As Boolean = False
        Dim l_PvSpeicherMarke As String = String.Empty

        ' Returning early when either list is Nothing lets the loops below iterate without null
        ' checks.
        If m_GewaehlteKombination.getVerschaltungen(False) Is Nothing OrElse m_AngepassteKombination.getVerschaltungen(False) Is Nothing Then
            Return Nothing
        End If

        If Not m_GewaehlteKombination.HasPvSpeicher Then
            Return Nothing
        End If

        ' When several Verschaltungen qualify, l_PvSpeicherMarke ends as the brand of the last
        ' one.
        For Each l_Verschaltung As Galnelio.Auslegung.Verschaltung In m_GewaehlteKombination.getVerschaltungen(False)
            If CType(l_Verschaltung.Wechselrichter, IWechselrichter).KombinierbarePvSpeicher IsNot Nothing Then
                l_Ersetzt = True
                l_PvSpeicherMarke = l_Verschaltung.Wechselrichter.HerstellerMarke
            End If
        Next

        Dim l_Passend As Boolean = False

        If l_Ersetzt Then
            If m_AngepassteKombination.HasKombinierbarenPvSpeicher Then
                For Each l_Verschaltung As Galnelio.Auslegung.Verschaltung In m_AngepassteKombination.getVerschaltungen(False)
                    If l_Verschaltung.Wechselrichter.HerstellerMarke = l_PvSpeicherMarke Then
                        l_Passend = True
                    End If
                Next
            End If
        End If

        If Not l_Passend Then
            ' Example: original brands [A, A, B] and adjusted [B, A, A] each remove one match, the
            ' list ends empty and the test passes. Adjusted [A, B, B] leaves one A behind, so the
            ' test fails.
            If m_GewaehlteKombination.getVerschaltungen(False).Count = m_AngepassteKombination.getVerschaltungen(False).Count Then
                Dim l_IndexVerschaltungenKombination As New List(Of String)

                For Each l_Verschaltung As Galnelio.Auslegung.Verschaltung In m_GewaehlteKombination.getVerschaltungen(False)
                    l_IndexVerschaltungenKombination.Add(l_Verschaltung.Wechselrichter.HerstellerMarke)
                Next

                For Each l_Verschaltung As Galnelio.Auslegung.Verschaltung In m_AngepassteKombination.getVerschaltungen(False)
                    Dim l_IndexVerschaltung As Int32 = -1
                    ' Only the first matching entry is removed, so each duplicate brand needs its
                    ' own counterpart.
                    For l_Index As Int32 = 0 To l_IndexVerschaltungenKombination.Count - 1
                        If l_Verschaltung.Wechselrichter.HerstellerMarke = l_IndexVerschaltungenKombination.Item(l_Index) Then
                            l_IndexVerschaltung = l_Index
                            Exit For
                        End If
                    Next
                    If l_IndexVerschaltung > -1 Then
                        l_IndexVerschaltungenKombination.RemoveAt(l_IndexVerschaltung)
                    End If
                Next

                If l_IndexVerschaltungenKombination.Count = 0 Then
                    l_Passend = True
                End If
            End If
        End If

        If l_Passend Then
            Return CType(m_GewaehlteKombination.PVSpeicher, IPvSpeicher)
        End If

        Return Nothing

    End Function


    Private Function HasKombinationPvSpeicher(kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        Return kombination.HasPvSpeicher
    End Function


#End Region

#Region " Strangverschaltung  "

    ''' <summary>
    ''' Builds the details once, keyed by Strang number. Then, for each roof orientation that has
    ''' modules, it takes the Strang of that orientation's first module. SucheStrangByMCArea maps it
    ''' through the roof's MCArea to a key. That key's details are written onto all modules of the
    ''' orientation, using the roof's chosen WR and MPPTracker and direction LINKS.
    ''' </summary>
    Private Sub erzeugeStrangverschaltung(p_AngepassteKombination As Galnelio.Auslegung.Kombination.Data)
        Dim l_KombinationsDetailObjekt As SortedList(Of Int32, List(Of stangVerschaltungKombinationsDetailObjekt)) = erzeugeStrangVerschaltungKombinationsDetails(p_AngepassteKombination)

        For Each l_Dachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung In g_projekt.Daecherliste
            Dim l_LetzterStrang As Int32
            Dim l_ZielStrang As Int32

            For Each l_ModulAusrichtung As Int32 In l_Dachzeichnung.ModulAusrichtungen
                If l_Dachzeichnung.PvModule(l_ModulAusrichtung).Count > 0 Then
                    l_LetzterStrang = CInt(l_Dachzeichnung.PvModule(l_ModulAusrichtung)(0).getStrang(l_Dachzeichnung.DachIndex).Nummer)
                    l_ZielStrang = g_projekt.Daecherliste.SucheStrangByMCArea(l_LetzterStrang, l_Dachzeichnung.MCArea)
                    ' The target Strang must exist as a key, because the SortedList indexer raises
                    ' KeyNotFoundException otherwise.
                    strangVerschaltungSchreibeKombination(l_KombinationsDetailObjekt(l_ZielStrang), Richtung.LINKS, _
                                                          l_Dachzeichnung.PvModule(l_ModulAusrichtung), _
                                                          l_Dachzeichnung.strangVerschaltungDetail.gewahlterWR, _
                                                          l_Dachzeichnung.strangVerschaltungDetail.gewahlterMPPTracker)
                End If
            Next
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Clears both combinations and closes without touching g_projekt, so the edits are discarded.
    ''' </summary>
    Private Sub btnResetKombination_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        m_GewaehlteKombination = Nothing
        m_AngepassteKombination = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends a new Verschaltung for the selected Wechselrichter to a clone of the adjusted
    ''' combination. It then adds a matching grid row, marks the control as changed and refreshes
    ''' the status.
    ''' </summary>
    Private Sub btnNeu_Click(p_Sender As Object, p_E As EventArgs)

        Dim l_Zeile As Int32
        Dim l_Verschaltung As Galnelio.Auslegung.Verschaltung

        ' erstelle neue kombination für die anzuzeigenden daten

        Dim l_AngepassteKombination As Galnelio.Auslegung.Kombination.Data = CType(m_AngepassteKombination.Clone, Galnelio.Auslegung.Kombination.Data)

        ' The row count taken before insertion is the index the new row will get.
        l_Zeile = dgvVerschaltungen.Rows.Count

        l_Verschaltung = New Galnelio.Auslegung.Verschaltung
        l_Verschaltung.Nummer = getNeueVerschaltungsNummer()
        l_Verschaltung.Wechselrichter = getGewaehltenWechselrichter()
        l_Verschaltung.Bezeichnung = getGewaehltenWechselrichter().Bezeichnung
        l_Verschaltung.Anschlussklemmen = New Galnelio.Auslegung.Anschlussklemme.DataList

        ' Creates one Anschlussklemme per MPP tracker, all tied to the current roof's MCArea,
        ' module count and Ausrichtung. For example, 3 trackers give indices 0, 1 and 2, and 0
        ' trackers give none.
        For l_Index As Int32 = 0 To getGewaehltenWechselrichter().AnzahlMPPTracker - 1
            Call l_Verschaltung.Anschlussklemmen.Add(getGewaehltenWechselrichter().ID,
                                                     l_Index, 0, 0, l_Index, getAktuelleDachzeichnung().MCArea,
                                                     getAktuelleDachzeichnung().getAnzahlModule(False), getAktuelleDachzeichnung().Ausrichtung,
                                                     CType(getAktuelleDachzeichnung().strangVerschaltungDetail, IPVModul))
        Next

        Call l_AngepassteKombination.Verschaltung_add(l_Verschaltung, 1)

        Call fuegeVerschaltungHinzu(l_Zeile, l_AngepassteKombination, l_Verschaltung)

        Call setzeGeaendert(True)

        Call aktualisiereStatus()

    End Sub


    Private Sub btnLoeschen_Click(ByVal p_Sender As System.Object, ByVal p_E As System.EventArgs)

        ' The Verschaltung is deleted by the selected row's index before the row is removed, which
        ' relies on row order matching Verschaltung order. Only the first selected row is deleted.
        If dgvVerschaltungen.SelectedRows.Count > 0 Then
            Call m_AngepassteKombination.Verschaltung_delete(dgvVerschaltungen.SelectedRows(0).Index)
            Call dgvVerschaltungen.Rows.Remove(dgvVerschaltungen.SelectedRows(0))
        End If

        ' The first remaining row is reselected before the list is rebuilt and the Verschaltung at
        ' m_AktuelleGewählterVerschaltungsIndex is shown.
        If dgvVerschaltungen.Rows.Count > 0 Then
            dgvVerschaltungen.Rows(0).Selected = True
        End If

        Call aktualisiereVerschaltungsliste()

        Call zeigeVerschaltung(m_AktuelleGewählterVerschaltungsIndex)

        Call aktualisiereStatus()

    End Sub

End Class
End Namespace
