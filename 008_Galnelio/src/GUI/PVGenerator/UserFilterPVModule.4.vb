' Holds the filter logic of a user control for choosing PV modules: it finds value ranges over a
' module list, collects distinct frame types, and manages saved filters in a combo box. The
' checkbox cbArtdesFilters switches between applying a saved filter from comboFilterWaehlen and
' building one from the GUI fields. Saving applies the settings first, then raises the pre-sort
' event before the save event, and refreshes the filtered-entry combo last. The combo and checkbox
' handlers are detached while the code changes their state, so programmatic changes do not run the
' user-action handlers.
Imports Galnelio.Navigation
Imports Galnelio.Artikel
Imports Galnelio.Controls
Imports Galnelio.Forms
Imports Galnelio.Interfaces
Imports Galnelio.Interfaces.GUI

Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Events"


#End Region


#Region "Membervariablen"
#End Region


#Region "private Eigenschaften"

#End Region

#Region "private Methode"

    ''' <summary>
    ''' Mit dieser Methode wird die Anfangs- und Endwerte des Bereichs
    ''' ermittelt so das alles vorgesorgt ist. Wenn die Filter Grenzen von der
    ''' Datenbank geändert worden sind, kann dies auch gemacht werden und
    ''' nicht im Code, also ist die jetzige Lösung flexibel.
    ''' </summary>
    ''' <param name="p_arrPVModuleOriginal"></param>
    ''' <remarks></remarks>
    Private Sub setztMinimaleUndMaximaleWerte(ByVal p_arrPVModuleOriginal As Galnelio.Artikel.PVModul())

        ' The loop only widens the existing m_min/m_max fields and never resets them, so the
        ' result also depends on their values before the call. An empty array leaves every range
        ' unchanged.
        Dim zaehler As Integer

        Dim aktuellePVModul As Galnelio.Artikel.PVModul

        For zaehler = 0 To p_arrPVModuleOriginal.Length - 1

            aktuellePVModul = p_arrPVModuleOriginal(zaehler)

            If (aktuellePVModul.Leistung > m_maxLeistungsbereich) Then
                m_maxLeistungsbereich = aktuellePVModul.Leistung
            End If

            If (aktuellePVModul.Leistung < m_minLeistungsbereich) Then
                m_minLeistungsbereich = aktuellePVModul.Leistung
            End If

            If (aktuellePVModul.isc > m_maxStrom) Then
                m_maxStrom = aktuellePVModul.isc
            End If

            If (aktuellePVModul.isc < m_minStrom) Then
                m_minStrom = aktuellePVModul.isc
            End If

            ' Width and length both feed one dimension range. For a module 1000 wide and 1650
            ' long, starting from a wider initial range, the result is min 1000 and max 1650.
            If (aktuellePVModul.Breite > m_maxAbmessung) Then
                m_maxAbmessung = aktuellePVModul.Breite
            End If

            If (aktuellePVModul.Breite < m_minAbmessung) Then
                m_minAbmessung = aktuellePVModul.Breite
            End If

            If (aktuellePVModul.Laenge > m_maxAbmessung) Then
                m_maxAbmessung = aktuellePVModul.Laenge
            End If

            If (aktuellePVModul.Laenge < m_minAbmessung) Then
                m_minAbmessung = aktuellePVModul.Laenge
            End If

            If (aktuellePVModul.vMpp > m_maxSpannungsbereich) Then
                m_maxSpannungsbereich = aktuellePVModul.vMpp
            End If

            If (aktuellePVModul.vMpp < m_minSpannungsbereich) Then
                m_minSpannungsbereich = aktuellePVModul.vMpp
            End If

        Next

    End Sub

    ''' <summary>
    ''' Die Modulrahmen werden aus der Liste der Module ermittelt.
    ''' </summary>
    ''' <param name="arrPVModule"></param>
    ''' <returns>Die Modulrahmen.</returns>
    ''' <remarks></remarks>
    Private Shared Function getRahmenArten(ByVal arrPVModule As Object) As Galnelio.Typ.PVModulrahmen()
        ' Keeps frames in order of first appearance. Duplicates are found with List.Contains,
        ' which uses the frame type's Equals.
        Dim ListeModulrahmen As New List(Of Galnelio.Typ.PVModulrahmen)

        ' The argument is typed Object but must really be a PVModul array, or DirectCast throws
        ' InvalidCastException.
        For Each aktuellesObj As Galnelio.Artikel.PVModul In DirectCast(arrPVModule, Galnelio.Artikel.PVModul())
            If aktuellesObj.Rahmen IsNot Nothing Then
                If (Not ListeModulrahmen.Contains(aktuellesObj.Rahmen)) Then
                    ' Frames without a TextKey are left out of the result.
                    If Not String.IsNullOrEmpty(aktuellesObj.Rahmen.TextKey) Then
                        ListeModulrahmen.Add(aktuellesObj.Rahmen)
                    End If
                End If
            End If
        Next

        Return ListeModulrahmen.ToArray()
    End Function

    ''' <summary>
    ''' Liefert den Namen des ausgewählten Filters.
    ''' </summary>
    ''' <returns>Der Filtername oder ein leerer String.</returns>
    ''' <remarks></remarks>
    Private Function get_Filter_name() As String

        ' Returns a name only when "use saved filter" is checked and an item is selected.
        ' Otherwise the empty string is returned, so callers can tell no saved filter applies.
        If Me.cbArtdesFilters.Checked Then
            If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
                If Me.comboFilterWaehlen.Items.Count > 0 Then
                    If Me.comboFilterWaehlen.SelectedItem IsNot Nothing Then
                        Return Me.comboFilterWaehlen.SelectedItem.ToString()
                    End If
                End If
            End If
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Löscht den ausgewählten Filter nach Rückfrage.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub loescheFilter()

        Dim strFilterName As String = Nothing

        ' A disabled combo means no saved filters remain or saved-filter mode is off, so nothing
        ' is deleted.
        If Me.comboFilterWaehlen.Enabled Then
            If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
                ' Ausgewählter Filtername wird gelesen
                strFilterName = Me.comboFilterWaehlen.SelectedItem.ToString()

                If ModMsgBox.MsgBox(Uebersetze("") & strFilterName, MsgBoxStyle.YesNo, Uebersetze(""), 0UI, 0US, 0) = MsgBoxResult.Yes Then

                    ' The item is removed from the combo before the filter store is updated. The
                    ' name was read beforehand, so the store is still told which filter to delete.
                    Call Me.comboFilterWaehlen.Items.RemoveAt(Me.comboFilterWaehlen.SelectedIndex)

                    If Me.comboFilterWaehlen.Items.Count > 0 Then
                        Me.comboFilterWaehlen.SelectedIndex = 0
                    End If

                    Call m_GespeicherteFilter.loescheFilter(strFilterName)

                End If
            End If
        End If

        ' Unchecking the checkbox below must not trigger its user handler, so the handler is
        ' detached around these state changes.
        RemoveHandler Me.cbArtdesFilters.CheckedChanged, AddressOf Me.cbArtdesFilters_CheckedChanged

        If Me.comboFilterWaehlen.Items.Count > 0 Then
            Me.comboFilterWaehlen.Enabled = Me.cbArtdesFilters.Checked
            Me.grobvorselektionAktivieren.Enabled = True
            Me.cbArtdesFilters.Enabled = True
        Else
            ' keine Filter mehr vorhanden
            Me.comboFilterWaehlen.Enabled = False
            Me.grobvorselektionAktivieren.Enabled = False
            Me.cbArtdesFilters.Checked = False
            Me.cbArtdesFilters.Enabled = False
        End If

        AddHandler Me.cbArtdesFilters.CheckedChanged, AddressOf Me.cbArtdesFilters_CheckedChanged

        ' Runs whether or not anything was deleted, passing no current filter and the remaining
        ' saved filters so listeners can persist them.
        RaiseEvent FilterPVModuleEinstellungenSpeichern(Me, Nothing, m_GespeicherteFilter)

    End Sub

#End Region


#Region "Speichern"

    Friend Sub speichernPvFilter(ByVal sender As Object, ByVal e As EventArgs)

        ' Applies the current settings before a filter is chosen or read from the GUI.
        Call Me.uebernehmeEinstellungen(sender, e)

        Dim p_ObjFilterPVModule As Galnelio.PVGenerator.FilterPVModule = Nothing

        ' When the checkbox is checked but nothing is selected, the filter stays Nothing and both
        ' events receive Nothing.
        If Me.cbArtdesFilters.Checked Then
            ' vorhandener Filter ist gewählt
            If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
                If Me.comboFilterWaehlen.Items.Count > 0 Then
                    p_ObjFilterPVModule = m_GespeicherteFilter.getFilter(Me.get_Filter_name())
                End If
            End If
        Else
            p_ObjFilterPVModule = Me.getFilterVonGUI()
        End If

        ' Liste aktualisieren 
        RaiseEvent FilterPVModuleVorsotieren(Me, p_ObjFilterPVModule)

        ' Raised after the pre-sort event, so the list is refreshed before the settings are saved.
        RaiseEvent FilterPVModuleEinstellungenSpeichern(Me, p_ObjFilterPVModule, m_GespeicherteFilter)

        ' Refreshes the filtered-entry combo once listeners have handled both events.
        Call Me.EintragInCbComboGefiltert()

        ' Status Monitor wird aktualisiert
        Call Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.p_statusObjSpeichern)

    End Sub

#End Region

#Region "Init"

    ''' <summary>
    ''' initialisiert die Combo für den Filter
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initComboBoxFilter(ByVal p_GewaehlterFilerName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)

        Call Me.comboFilterWaehlen.Items.Clear()

        If Me.m_GespeicherteFilter IsNot Nothing Then
            If Me.m_GespeicherteFilter.getNamen().Count > 0 Then

                ' Fills the combo with the saved names in the order getNamen returns them.
                For Each currentName As String In Me.m_GespeicherteFilter.getNamen()

                    ' Liste der vorhandenen Filter wird aktualisiert
                    Call Me.comboFilterWaehlen.Items.Add(currentName)

                Next

                If Me.comboFilterWaehlen.Items.Count > 0 Then

                    ' Setting the selection here would otherwise fire
                    ' comboFilterWaehlen_SelectedIndexChanged as if the user had chosen a filter.
                    RemoveHandler Me.comboFilterWaehlen.SelectedIndexChanged, AddressOf Me.comboFilterWaehlen_SelectedIndexChanged

                    ' A name passed in is preferred; with no name the first entry is selected.
                    If Not String.IsNullOrEmpty(p_GewaehlterFilerName) Then
                        Me.comboFilterWaehlen.SelectedItem = p_GewaehlterFilerName
                    ElseIf Me.comboFilterWaehlen.Items.Count > 0 Then
                        Me.comboFilterWaehlen.SelectedIndex = 0
                    End If

                    AddHandler Me.comboFilterWaehlen.SelectedIndexChanged, AddressOf Me.comboFilterWaehlen_SelectedIndexChanged

                End If

            End If
        End If

        ' Saved-filter mode can only be on when at least one filter exists, even if the caller
        ' asks for it.
        Me.cbArtdesFilters.Checked = p_VorhandeneFilterAuswaehlen AndAlso Me.comboFilterWaehlen.Items.Count > 0

        If Me.comboFilterWaehlen.Items.Count > 0 Then
            Me.cbArtdesFilters.Enabled = True
            Me.comboFilterWaehlen.Enabled = True
        Else
            ' noch keine Filter angelegt
            Me.cbArtdesFilters.Enabled = False
            Me.comboFilterWaehlen.Enabled = False
        End If

        ' Overrides the enabling above: the combo is enabled exactly when the checkbox is checked,
        ' which requires at least one item.
        Me.comboFilterWaehlen.Enabled = Me.cbArtdesFilters.Checked

    End Sub
#End Region


#Region "Öffentliche Eigenschaften"

#End Region


End Class

End Namespace
