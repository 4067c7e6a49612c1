Imports Galnelio.Interface.Messages
Imports Galnelio.Artikel
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Controls
Imports Galnelio.PVGenerator

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements IReloadable


#Region "Felder & Objekte"


#End Region

#Region "init"


#Region "Listviews"
    ''' <summary>
    ''' Initialisiert die ListView der Hersteller mit ihren Spalten.
    ''' </summary>
    Private Sub initListview()

        Me.lvHersteller.FullRowSelect = True
        Me.lvHersteller.CheckBoxes = True
        Me.lvHersteller.GridLines = True
        Me.lvHersteller.HeaderStyle = ColumnHeaderStyle.Clickable
        Me.lvHersteller.MultiSelect = False

        With Me.lvHersteller

            .Columns.Clear()

            ' Widths are in units of a 30th of the list width, e.g. width 420 gives 14 per unit
            ' and an 84 wide model column.
            Dim colWidth As Integer = Me.lvHersteller.Width \ 30

            .Columns.Add(New Galnelio.Controls.ColumnHeader(DEFAULT_, 2 * colWidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(AUSWAHL_, 4 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(MODELL_, 6 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(HYBRID_, 2 * colWidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(ENERGIE_, 2 * colWidth, HorizontalAlignment.Right))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(LADEUNGSREGELER_, 2 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(KOMMUNIKATION_, 2 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(SICHERHEIT_, 2 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(HERSTELLER_, 4 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(VISUALISIERUNG_, 2 * colWidth, HorizontalAlignment.Left))
            .Columns.Add(New Galnelio.Controls.ColumnHeader(RADIOBUTTON_, 2 * colWidth, HorizontalAlignment.Left))

        End With

        Me.lvHersteller.Visible = True
        Me.initRadioBtns()
    End Sub

    ''' <summary>
    ''' Setzt alle bekannten PV-Speicher aus der Datenbank als Liste von 'PvSpeicher' in
    ''' <value>m_PVSpeicherListe</value>.
    ''' </summary>
    Private Sub initPVSpeicherListe()

        If Not ModPVscout.getAkkuDatabase Is Nothing Then

            ' An empty database returns early and leaves m_PVSpeicherListe as it was (empty at
            ' first).
            If ModPVscout.getAkkuDatabase.Count = 0 Then
                Return
            End If

            m_PVSpeicherListe = New List(Of Galnelio.Artikel.PvSpeicher)

            For Each p As Galnelio.Artikel.PvSpeicher In ModPVscout.getAkkuDatabase
                m_PVSpeicherListe.Add(CType(p.Clone, Galnelio.Artikel.PvSpeicher))
            Next

            ' Storage products with zero capacity are never offered for selection.
            m_PVSpeicherListe.RemoveAll(Function(p) p.Kapatzitaet_Wh = 0)

        End If

    End Sub

    ''' <summary>
    ''' Befüllt lvHersteller mit allen Herstellern aus <paramref name="p_PVSListe"/>.
    ''' </summary>
    ''' <param name="p_PVSListe"></param>
    Private Sub initHerstellerLV(ByVal p_PVSListe As List(Of Galnelio.Artikel.PvSpeicher))

        Me.lvHersteller.Items.Clear()
        If p_PVSListe Is Nothing Then Exit Sub

        p_PVSListe = (From pPV In p_PVSListe
                          Order By pPV.Hersteller
                          Select pPV).ToList

        ' Sorted sorts by item text, i.e. the trimmed names, so the final order holds even where
        ' leading blanks made the query order differ.
        Me.lvHersteller.Sorted = True

        Dim arHersteller As New List(Of String)

        'Liste ALLER Hersteller der p_PVSListe
        For Each pPV As Galnelio.Artikel.PvSpeicher In p_PVSListe
            ' Entries without positive capacity add no manufacturer.
            If pPV.Kapatzitaet_Wh > 0 Then

                ' Duplicates are found after Trim with case-sensitive comparison: "A" and "A "
                ' give one item, "A" and "a" give two.
                If arHersteller.Contains(pPV.Hersteller.Trim()) Then Continue For
                arHersteller.Add(pPV.Hersteller.Trim())
            End If
        Next

        For Each strHersteller As String In arHersteller
            '...und fügt diese Hersteller als lvItem in lvHersteller ein
            Dim lvItem As New ListViewItem(strHersteller)
            Me.lvHersteller.Items.Add(lvItem)
        Next

    End Sub
#End Region

#End Region


#Region "user gesteuerte Events"


#Region "Listviews"
    ''' <summary>
    ''' Wenn ein Hersteller angehakt wird, wird dessen Auswahl aktiviert bzw. deaktiviert und die Auswahlliste aktualisiert.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub lvListe_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)

        ' Check changes that arrive before the control is created or while it is disabled are
        ' ignored, so filling the list does not touch the embedded controls or rebuild the
        ' selection list.
        If Not Me.Created Then Exit Sub
        If Not Me.Enabled Then Exit Sub

        ' Kann nicht mehr auftreten, da Erstellen erst aufgerufen wird, wenn auch alle Artikel eingeladen sind.
        If Not ModPVscout.getWechselrichterpakete Is Nothing Then
            ' The embedded selection control is found by the key AUSWAHL_ plus the row index, so
            ' it must have been registered under that same key; reordering or removing rows
            ' changes which control a row maps to.
            Dim WechselrichterAuswahl As Galnelio.Controls.ListView.EmbeddedControl = Me.lvHersteller.GET_WITH_DATA(AUSWAHL_ & e.Item.Index)
            WechselrichterAuswahl.Control.Enabled = e.Item.Checked
        End If

        Update_AuswahlPVSpeicherListe()

    End Sub

#End Region
#End Region


#Region "Validieren"

    ''' <summary>
    ''' Aktiviert die Auslegung, wenn der Projektkunde einen Lastgang hat
    ''' und genug Energie vorhanden ist. Dieser wird dann auch automatisch geladen.
    ''' </summary>
    Private Sub checkAuslegungSpeicherMoeglich()

        'Wenn überhaupt kein Verbrauch vorhanden ist, kann auch nicht ausgelegt werden
        If ModPVscout.g_projekt.Lastgang_Typ <> String.Empty AndAlso
            ModPVscout.g_projekt.Lastgang_Typ <> LastgangTyp.Regulaer.ToString() Then
            If Me.ladeLastgang() Then
                ' Design is blocked only when both surplus and consumption are too low; either one
                ' alone suffices.
                If istUeberschussZuGering() AndAlso istVerbrauchZuGering() Then
                    Me.setAuslegungMoeglich(False)
                Else
                    Me.setAuslegungMoeglich(True)
                End If
            Else
                Me.setAuslegungMoeglich(False)
            End If
        Else
            ' The no-consumption message is shown only when no usable load profile type is set,
            ' not when loading it fails.
            Me.setStatus(msg_objKeinVerbrauch)
            Me.setAuslegungMoeglich(False)
        End If

        ' Runs on every path so the status always reflects the last check.
        Me.aktualisiereStatus()
    End Sub
#End Region


#Region "Events"

#Region "btns"
    ''' <summary>
    ''' Speichert aktuellen Filter in die Liste aller Filter.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btn_FilterSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim frmFilter As FrmFilterAnlegen
        Dim strFilterName As String
        Dim strFilterNamen As List(Of String)
        Dim strPreviousFilterName As String

        'Me.cb_FilterWaehlen.SelectedIndexChanged - Eventhandler abmelden:
        RemoveHandler Me.cb_FilterWaehlen.SelectedIndexChanged, AddressOf Me.cb_FilterWaehlen_SelectedIndexChanged

        '--> Entweder gibt es einen selektierten Filter, der durch einen veränderten Filter überschrieben
        '    wird oder es wird ein neuer Filter angelegt --> in allen fällen kommt dann eine Abfrage

        'Namen des Filters abfragen:
        strFilterNamen = Nothing
        ' With no saved filters yet the dialog receives Nothing as the list of names.
        If Not Me.m_GespeicherteFilter Is Nothing Then
            strFilterNamen = Me.m_GespeicherteFilter.getNamen()
        End If
        strFilterName = String.Empty
        If Me.cb_FilterWaehlen.SelectedIndex <> -1 Then
            strFilterName = CStr(Me.cb_FilterWaehlen.SelectedItem)
        End If
        'Abfragen, ob ein alter oder ein neuer Filter gespeichert werden soll.
        frmFilter = New FrmFilterAnlegen(strFilterNamen, strFilterName)

        If frmFilter.ShowDialog = DialogResult.OK Then
            ' The filter list is created on the first save.
            If Me.m_GespeicherteFilter Is Nothing Then
                Me.m_GespeicherteFilter = New FilterPVSpeicherListe
            End If

            'Aktuellen Filter speichern:
            strPreviousFilterName = String.Empty
            ' A new filter takes the typed name; overwriting takes the name of the chosen saved
            ' filter.
            If Not frmFilter.radioVorhandenerFilter.Checked Then
                strPreviousFilterName = frmFilter.txtNeuerFilterName.Text
            Else
                strPreviousFilterName = CStr(frmFilter.cmbFilterWaehlen.SelectedItem)
            End If
            Me.m_GespeicherteFilter.setFilter(strPreviousFilterName, Me.getPVSpeicherFilterVonGUI())

            ' Saved-filter mode is switched on only after overwriting an existing filter.
            If Not frmFilter.radioVorhandenerFilter.Checked Then
                Me.rb_GespeicherterFilter.Checked = False
            Else
                Me.rb_GespeicherterFilter.Checked = True
            End If

            Me.setStatus(Me.msg_objGespeichert)
            Me.initComboBoxPVSpeicherFilter(strPreviousFilterName, True)
        End If

        frmFilter.Dispose()

        ' Runs after both OK and cancel; the selection handler is still detached here, so changes
        ' made while saving never load a filter.
        If Me.cb_FilterWaehlen.Items.Count > 0 Then
            Me.btn_FilterLoeschen.Enabled = True
        Else
            Me.btn_FilterLoeschen.Enabled = False
        End If

        'Me.cb_FilterWaehlen.SelectedIndexChanged - Eventhandler anmelden:
        AddHandler Me.cb_FilterWaehlen.SelectedIndexChanged, AddressOf Me.cb_FilterWaehlen_SelectedIndexChanged

        ' The filter list is persisted even when the dialog was cancelled.
        ModPVscout.writeListeFilterPVSpeicher(Me.m_GespeicherteFilter)

    End Sub

    Private Sub btn_FilterLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim strFilterName As String

        ' Deleting works only while the saved-filter combobox is enabled.
        If Me.cb_FilterWaehlen.Enabled Then
            If Me.cb_FilterWaehlen.SelectedIndex <> -1 Then

                strFilterName = Me.cb_FilterWaehlen.SelectedItem.ToString

                If MsgBox(String.Format("Sind Sie sicher, dass Sie den Filter '{0}' löschen wollen?", strFilterName), MsgBoxStyle.YesNo, "Filter löschen") = MsgBoxResult.Yes Then

                    Me.cb_FilterWaehlen.Items.RemoveAt(Me.cb_FilterWaehlen.SelectedIndex)
                    If Me.cb_FilterWaehlen.Items.Count > 0 Then
                        ' Selecting index 0 raises SelectedIndexChanged, which loads the first
                        ' remaining filter while the handler is attached.
                        Me.cb_FilterWaehlen.SelectedIndex = 0
                    End If

                    ' Relies on m_GespeicherteFilter being set whenever the combobox has items.
                    Me.m_GespeicherteFilter.loescheFilter(strFilterName)
                End If
            End If
        End If

        ' Runs also after a cancelled deletion; with no filters left the saved-filter option is
        ' unchecked and disabled.
        If Me.cb_FilterWaehlen.Items.Count > 0 Then
            Me.cb_FilterWaehlen.Enabled = Me.rb_GespeicherterFilter.Checked
            Me.btn_FilterLoeschen.Enabled = True
            Me.rb_GespeicherterFilter.Enabled = True
        Else
            Me.cb_FilterWaehlen.Enabled = False
            Me.btn_FilterLoeschen.Enabled = False
            Me.rb_GespeicherterFilter.Checked = False
            Me.rb_GespeicherterFilter.Enabled = False
        End If

        ModPVscout.writeListeFilterPVSpeicher(Me.m_GespeicherteFilter)
    End Sub

    ''' <summary>
    ''' Lädt Filter, der in 'GespeicherteFilter ausgewählt ist. 
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    Private Sub cb_FilterWaehlen_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)

        Dim pFilter As FilterPVSpeicher

        If Not Me.cb_FilterWaehlen.Enabled Then Return
        If cb_FilterWaehlen.SelectedIndex = -1 Then Return

        ' Filters are looked up by their displayed name, so names must be unique.
        pFilter = Me.m_GespeicherteFilter.getFilter(CStr(Me.cb_FilterWaehlen.SelectedItem))

        Me.schreibeFilterWerteAufGUI(pFilter)

    End Sub

    Private Sub btn_FilterReset_Click(sender As System.Object, e As System.EventArgs)

        ' Passing Nothing to schreibeFilterWerteAufGUI is how the reset is expressed.
        schreibeFilterWerteAufGUI(Nothing)

    End Sub

    Private Sub btn_AuswahlKeine_Click(sender As Object, e As EventArgs)

        Me.toggleCheckedPVSpeicher(False)

    End Sub


#End Region
#End Region

End Class
End Namespace
