' Part of a user control for filtering Wechselrichter entries. It builds a tooltip that summarises
' the current design limits, and it fills in a default performance ratio on the shared project
' when none is set. It lets the user mark list rows through menu commands or the Space key, and
' rebuilds the battery-inverter combo box depending on whether battery planning is active. It also
' toggles the limit-editing panel between a collapsed and an expanded layout. The height of
' pnlGrenzenBearbeiten is the state that decides which way that toggle goes.
Imports Galnelio.Translations.TranslationManager
Namespace GUI.Auslegung


Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl


#Region "Properties"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Writes a default onto the shared project before the tooltip is built, so the tooltip and
    ''' later code read the same performance ratio.
    ''' </summary>
    Private Sub setToolTipAuslegungsgrezen()
        Me.resetToolTipAuslegungsgrezen()
        ' Zero counts as unset; a value that is already set, whether by the user or by an earlier
        ' call, is left alone.
        If ModPVscout.g_projekt.PerformanceRatio = 0 Then
            Dim ratio As Double = GetRatio(ModPVscout.g_projekt)
            ' The ratio picks one of three bands, for example 3.9 gives 1, 10 gives 0.95 and 15
            ' gives 0.9.
            If ratio < 4 Then
                ModPVscout.g_projekt.PerformanceRatio = 1
            ElseIf ratio >= 4 AndAlso ratio < 15 Then
                ModPVscout.g_projekt.PerformanceRatio = 0.95
            ElseIf ratio >= 15 Then
                ModPVscout.g_projekt.PerformanceRatio = 0.9
            End If
        End If
        ' The tooltip object is created once and reused; resetToolTipAuslegungsgrezen clears its
        ' text before each rebuild.
        If m_ttBuAuslegungsgrenzenBearbeiten Is Nothing Then
            m_ttBuAuslegungsgrenzenBearbeiten = New System.Windows.Forms.ToolTip
        End If
        ' Four lines: voltage limits, DC power range, whether NSR is considered, and the
        ' performance ratio.
        m_ttBuAuslegungsgrenzenBearbeiten.SetToolTip(Me.btn_FilterAnpassen, String.Format(Translate("Tooltip_Spannungsgrenzen"), CStr(getGenMinEinspeise()), CStr(getAC_NennspannungV())) & vbCrLf &
                                                     String.Format(Translate("Tooltip_DCLeistung"), CStr(getMinDCLeistung()), CStr(getMaxDCLeistung())) & vbCrLf &
                                                     Translate("NSR") & ":" & " " & IIf(m_NSRBeachten, Translate("Ja"), Translate("Nein")) & vbCrLf &
                                                     Translate("PerformanceRatio") & ":" & " " & CStr(ModPVscout.g_projekt.PerformanceRatio))
    End Sub

    ''' <summary>
    ''' Does nothing until the tooltip has been created by the first setToolTipAuslegungsgrezen
    ''' call.
    ''' </summary>
    Private Sub resetToolTipAuslegungsgrezen()
        If m_ttBuAuslegungsgrenzenBearbeiten IsNot Nothing Then
            m_ttBuAuslegungsgrenzenBearbeiten.RemoveAll()
        End If
    End Sub
#End Region

#Region "Listenansicht"

    ''' <summary>
    ''' Acts only on the highlighted rows, not on every row in the list.
    ''' </summary>
    Private Sub AlleAuswaehlenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        For Each l As ListViewItem In Me.lvListe.SelectedItems
            setLVDetailsSelektiert(l, True)
        Next
    End Sub

    Private Sub KeinenAuswaehlenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        For Each l As ListViewItem In Me.lvListe.SelectedItems
            setLVDetailsSelektiert(l, False)
        Next
    End Sub

    ''' <summary>
    ''' Each highlighted row is flipped on its own, so a mixed selection stays mixed but inverted.
    ''' </summary>
    Private Sub AuswahlUmkehrenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        For Each l As ListViewItem In Me.lvListe.SelectedItems
            setLVDetailsSelektiert(l, Not isLVDetailsSelektiert(l))
        Next
    End Sub

    ''' <summary>
    ''' Space toggles the focused row. The entry is looked up in m_ListeWR by the row's index, so
    ''' that list must be in the same order as the list view.
    ''' </summary>
    Private Sub lvListe_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = System.Windows.Forms.Keys.Space AndAlso Me.lvListe.FocusedItem IsNot Nothing Then
            If isLVDetailsSelektiert(m_ListeWR.Item(Me.lvListe.FocusedItem.Index)) Then
                setLVDetailsSelektiert(m_ListeWR.Item(Me.lvListe.FocusedItem.Index), False)
            Else
                setLVDetailsSelektiert(m_ListeWR.Item(Me.lvListe.FocusedItem.Index), True)
            End If
            ' Redraws the rows and then updates the rest of the interface for the new marking.
            Me.lvListe.Refresh()
            RefreshInterface()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Both branches rebuild the items with NEIN preselected. GEMISCHT is offered only while the
    ''' combo is shown and mixed selection is allowed.
    ''' </summary>
    Private Sub initComboWrMitAkku()
        If isAkkuPlanungAktiv() AndAlso getAkkuWechselrichter(True) IsNot Nothing Then
            Me.cboWrMitAkku.Visible = True
            Me.lblWrMitAkku.Visible = True
            Me.cboWrMitAkku.Enabled = True
            'Trage die verfuegbaren Moeglichkeiten ein.
            Me.cboWrMitAkku.Items.Clear()
            If isAuswahlAlsText() Then
                Me.cboWrMitAkku.Items.Add(GetString("WrMitAkku_Ja"))
                Me.cboWrMitAkku.Items.Add(GetString("WrMitAkku_Nein"))
                Me.cboWrMitAkku.SelectedItem = GetString("WrMitAkku_Nein")
            Else
                Me.cboWrMitAkku.Items.Add(Galnelio.Typ.EntscheidungErweitert.JA)
                Me.cboWrMitAkku.Items.Add(Galnelio.Typ.EntscheidungErweitert.NEIN)
                If isGemischteAuswahlErlaubt() Then
                    Me.cboWrMitAkku.Items.Add(Galnelio.Typ.EntscheidungErweitert.GEMISCHT)
                End If
                Me.cboWrMitAkku.SelectedItem = Galnelio.Typ.EntscheidungErweitert.NEIN
            End If
            Me.pnlBearbeitenKnoepfe.Visible = True
            Me.lblAkkuVerbindung.Visible = True
            Me.ComboAkkuVerbindung.Visible = True
        Else
            ' Three items before clearing means GEMISCHT had been offered and may have been the
            ' stored choice.
            Dim hatteDreiEintraege As Boolean = Me.cboWrMitAkku.Items.Count = 3
            'Trage die verfuegbaren Moeglichkeiten ein.
            Me.cboWrMitAkku.Items.Clear()
            If isAuswahlAlsText() Then
                Me.cboWrMitAkku.Items.Add(GetString("WrMitAkku_Ja"))
                Me.cboWrMitAkku.Items.Add(GetString("WrMitAkku_Nein"))
                Me.cboWrMitAkku.SelectedItem = GetString("WrMitAkku_Nein")
            Else
                Me.cboWrMitAkku.Items.Add(Galnelio.Typ.EntscheidungErweitert.JA)
                Me.cboWrMitAkku.Items.Add(Galnelio.Typ.EntscheidungErweitert.NEIN)
                Me.cboWrMitAkku.SelectedItem = Galnelio.Typ.EntscheidungErweitert.NEIN
            End If
            Me.cboWrMitAkku.Visible = False
            Me.lblWrMitAkku.Visible = False
            Me.cboWrMitAkku.Enabled = False
            ' Raises the save event so the stored filters are written again now that the mixed
            ' option is gone.
            If hatteDreiEintraege Then
                RaiseEvent eventWerteSpeichern(Me, m_GespeicherteFilter, GetUserFilterWR, getGewaehlteWechselrichterArtikelnummern(), Me.cbWRMitAkku.Checked)
            End If
            Me.pnlBearbeitenKnoepfe.Visible = True
            Me.lblAkkuVerbindung.Visible = False
            Me.ComboAkkuVerbindung.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A height of zero means the panel is collapsed, so the click expands it; otherwise it
    ''' collapses. Collapsing sets the height back to zero, which is what the next click tests.
    ''' </summary>
    Private Sub btn_FilterAnpassen_Click(sender As Object, e As EventArgs)
        If Me.pnlGrenzenBearbeiten.Size.Height = 0 Then
            ' Top|Left anchoring keeps the children in place while the panel height changes from 0
            ' to 285.
            For Each ctrl As Control In Me.pnlGrenzenBearbeiten.Controls
                ctrl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Next
            ' The splitter is fixed while its distance and the panel sizes are set, then released
            ' at 370.
            Me.splitFilter.IsSplitterFixed = True
            Me.splitFilter.SplitterDistance = 50
            Me.pnlGrenzenBearbeiten.Size = New Size(Me.pnlGrenzenBearbeiten.Size.Width, 0)
            Me.pnlAuslegungsgrenzenBearbeiten.Visible = True
            Me.lblFilterAnpassen.Text = "Filter ausblenden"
            Me.splitFilter.SplitterDistance = 370
            Me.splitFilter.IsSplitterFixed = False
            Me.pnlFilter.Height = 360
            Me.pnlGrenzenBearbeiten.Size = New Size(Me.pnlGrenzenBearbeiten.Size.Width, 285)
            Me.pnlAuslegungsgrenzenBearbeiten.Top = 320
            Me.splitFilter.Panel2.Visible = True
            ' Places the list directly below the button panel.
            Me.lvListe.Top = Me.pnlBearbeitenKnoepfe.Bottom
            Me.lvListe.Left = Me.pnlBearbeitenKnoepfe.Left
        Else
            Me.splitFilter.IsSplitterFixed = True
            Me.splitFilter.SplitterDistance = 50
            Me.pnlGrenzenBearbeiten.Size = New Size(Me.pnlGrenzenBearbeiten.Size.Width, 0)
            Me.pnlAuslegungsgrenzenBearbeiten.Visible = False
            Me.lblFilterAnpassen.Text = "Filter anpassen"
            Me.splitFilter.Panel2.Visible = False
        End If
    End Sub
#Region "Farben"

    Private Sub initLVFarben()
    End Sub

#End Region
End Class

End Namespace
