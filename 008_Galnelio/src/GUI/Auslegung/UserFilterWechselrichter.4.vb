' Part of the inverter filter control. initListview builds the inverter list's columns with widths
' in proportion to the list, then calls filtern. The other helpers prepare the rest of the filter
' controls: the manufacturer list header shows how many entries are checked, the battery combo
' lists manufacturers that have battery models, and the saved-filter combo is loaded from
' m_GespeicherteFilter. These helpers share state only through the control fields and g_projekt. A
' separate check decides from the project's order values whether the feed-in regulation may
' change.
Imports PVscout.Artikel
Imports Galnelio.PVGenerator

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Prüft, ob die Änderung der Einspeiseregelung erlaubt ist.
    ''' </summary>
    Private Function comboEinspeiseregelungSelectedIndexChangedEventErlaubt() As Boolean
        ' There are two fixed rule sets. With UEBERDIMENSIONIERUNG the change is allowed only for
        ' order number 143, position 160 and ErlaubtEigenverbrauch True. Any other regulation
        ' needs number 80, position 115 and ErlaubtEigenverbrauch False.
        If Me.getEinspeiseregelung = Galnelio.Typ.Einspeiseregelung.UEBERDIMENSIONIERUNG Then
            If g_projekt.Auftragsnummer <> 143 Then
                Return False
            End If

            If g_projekt.Auftragsposition <> 160 Then
                Return False
            End If

            If Not g_projekt.ErlaubtEigenverbrauch Then
                Return False
            End If

            Return True
        End If

        If g_projekt.Auftragsnummer <> 80 Then
            Return False
        End If

        If g_projekt.Auftragsposition <> 115 Then
            Return False
        End If

        ' This is the reverse of the first branch. For example, a project with number 80 and
        ' position 115 is allowed only while own consumption is off.
        If g_projekt.ErlaubtEigenverbrauch Then
            Return False
        End If

        Return True
    End Function

    Private Sub initListview()
        Dim spaltenBreite As Integer

        ' The display and behaviour of the list are set before its columns are rebuilt below.
        Me.m_listAlleWechselrichter.FullRowSelect = True
        Me.m_listAlleWechselrichter.Margin = New Padding(20, 5, 20, 0)
        Me.m_listAlleWechselrichter.GridLines = True
        Me.m_listAlleWechselrichter.Text = "Wechselrichterliste"
        Me.m_listAlleWechselrichter.TabIndex = 16
        Me.m_listAlleWechselrichter.SortColumn = 0
        Me.m_listAlleWechselrichter.AllowColumnReorder = True
        Me.m_listAlleWechselrichter.HeaderStyle = ColumnHeaderStyle.Clickable
        Me.m_listAlleWechselrichter.MultiSelect = False
        Me.m_listAlleWechselrichter.View = View.Details

        With Me.m_listAlleWechselrichter
            .ClearColumns()

            ' Each column width is a multiple of one 35th of the list width, and the multipliers
            ' add up to 33.5 units. For example, a width of 700 gives a unit of 20, so Bemerkung
            ' gets 140 and Produktname gets 30.
            spaltenBreite = CInt(Me.m_listAlleWechselrichter.Width / 35)

            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_AC_Leistung, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Bemerkung, 7 * spaltenBreite, HorizontalAlignment.Left))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Typ, 4 * spaltenBreite, HorizontalAlignment.Left))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Anzahl_MaximaleAbweichung, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Anzahl, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_AC_Strom, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_MPP_Bereich, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_DC_Leistung, 2 * spaltenBreite, HorizontalAlignment.Right))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_SmartMeter, 2 * spaltenBreite, HorizontalAlignment.Left))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Zusatz1, 2 * spaltenBreite, HorizontalAlignment.Left))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Status, 3 * spaltenBreite, HorizontalAlignment.Left))
            ' The 1.5 factor is the only width that is not a whole multiple, so CInt rounds it. A
            ' unit of 21 gives 31.5, which CInt rounds to the even value 32.
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Produktname, CInt(1.5 * spaltenBreite), HorizontalAlignment.Left))
            .AddColumn(New Galnelio.Controls.ColumnHeader(My.Resources.Wechselrichter_Zusatz2, 2 * spaltenBreite, HorizontalAlignment.Left))
        End With

        ' The rows are filled only after every column has been defined.
        Me.filtern()
    End Sub

    ''' <summary>
    ''' Setzt die Überschrift der Hersteller-Spalte
    ''' </summary>
    Private Sub setColumnHersteller()
        ' This counts the checked manufacturers and skips empty entries. The count is only used
        ' for the header text.
        Dim i As Integer = 0

        For Each item As ListViewItem In Me.m_listHersteller.Items
            If item Is Nothing Then
                Continue For
            End If

            If item.Checked Then
                i += 1
            End If
        Next

        ' Without a column there is no header to label, so the method stops here.
        If Me.m_listHersteller.Columns.Count = 0 Then
            Return
        End If

        ' Three checked manufacturers show the manufacturer label followed by ": 3". With none
        ' checked, the text for all manufacturers is shown instead.
        If i <> 0 Then
            Me.m_listHersteller.Columns(0).Text = My.Resources.Liste_Hersteller & ": " & CStr(i) & ""
        Else
            Me.m_listHersteller.Columns(0).Text = My.Resources.Liste_Hersteller & ": " & My.Resources.Liste_Alle_Hersteller & ""
        End If

        ' The header width is set again on every call: 230 plus the system's vertical scroll bar
        ' width.
        Me.m_listHersteller.Columns(0).Width = 230 + SystemInformation.VerticalScrollBarWidth
    End Sub

    Private Sub initAkkuCombobox()
        ' The combo is cleared first, so an early return below leaves it empty with nothing
        ' selected.
        Me.m_cboHerstellerAkku.Items.Clear()

        Dim akkuDB As List(Of Galnelio.Artikel.PvSpeicher) = New List(Of Galnelio.Artikel.PvSpeicher)
        Dim wrDB As List(Of Wechselrichter)

        akkuDB = getAkkuDatabase()

        If akkuDB Is Nothing Then
            Return
        End If

        wrDB = New List(Of Wechselrichter)
        wrDB = getWechselrichterDatabase()

        If wrDB Is Nothing Then
            Return
        End If

        ' Each manufacturer appears once, in the order of its first inverter in the database. It
        ' is added only if that inverter is a battery model.
        For Each wr As Wechselrichter In wrDB
            If Me.m_cboHerstellerAkku.Items.Contains(wr.Hersteller) Then
                Continue For
            End If

            If wr.Akkumodell Then
                Me.m_cboHerstellerAkku.Items.Add(wr.Hersteller)
            End If
        Next

        ' The first manufacturer is preselected only when at least one was found.
        If Me.m_cboHerstellerAkku.Items.Count > 0 Then
            Me.m_cboHerstellerAkku.SelectedIndex = 0
        End If
    End Sub

#Region "Wechselrichter-Filter"

    ''' <summary>
    ''' Initialisiert die Combobox zur Auswahl von gespeicherten Filtern sowie  der Controls für das neue Filtern.
    ''' </summary>
    ''' <param name="p_GewaehlterFilerName">Ein optionaler Name eines Filters, der nach dem Init ausgewählt werden soll.</param>
    ''' <param name="p_VorhandeneFilterAuswaehlen">Triggert die Auswahl bereits gespeicherter Filter.</param>
    Private Sub initComboBoxWechselrichterFilter(ByVal p_GewaehlterFilerName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)
        ' Filterliste laden
        Me.m_comboWechselrichterFilter.Items.Clear()

        ' The combo has already been cleared, so without saved filters it stays empty and both
        ' controls are disabled below.
        If Not m_GespeicherteFilter Is Nothing AndAlso m_GespeicherteFilter.getNamen.Count > 0 Then
            ' Namensliste holen
            For Each filtername As String In m_GespeicherteFilter.getNamen
                Me.m_comboWechselrichterFilter.Items.Add(filtername)
            Next

            If Me.m_comboWechselrichterFilter.Items.Count > 0 Then
                ' The handler is detached while the selection is set in code, so
                ' comboFilterWaehlen_SelectedIndexChanged does not run for it. It is attached
                ' again after the selection is done.
                RemoveHandler Me.m_comboWechselrichterFilter.SelectedIndexChanged, AddressOf comboFilterWaehlen_SelectedIndexChanged

                ' Without a requested name, the first saved filter is selected.
                If String.IsNullOrEmpty(p_GewaehlterFilerName) Then
                    If Me.m_comboWechselrichterFilter.Items.Count > 0 Then
                        Me.m_comboWechselrichterFilter.SelectedIndex = 0
                    End If
                Else
                    ' The prompt appears only for names with the non-saveable marker, never for
                    ' the all-inverters name, and only while m_ShoeRalberelWarnung_Once is False.
                    ' Answering Yes switches to the all-inverters name.
                    If Not String.IsNullOrEmpty(p_GewaehlterFilerName) AndAlso p_GewaehlterFilerName.IndexOf(My.Resources.Filtername_SonderbezeichnungNichtSpeicherbareFilter) <> -1 AndAlso p_GewaehlterFilerName <> My.Resources.Projekt_UserFilterWR_Aktuelle_Filterung_Alle_Wechselrichter AndAlso Not m_ShoeRalberelWarnung_Once Then
                        Dim _Nachricht As String = My.Resources.Forms_UserFilterWechselrichter_Filterbezeichnung_Beschreibung

                        If ModMsgBox.MsgBox(_Nachricht, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "") = MsgBoxResult.Yes Then
                            p_GewaehlterFilerName = My.Resources.Projekt_UserFilterWR_Aktuelle_Filterung_Alle_Wechselrichter
                        End If
                    End If

                    ' This is set after any requested name, whether or not a prompt was shown.
                    ' While it stays True, later calls on this instance skip the prompt.
                    m_ShoeRalberelWarnung_Once = True
                    ' The name is assigned through Text, not through an index lookup.
                    Me.m_comboWechselrichterFilter.Text = p_GewaehlterFilerName
                End If

                AddHandler Me.m_comboWechselrichterFilter.SelectedIndexChanged, AddressOf comboFilterWaehlen_SelectedIndexChanged
            End If
        End If

        ' Controls bereitstellen
        Me.m_btnVorhandeneFilterAuswaehlen.Checked = p_VorhandeneFilterAuswaehlen

        ' The button and the combo are enabled only when saved filter names exist.
        If Me.m_comboWechselrichterFilter.Items.Count > 0 Then
            Me.m_btnVorhandeneFilterAuswaehlen.Enabled = True
            Me.m_comboWechselrichterFilter.Enabled = True
        Else
            Me.m_btnVorhandeneFilterAuswaehlen.Enabled = False
            Me.m_comboWechselrichterFilter.Enabled = False
        End If

        ' This overrides the combo's state from the branch above. In the end the combo is enabled
        ' exactly when the button is checked.
        Me.m_comboWechselrichterFilter.Enabled = Me.m_btnVorhandeneFilterAuswaehlen.Checked
    End Sub

#End Region

    Private Sub initSlider()
        ' The results marker of the performance-ratio slider is drawn in orange.
        Me.m_tbarPerformanceRatio.PositionResults = Color.FromArgb(255, 130, 0) ' Farbe Orange
    End Sub

    Private Sub initForUser()
    End Sub

End Class
End Namespace
