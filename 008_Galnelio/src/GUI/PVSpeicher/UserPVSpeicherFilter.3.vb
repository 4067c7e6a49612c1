' Part of a user control that reads and writes filter settings for a PV storage selection,
' together with the project it works on. SaveMe writes the active components of the selected
' installation, the chosen article numbers and the stored filters back, in that order. The init
' methods set up a background worker and fill each combobox with fixed choices. The database
' choice is offered only when the user's storage database has entries. The list of saved personal
' filters is rebuilt without firing its selection handler.
Imports Galnelio.[Interface]
Imports Galnelio.Berechnung
Imports Galnelio.Serialisation
Imports Galnelio.Helper
Imports Galnelio.Typ
Imports Galnelio.PVGenerator
Imports Galnelio.Sprache

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    ''' <summary>
    ''' Writes the control's current state into g_projekt and then persists m_GespeicherteFilter, so
    ''' it should run before the project or the filters are reloaded elsewhere.
    ''' </summary>
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        selectProjektSpeicherAnlageAktivierteKomponenten(g_projekt, getSelectedAnlageUserControl)
        g_projekt.GewaehltePVSpeicherArtikelnummern = getGewaehlteWechselrichterArtikelnummern()
        speicherFilter(m_GespeicherteFilter)
    End Sub

    Private Sub initBackgroundworker()
        ' A new worker is made on every call, and the two handlers below are attached to that
        ' instance only.
        Me.m_PVSpeicherBackgroundworker = New System.ComponentModel.BackgroundWorker()
        Me.m_PVSpeicherBackgroundworker.WorkerReportsProgress = True
        Me.m_PVSpeicherBackgroundworker.WorkerSupportsCancellation = True
        AddHandler Me.m_PVSpeicherBackgroundworker.DoWork, AddressOf PVSpeicherBackgroundworker_DoWork
        AddHandler Me.m_PVSpeicherBackgroundworker.RunWorkerCompleted, AddressOf PVSpeicherBackgroundworker_RunWorkerCompleted
    End Sub

    Private Sub initComboboxBerechnungssystem()
        Me.cb_Berechnungssystem.Items.Clear()
        Me.cb_Berechnungssystem.Items.Add(PVSpeicherBerechnungssystem.UNBEKANNT)
        Me.cb_Berechnungssystem.Items.Add(PVSpeicherBerechnungssystem.AC_SYSTEM)
        Me.cb_Berechnungssystem.Items.Add(PVSpeicherBerechnungssystem.DC_SYSTEM)
        ' Index 0 makes UNBEKANNT the default until another system is chosen.
        Me.cb_Berechnungssystem.SelectedIndex = 0
    End Sub

    Private Sub initComboboxFoerderfaehig()
        Me.cb_FiltervorgabeFoerderfaehig.Items.Clear()
        Me.cb_FiltervorgabeFoerderfaehig.Items.Add(Galnelio.Typ.Entscheidung.JA)
        Me.cb_FiltervorgabeFoerderfaehig.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
        ' JA is the first item added, so it is the default choice here and in the two comboboxes
        ' below.
        Me.cb_FiltervorgabeFoerderfaehig.SelectedIndex = 0
    End Sub

    Private Sub initComboboxNetzparallel()
        Me.cb_FiltervorgabeNetzparallel.Items.Clear()
        Me.cb_FiltervorgabeNetzparallel.Items.Add(Galnelio.Typ.Entscheidung.JA)
        Me.cb_FiltervorgabeNetzparallel.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
        Me.cb_FiltervorgabeNetzparallel.SelectedIndex = 0
    End Sub

    Private Sub initComboboxAktuell()
        Me.cb_Filtervorgabe_aktuelleGenerationZeigen.Items.Clear()
        Me.cb_Filtervorgabe_aktuelleGenerationZeigen.Items.Add(Entscheidung.JA)
        Me.cb_Filtervorgabe_aktuelleGenerationZeigen.Items.Add(Entscheidung.NEIN)
        Me.cb_Filtervorgabe_aktuelleGenerationZeigen.SelectedIndex = 0
    End Sub

    Private Sub initComboboxDatenbanken()
        Dim datenbankVorhanden As Boolean = False
        ' The null test comes before Count, so a missing database and an empty one both leave the
        ' selector disabled.
        If ModPVscout.getBenuterPVSpeicherDatabase() IsNot Nothing Then
            If ModPVscout.getBenuterPVSpeicherDatabase().Count > 0 Then
                datenbankVorhanden = True
            End If
        End If
        Me.cb_FiltervorgabeDatenbank.Items.Clear()
        If datenbankVorhanden Then
            ' Every value of the Datenbank enum becomes an item, and ALLE is then preselected.
            For Each aktDatenbank As Datenbank In CType(System.[Enum].GetValues(GetType(Datenbank)), Datenbank())
                Me.cb_FiltervorgabeDatenbank.Items.Add(aktDatenbank)
            Next
            Me.cb_FiltervorgabeDatenbank.SelectedItem = Datenbank.ALLE
            Me.self_selDB.Enabled = True
            Me.cb_FiltervorgabeDatenbank.Enabled = True
        Else
            Me.self_selDB.Enabled = False
            Me.cb_FiltervorgabeDatenbank.Enabled = False
        End If
    End Sub

    Private Sub initComboBoxPVSpeicherFilter(ByVal p_GewaehlterFilerName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)
        Me.cb_FilterWaehlen.Items.Clear()
        If Me.m_GespeicherteFilter IsNot Nothing Then
            If Me.m_GespeicherteFilter.getNamen().Count > 0 Then
                For Each aktFilterName As String In Me.m_GespeicherteFilter.getNamen()
                    Me.cb_FilterWaehlen.Items.Add(aktFilterName)
                Next
                If Me.cb_FilterWaehlen.Items.Count > 0 Then
                    ' The handler is detached so that setting the selection in code does not run
                    ' cb_FilterWaehlen_SelectedIndexChanged, and it is reattached once the
                    ' selection is set.
                    RemoveHandler cb_FilterWaehlen.SelectedIndexChanged, AddressOf cb_FilterWaehlen_SelectedIndexChanged
                    If Not String.IsNullOrEmpty(p_GewaehlterFilerName) AndAlso p_GewaehlterFilerName <> "" Then
                        Me.cb_FilterWaehlen.SelectedItem = p_GewaehlterFilerName
                    Else
                        If Me.cb_FilterWaehlen.Items.Count > 0 Then
                            Me.cb_FilterWaehlen.SelectedIndex = 0
                        End If
                        ' Without a requested name the first filter is only preselected and the
                        ' group stays hidden. For example, filters "A" and "B" with an empty name
                        ' and True give index 0, then the flag turns False and the group is
                        ' hidden.
                        p_VorhandeneFilterAuswaehlen = False
                    End If
                    AddHandler cb_FilterWaehlen.SelectedIndexChanged, AddressOf cb_FilterWaehlen_SelectedIndexChanged
                End If
            End If
        End If
        ' When the list is empty, the Else branch below overrides this and hides the group.
        Me.gb_personalisierteFilter.Visible = p_VorhandeneFilterAuswaehlen
        If Me.cb_FilterWaehlen.Items.Count > 0 Then
            Me.gb_personalisierteFilter.Enabled = True
            Me.cb_FilterWaehlen.Enabled = True
            btn_FilterLoeschen.Enabled = True
        Else
            Me.gb_personalisierteFilter.Enabled = False
            Me.cb_FilterWaehlen.Enabled = False
            btn_FilterLoeschen.Enabled = False
            Me.gb_personalisierteFilter.Visible = False
        End If
        ' Whatever the branch above set, the combobox is enabled only when the group box is
        ' visible.
        Me.cb_FilterWaehlen.Enabled = Me.gb_personalisierteFilter.Visible
    End Sub

    Private Sub initSlider()
        ' Only admins get the custom slider colours; for everyone else the slider keeps its
        ' existing colours.
        If isBenutzerAdmin() Then
            Me.slider_PVSpeicherLeistung.BackColor = getSliderHintergrundfarbe()
            Me.slider_PVSpeicherLeistung.trackBarMin.BackColor = getSliderFarbe()
            Me.slider_PVSpeicherLeistung.trackBarMax.BackColor = getSliderFarbe()
        End If
    End Sub
End Class
End Namespace
