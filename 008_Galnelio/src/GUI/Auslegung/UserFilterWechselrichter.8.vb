' Handles the inverter filter panel of the layout view. Check boxes enable or disable their
' matching option controls. The sort and save buttons take a filter either from the panel fields
' or from a saved filter chosen in the combo box, and pass it with its name to
' setFilterWechselrichterView. After sorting, the list check boxes are reset through
' checkeCheckboxenListView and the number of checked inverters is written to the display.
' get_Filter_name supplies the saved-filter name to both buttons and yields an empty string
' whenever no saved filter is in use.
Imports Galnelio

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

#Region "Update filter: allgemeine Daten (indoor_outdoor, AC-Phasen, freischalter, akkukompatibel)"

    Private Sub doFilterWechselrichterVorsotieren(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_name As String)
        ' The handler receives schreibeWechselrichterListeAufGui as a delegate, so whoever handles
        ' the event can write the pre-sorted list back onto this control.
        RaiseEvent FilterWechselrichterVorsortieren(Me, p_Filter, p_name, AddressOf schreibeWechselrichterListeAufGui)
    End Sub
    ''' <summary>
    ''' schreibt die Menge der ausgewählten Wechselrichter in die Anzeige. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeAnzahlWRsFuerAuslegung()
        ' cWR counts every checked row whatever its Tag holds, so placeholder rows and rows
        ' without an inverter are counted as well. The total passed beside it is the size of
        ' m_ListeWR, not the row count of the list view. Example: 3 of 40 rows checked, with
        ' m_ListeWR holding 40 entries, passes 3 and 40.
        Dim cWR As Integer = 0
        Dim selecteditems = lvwListe.Items
        Dim current_checked As Boolean = False
        For lvi As Integer = 0 To selecteditems.Count - 1
            If selecteditems(lvi).Checked = True Then
                If Not CType(selecteditems(lvi).Tag, Galnelio.Artikel.Wechselrichter) Is Nothing Then
                    If CType(selecteditems(lvi).Tag, Galnelio.Artikel.Wechselrichter).Typ <> Galnelio.Artikel.Wechselrichter.Typen.WR_ID_HALTER Then
                        current_checked = True
                    End If
                End If
                cWR += 1
            End If
        Next
        Me.Zeige_Anzahl_Artikel(Galnelio.Translator.TR("Wechselrichter"), cWR, m_ListeWR.Count)
    End Sub

    ''' <summary>
    ''' setzt den Haken aller Wechselrichter in der Liste.
    ''' </summary>
    ''' <param name="p_CheckAll">True = alle anhaken, False = alle abwählen</param>
    ''' <remarks></remarks>
    Private Sub toogle(ByVal p_CheckAll As Boolean)
        ' For a missing or empty m_ListeWR nothing happens, so neither the cursor nor the
        ' displayed count changes.
        If m_ListeWR IsNot Nothing Then
            If m_ListeWR.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                ' The flag is held True only while the loop sets Checked on each row. The count is
                ' written once, after the flag has been cleared again.
                m_look_lvListe_ItemChecked = True
                Dim items = lvwListe.Items
                For lvi As Integer = 0 To items.Count - 1
                    items(lvi).Checked = p_CheckAll
                Next
                lvwListe.Refresh()
                m_look_lvListe_ItemChecked = False
                Me.writeAnzahlWRsFuerAuslegung()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

#End Region


#Region "benötigte variable Größen"


    ''' <summary>
    ''' Hier wird der String für die Titelzeile Hersteller erzeugt: 
    ''' lp, lg, vd, etc.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function erzeuge_gewaehlteHerstellerText() As String
        ' Only rows that are both selected and checked contribute. Each name is followed by ", ".
        ' Once ten names are in, the next qualifying row appends " ..." and ends the loop.
        ' Example: twelve such rows give ten names plus " ...", and no such row gives an empty
        ' string.
        erzeuge_gewaehlteHerstellerText = String.Empty
        Dim ianzahl As Integer = 0
        If lvwListeHersteller.SelectedItems.Count > 0 Then
            For Each Item As ListViewItem In lvwListeHersteller.SelectedItems
                If Not Item Is Nothing Then
                    If Item.Checked Then
                        If ianzahl >= 10 Then
                            erzeuge_gewaehlteHerstellerText &= " ..."
                            Exit For
                        End If
                        erzeuge_gewaehlteHerstellerText &= Item.Text & ", "
                        ianzahl += 1
                    End If
                End If
            Next
        End If
    End Function

#End Region

    '''<summary>
    ''' Zeigt die Kurzhilfe zum Cos phi an.
    '''</summary>
    ''' <remarks></remarks>
    Private Sub buQuickTipCosPhi_Click(sender As System.Object, e As System.EventArgs)
        ' The cos phi list loses its selection before the help is shown. The status object
        ' requests the cos phi tooltip message in the OK colour, marked not to be shown always.
        Me.lstCosPhietLokal.SelectedIndex = -1
        Dim tooltip_template = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIPCOSPHI, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        showDHelp(tooltip_template)
    End Sub


    Friend Sub speichern_WechselrichterFilter(ByVal p_sender As System.Object, ByVal e As System.EventArgs)
        ' The filter always comes from the current panel fields, even when a saved filter is
        ' ticked. Only the name is taken from the saved-filter combo box, via get_Filter_name.
        Dim filterliste As Galnelio.PVGenerator.FilterWechselrichter = getFilterWechselrichter
        setFilterWechselrichterView(filterliste, get_Filter_name())
    End Sub
    ''' <summary>
    ''' Liefert den Namen des gewählten gespeicherten Filters.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function get_Filter_name() As String
        ' Every check must pass before a name is returned. An unticked box, no selection or an
        ' empty combo box all yield String.Empty, which the callers pass on as the filter name.
        If Me.cbGespeicherterFilter.Checked Then
            If Me.cboGespeicherteFilter.SelectedIndex <> -1 Then
                If Me.cboGespeicherteFilter.Items.Count > 0 Then
                    If Not Me.cboGespeicherteFilter.SelectedItem Is Nothing Then
                        Return Me.cboGespeicherteFilter.SelectedItem.ToString
                    End If
                End If
            End If
        End If
        Return String.Empty
    End Function

    Friend Sub buVorsotieren_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' If the saved-filter box is ticked but nothing is selected, Filter stays Nothing and is
        ' still passed on to setFilterWechselrichterView.
        Dim Filter As Galnelio.PVGenerator.FilterWechselrichter = Nothing
        If Me.cbGespeicherterFilter.Checked Then
            ' gespeicherten Filter verwenden
            If Me.cboGespeicherteFilter.SelectedIndex <> -1 Then
                If Me.cboGespeicherteFilter.Items.Count > 0 Then
                    Filter = m_GespeicherteFilter.getFilter(get_Filter_name)
                End If
            End If
        Else
            Filter = getFilterWechselrichter()
        End If
        ' The view is updated and the check boxes are reset before the count is written, so the
        ' count is read from the list after both calls have run.
        setFilterWechselrichterView(Filter, get_Filter_name)
        Me.checkeCheckboxenListView(Nothing)
        Me.writeAnzahlWRsFuerAuslegung()

    End Sub
    Private Sub cbACNennLeistung_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' nudPacMax and its label are usable only while the box is ticked. Ticking also moves the
        ' focus to the field so a value can be typed at once.
        If cbACNennLeistung.Checked Then
            nudPacMax.Enabled = True
            lblPacMax.Enabled = True
            nudPacMax.Focus()
        Else
            nudPacMax.Enabled = False
            lblPacMax.Enabled = False
        End If
    End Sub

    Private Sub cbDCNennLeistung_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' Same rule for the DC limit: nudPdcMax and its label follow the box, and ticking moves
        ' the focus there.
        If cbDCNennLeistung.Checked Then
            nudPdcMax.Enabled = True
            lblPdcMax.Enabled = True
            nudPdcMax.Focus()
        Else
            nudPdcMax.Enabled = False
            lblPdcMax.Enabled = False
        End If
    End Sub

    Private Sub cbDCFreischalter_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' The "egal" option is enabled only while its check box is ticked. The indoor/outdoor, AC
        ' phase and technology handlers below follow the same pattern.
        If Me.cbDCFreischalter.Checked Then
            Me.rbDCFreischalterEgal.Enabled = True
        Else
            Me.rbDCFreischalterEgal.Enabled = False
        End If
    End Sub


    Private Sub cbIndoorOutdoor_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        If Me.cbIndoorOutdoor.Checked Then
            Me.RbIndoorOutdoor.Enabled = True
        Else
            Me.RbIndoorOutdoor.Enabled = False
        End If
    End Sub

    Private Sub cbAnzahlACPhasen_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        If Me.cbAnzahlACPhasen.Checked Then
            Me.rbAnzahlACPhasenEgal.Enabled = True
        Else
            Me.rbAnzahlACPhasenEgal.Enabled = False
        End If
    End Sub

    Private Sub cbAkkukompatibel_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' With full access, only the "egal" option follows the box. Without it, ticking the box
        ' unchecks chkAkkukompatibel, sets entsAkkukompatibel to NEIN and locks it, so no
        ' battery-compatible choice can be made. Unticking unlocks the decision control again.
        If Lizenz.Freigabe.Autorisierung.HatVollzugriff Then
            If Me.cbAkkukompatibel.Checked Then
                Me.RbAkkukompatibelEgal.Enabled = True
            Else
                Me.RbAkkukompatibelEgal.Enabled = False
            End If
        Else
            If Me.cbAkkukompatibel.Checked Then
                Me.RbAkkukompatibelEgal.Enabled = True
                Me.chkAkkukompatibel.Checked = False
                ' Akkukompatibel = nein 
                Me.entsAkkukompatibel.Entscheidung = Galnelio.Typ.EntscheidungErweitert.NEIN
                Me.entsAkkukompatibel.Enabled = False
            Else
                Me.RbAkkukompatibelEgal.Enabled = False
                Me.entsAkkukompatibel.Enabled = True
            End If
        End If
    End Sub

    Private Sub cbTechnologie_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        If cbTechnologie.Checked = False Then
            rbTransformatortypUndefiniert.Enabled = False
        Else
            rbTransformatortypUndefiniert.Enabled = True
        End If
    End Sub

    Private Sub cbAktuell_CheckedChanged(ByVal p_sender As System.Object, ByVal e As System.EventArgs)
        'wenn unchecked, dann können alle eingegeben werden
        'wenn checked, dann können nur die aktuellen angezeigt werden
        If Me.cbAktuell.Checked Then
            ' nudEinfuehrung can be edited only while cbAktuell is ticked.
            nudEinfuehrung.Enabled = True
        Else
            nudEinfuehrung.Enabled = False
        End If
    End Sub

End Class
End Namespace
