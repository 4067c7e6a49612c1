Imports System.Data

Partial Public Class UserVerbrauch

    ' Used by setAktiv: the project's consumption values are written onto the screen ...
    Private Sub ladeVerbrauch()
        If ModPVscout.g_projekt Is Nothing Then Return
        Me.tbGesamtverbauchJahr.setValue(ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
        ' the value loaded is the last one (UserVerbrauch.4), so leaving the field without an edit
        ' asks nothing and a declined change goes back to it
        Me._lastValueConsumption = Me.tbGesamtverbauchJahr.getValueAsDouble(0)
        Me.cbAkkuBeachten.Checked = ModPVscout.g_projekt.Verbrauch_Akku_Beachten
        ' the kinds of load curve and the standard profiles (filled once), with the project's choice
        ' (a synthetic profile is the typical kind with the profile kept as its XML text)
        If Me.comboLastgangTyp.Items.Count = 0 Then
            initLastgangTypen()
            ' the profiles of the load-curve templates and their data years (without the template database
            ' the lists stay empty)
            If ModPVscout.g_projekt.Lastprofil_Data IsNot Nothing Then
                initStandardProfile()
                initDatenJahre()
            End If
        End If
        Dim l_Typ As String = ModPVscout.g_projekt.Lastgangtyp
        If l_Typ = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString() Then l_Typ = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Typisch.ToString()
        If getLastgangTypIndex(l_Typ) >= 0 Then Me.comboLastgangTyp.SelectedIndex = getLastgangTypIndex(l_Typ)
        If Not String.IsNullOrEmpty(ModPVscout.g_projekt.LastprofilDaten) Then
            Using l_Text As New IO.StringReader(ModPVscout.g_projekt.LastprofilDaten)
                Me.comboLastprofile.SelectedItem = New Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Profil)).Deserialize(l_Text)
            End Using
        End If
        ' a project whose kind the list does not offer (a new one: Standardlastprofil) takes the page's first choice
        If getLastgangTypIndex(l_Typ) < 0 Then
            Me.comboLastgangTyp.SelectedIndex = 0
            uebernehmeLastgang()
        End If
        ' the imported curve is used (and the yearly consumption comes from it) where the project's kind is the measured one
        Me.cbLastgang.Checked = ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Gemessen.ToString()
        Me.cbLastgangVerwenden.Checked = Me.cbLastgang.Checked
        Me.tbGesamtverbauchJahr.ReadOnly = Me.cbLastgang.Checked
        zeigeLastgang()
    End Sub

    ' ... and taken back into the project (setDeaktiv).
    Private Sub uebernehmeWerte()
        If ModPVscout.g_projekt Is Nothing Then Return
        pv_setVerbrauchGesamtJahresVerbrauch(Me)
        ModPVscout.g_projekt.Verbrauch_Akku_Beachten = Me.cbAkkuBeachten.Checked
        uebernehmeLastgang()
    End Sub

    ' Used by refreshLastgang, after a choice on the page: the kind of load curve
    ' chosen becomes the project's; a typical one is the synthetic profile chosen in the list, kept as
    ' its XML text, which getAktuellenLastgang scales to the yearly consumption; another kind uses
    ' the project's own curve (the imported one).
    Private Sub uebernehmeLastgang()
        If ModPVscout.g_projekt Is Nothing OrElse Me.comboLastgangTyp.SelectedComboBoxItemLanguage Is Nothing Then Return
        Dim l_Typ As String = Me.comboLastgangTyp.SelectedComboBoxItemLanguage.TextKey
        If l_Typ = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Typisch.ToString() AndAlso Me.comboLastprofile.SelectedItem IsNot Nothing Then
            l_Typ = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
            Using l_Text As New IO.StringWriter()
                Call New Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Profil)).Serialize(l_Text, getSelectedProfil())
                ModPVscout.g_projekt.LastprofilDaten = l_Text.ToString()
            End Using
            ' the data year of the profiles the list shows (Projekt.Lastprofil_Data)
            ModPVscout.g_projekt.Lastprofil_Datenjahr = ModPVscout.g_projekt.Lastprofil_Data.Jahr
        End If
        ModPVscout.g_projekt.Lastgangtyp = l_Typ
    End Sub

    ' Used by SaveMe: the yearly consumption entered becomes the project's.
    Private Sub pv_setVerbrauchGesamtJahresVerbrauch(ByVal p_UserVerbrauch As UserVerbrauch)
        ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = CDec(p_UserVerbrauch.tbGesamtverbauchJahr.getValueAsDouble(0))
    End Sub

    ' Whether the screen is the active one of the navigation.
    Private m_UserControlAktiv As Boolean

    Private Sub setFlagToSetUserControlAktiv(ByVal p_Ctrl As Object, ByVal p_Aktiv As Boolean)
        m_UserControlAktiv = p_Aktiv
    End Sub

    ' Used by init: the storage option is open only with a storage licence.
    Private Sub setLicense()
        Me.cbAkkuBeachten.Enabled = ModPVscout.istSpeicherLizenziert()
    End Sub

    ' Used by fillchartLastgang: the chart's data for the year as the line chart
    ' reads a table (a row is a line, a column a point): one row, a column per point in the order of
    ' the curve (the axis shows no labels) ...
    Private Function getDataSourceJahr(ByVal p_DateList() As DateTime, ByVal p_TimeList() As DateTime, ByVal p_ValueList() As Double) As DataTable
        Dim l_Tabelle As New DataTable
        For i As Integer = 0 To p_ValueList.Length - 1
            l_Tabelle.Columns.Add(Nothing, GetType(Double))
        Next
        l_Tabelle.Rows.Add(p_ValueList.Cast(Of Object).ToArray())
        Return l_Tabelle
    End Function

    ' ... and for one day as the time series binds it: one row per point with its time and value, in
    ' the order of the time of day.
    Private Function getDataSourceTag(ByVal p_DateList() As DateTime, ByVal p_TimeList() As DateTime, ByVal p_ValueList() As Double) As DataTable
        Dim l_Tabelle As New DataTable
        l_Tabelle.Columns.Add("Zeitpunkt", GetType(DateTime))
        l_Tabelle.Columns.Add("Wert", GetType(Double))
        For i As Integer = 0 To p_ValueList.Length - 1
            l_Tabelle.Rows.Add(p_DateList(i).Date.Add(p_TimeList(i).TimeOfDay), p_ValueList(i))
        Next
        l_Tabelle.DefaultView.Sort = "Zeitpunkt"
        Return l_Tabelle.DefaultView.ToTable()
    End Function

    ' Used by initalizeUltraChart, UserVerbrauch.vb: the consumption chart is the
    ' page's load-profile chart (chartLastgang, which fillchartLastgang fills) ...
    Private Property UltraChartVerbrauch As Infragistics.Win.UltraWinChart.UltraChart
        Get
            Return chartLastgang
        End Get
        Set(ByVal value As Infragistics.Win.UltraWinChart.UltraChart)
            chartLastgang = value
        End Set
    End Property

    ' ... and it lies on the page's chart area (panDiagrammLastgang).
    Private ReadOnly Property PanelChart As Galnelio.Controls.Panel
        Get
            Return panDiagrammLastgang
        End Get
    End Property

    ' Used by ladeVerbrauch: the chart shows the project's current load profile
    ' over the year (getAktuellenLastgang); without one it stays as it is.
    Private Sub zeigeLastgang()
        zeigeLastgang(ModPVscout.getAktuellenLastgang(False))
    End Sub

    Private Sub zeigeLastgang(ByVal l_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
        If l_Lastgang Is Nothing OrElse l_Lastgang.Werte Is Nothing Then Return
        Dim l_Zeitpunkte As DateTime() = l_Lastgang.Werte.Select(Function(w) w.Zeitpunkt).ToArray()
        fillchartLastgang(l_Zeitpunkte, l_Zeitpunkte, l_Lastgang.Werte.Select(Function(w) w.Value_Watt_Strom).ToArray(), CDbl(ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh), True)
    End Sub

    ' Used by UserVerbrauch.3, initLastgangTypen ("Look items up by name, not by
    ' position"): the place of the load-curve type p_Name (its text key) in comboLastgangTyp, -1
    ' when the list does not offer it.
    Private Function getLastgangTypIndex(ByVal p_Name As String) As Integer
        For i As Integer = 0 To Me.comboLastgangTyp.Items.Count - 1
            Dim l_Eintrag As Galnelio.Controls.ComboBoxItemLanguage = TryCast(Me.comboLastgangTyp.Items(i), Galnelio.Controls.ComboBoxItemLanguage)
            If l_Eintrag IsNot Nothing AndAlso l_Eintrag.TextKey = p_Name Then Return i
        Next
        Return -1
    End Function

    ' Used by UserVerbrauch.3, initFarben: the controls lying directly on p_Ctrl.
    Private Function SubControls(ByVal p_Ctrl As System.Windows.Forms.Control) As System.Windows.Forms.Control.ControlCollection
        Return p_Ctrl.Controls
    End Function

    ' Used by UserVerbrauch.4/.5 (after the consumption, the profile, the year of the
    ' standard profile or the kind of load curve changed): the consumption and load curve now chosen become the project's
    ' (not while the page loads the project's own) and the chart shows it.
    Private Sub refreshLastgang(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        If Not _init Then
            SaveMe()
            uebernehmeLastgang()
        End If
        zeigeLastgang()
    End Sub

    ' Used by buDurchsuchenImport_Click, after a load curve was imported: the
    ' imported curve becomes the project's imported load profile (Projekt.LastprofilImported, which
    ' getAktuellenLastgang reads); without one the project keeps its own.
    Private Sub LoadProjektHardwareVerbraucher(ByVal p_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
        If p_Lastgang Is Nothing Then Return
        ModPVscout.g_projekt.LastprofilImported = p_Lastgang
        ' the imported curve is the measured kind, chosen in the list as the import says
        ' ("lastgang automatically selected by import"), without the question a change asks
        _init = True
        Me.comboLastgangTyp.SelectedIndex = getLastgangTypIndex(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Gemessen.ToString())
        _init = False
        refreshLastgang(Me, EventArgs.Empty)
    End Sub

    ' Used by setVisibilityLastgangUndAkku, which nothing calls: the storage
    ' option is shown unless hidden; no style or setting of this version hides it (the licence is
    ' asked there separately, istSpeicherLizenziert).
    Private Function isAkkuAusgeblendet() As Boolean
        Return False
    End Function

    ' Used by setVisibilityLastgangUndAkku: the program runs in German, asked as
    ' getHandbuchPfadMitDateiNameSprachabhaengig asks it.
    Private Function isGermanLanguage() As Boolean
        Return System.Windows.Forms.Application.CurrentCulture.TwoLetterISOLanguageName = "de"
    End Function

    ' Used by UserVerbrauch.5 (the year-view button, the day picker and its day
    ' buttons, a change of the curve type): the load curve chosen (getSelectedLastgang) in the
    ' chart, over the year (p_Jahr) or only on the day of dtpLastgangTag; without one the chart
    ' stays as it is.
    Private Sub Lastgang_Anzeigen(ByVal p_Jahr As Boolean)
        Dim l_Lastgang As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data = getSelectedLastgang()
        If l_Lastgang Is Nothing OrElse l_Lastgang.Werte Is Nothing Then Return
        If p_Jahr Then
            zeigeLastgang(l_Lastgang)
            Return
        End If
        Dim l_Tag As Date = Me.dtpLastgangTag.Value.Date
        Dim l_Werte = l_Lastgang.Werte.Where(Function(w) w.Zeitpunkt.Date = l_Tag).ToArray()
        Dim l_Zeitpunkte As DateTime() = l_Werte.Select(Function(w) w.Zeitpunkt).ToArray()
        fillchartLastgang(l_Zeitpunkte, l_Zeitpunkte, l_Werte.Select(Function(w) w.Value_Watt_Strom).ToArray(), CDbl(ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh), False)
    End Sub

    ' Used by UserVerbrauch.5, after the curve of a new type is shown: the options
    ' of the page (panQuoten) follow the choice between the self-consumption ratio and its value,
    ' as rdbEigenverbrauchsquote_CheckedChanged sets them; the page here has no such options (nothing
    ' creates panQuoten and its quotas), so there is nothing to adjust.
    Private Sub Optionen_Anpassen()
        If Me.rdbEigenverbrauchsquote Is Nothing Then Return
        rdbEigenverbrauchsquote_CheckedChanged(Me.rdbEigenverbrauchsquote, EventArgs.Empty)
    End Sub

    ' Used by UserVerbrauch.5 (off while the curve type changes, on once the panel
    ' of the new type is in front): the value columns of the load-curve grid (tlpLP_GridProfile)
    ' follow their changes at once, or wait until switched on again.
    Private Sub SpaltenLastgangsWerte_LiveUpdate(ByVal p_An As Boolean)
        If p_An Then
            Me.tlpLP_GridProfile.ResumeLayout(True)
        Else
            Me.tlpLP_GridProfile.SuspendLayout()
        End If
    End Sub

    ' Used by btnHelp_Lastprofil_Click, UserVerbrauch.5: the help on the page's
    ' content is its quicktip, toggled under the page's name as the other help buttons toggle theirs
    ' (btnHelp_AkkuBeachten_Click).
    Private Sub ShowContentHilfe(ByVal p_Seite As System.Windows.Forms.Control, ByVal sender As Object, ByVal e As EventArgs)
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, p_Seite.Name, False, True)
    End Sub

    ' Used by UserVerbrauch.5: the page's language object; the text of a list
    ' item or a message is the text of its key in the language set, as a ComboBoxItemLanguage shows
    ' its key, so that the chosen curve type is found by its text.
    Private ReadOnly _language As New SeitenSprache()

    Private NotInheritable Class SeitenSprache
        Public ReadOnly Property Language As SeitenSprache
            Get
                Return Me
            End Get
        End Property

        Public Function GetItemText(ByVal p_TextKey As String) As String
            Return Global.PVscout.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Function GetMessageText(ByVal p_TextKey As String) As String
            Return Global.PVscout.Sprache.Sprache.getText(p_TextKey)
        End Function
    End Class

End Class
