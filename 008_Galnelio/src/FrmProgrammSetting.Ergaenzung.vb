''' <summary>
''' Geschrieben nach readApplicationSettings ("calls all partial functions that are to be generated for the
''' access of the control values of the dialog") und seinem Aufrufer, der nach OK die Schattenfarben aus den
''' Einstellungen nimmt: die Seiten Auslegung und Verschattung geben die Werte zurück, die
''' writeValuesAuslegung und writeValuesVerschattung (FrmProgrammSetting.4) zeigen.
''' </summary>
Partial Public Class FrmProgrammSetting

    ''' <summary>Ein leeres oder unlesbares Zahlenfeld lässt den gespeicherten Wert; ein Filter ohne Auswahl seinen Namen.</summary>
    Private Sub readValuesAuslegung(ByVal p_Settings As Galnelio.Settings)
        ' The check boxes are copied every time, while the number fields fall back to the stored
        ' value. The manual imbalance value is read even when manual use is switched off, so it
        ' follows the field whatever the check box says.
        p_Settings.MaximalePhasenSchieflastBeachten = Me.cbMaxPhasenSchieflastBeachten.Checked
        p_Settings.MaximalePhasenSchieflastManuell = Me.cbBenutzeUserMaxSchieflast.Checked
        p_Settings.MaximalePhasenSchieflastManuellWert = Me.tbMaxSchieflast.getValueAsDecimal(p_Settings.MaximalePhasenSchieflastManuellWert)

        p_Settings.BenutzeUserAuslegungsveraheltnis = Me.cbBenutzeUserAuslegungsverhaeltnis.Checked
        ' Both bounds of the design ratio are read separately, and whatever pair the two fields
        ' hold is stored as it is.
        p_Settings.MinimalesAuslegungsverhaeltnis = Me.tbAuslegungsverhaeltnisVon_Prozent.getValueAsDecimal(p_Settings.MinimalesAuslegungsverhaeltnis)
        p_Settings.MaximalesAuslegungsverhaeltnis = Me.tbAuslegungsverhaeltnisBis_Prozent.getValueAsDecimal(p_Settings.MaximalesAuslegungsverhaeltnis)

        p_Settings.BenutzeUserModulTemperatur = Me.cbBenutzeUserModulTemperatur.Checked
        ' The lower module temperature has two separate values, one for Uoc and one for Umpp. The
        ' upper temperature is a single value.
        p_Settings.MinimaleModulTemperaturUoc = Me.tbTemperaturVonUoc_Grad.getValueAsDecimal(p_Settings.MinimaleModulTemperaturUoc)
        p_Settings.MinimaleModulTemperaturUmpp = Me.tbTemperaturVonUmpp_Grad.getValueAsDecimal(p_Settings.MinimaleModulTemperaturUmpp)
        p_Settings.MaximaleModulTemperatur = Me.tbTemperaturBis_Grad.getValueAsDecimal(p_Settings.MaximaleModulTemperatur)

        ' The use-filter flag is written even when no filter is chosen. It can then be set
        ' together with the filter name stored earlier.
        p_Settings.DefaultWRFilterVerwenden = Me.cbArtdesFiltersWR.Checked
        If Me.cmbFilterWaehlenWR.SelectedItem IsNot Nothing Then p_Settings.DefaultWRFilterName = CStr(Me.cmbFilterWaehlenWR.SelectedItem)
        p_Settings.DefaultPVFilterVerwenden = Me.cbArtdesFiltersPV.Checked
        If Me.cmbFilterWaehlenPV.SelectedItem IsNot Nothing Then p_Settings.DefaultPVFilterName = CStr(Me.cmbFilterWaehlenPV.SelectedItem)

        p_Settings.AuslegungsalternativenErtragZeigen = Me.cbAuslegungsalternativenErtrag.Checked
        p_Settings.MaximalerSpannungsabfall = Me.tbSpannungsabfall_Maximal.getValueAsDecimal(p_Settings.MaximalerSpannungsabfall)
        p_Settings.ModulvarianzAktiv = Me.cbModulvarianzVerwenden.Checked
    End Sub

    Private Sub readValuesVerschattung(ByVal p_Settings As Galnelio.Settings)
        p_Settings.VerschattungMinimaleElevationUeberHorizont_grad = Me.tbMinimalerSonnenwinkelUeberHorizont_grad.getValueAsDecimal(p_Settings.VerschattungMinimaleElevationUeberHorizont_grad)
        p_Settings.VerschattungMinimaleElevationUeberDach_grad = Me.tbMinimalerSonnenwinkelUeberGebaeude_grad.getValueAsDecimal(p_Settings.VerschattungMinimaleElevationUeberDach_grad)
        ' The step width is read as an integer, unlike the angle fields above. An unreadable entry
        ' keeps the stored number of minutes.
        p_Settings.VerschattungSchrittweiteInMinuten = Me.tbBerechnungsintervall_minuten.getValueAsInteger(p_Settings.VerschattungSchrittweiteInMinuten)
        ' The settings get the result of Copy() on the selected item, not the list entry itself.
        ' writeValueSonnenstandsalgorithmus therefore matches by type, not by reference.
        If Me.comboSonnenstandsalgorithmus.SelectedItem IsNot Nothing Then p_Settings.VerschattungSonnenstandsalgorithmus = CType(Me.comboSonnenstandsalgorithmus.SelectedItem, Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus).Copy()

        ' The five colour panels hold the shadow colours in order from very high to very low sun
        ' position. panFarbe1 maps to SehrHoch and panFarbe5 to SehrNiedrig, the same order
        ' FrmSchattenLegende shows.
        p_Settings.VerschattungSchattenfarbeSonnenstandSehrHoch = Me.panFarbe1.BackColor
        p_Settings.VerschattungSchattenfarbeSonnenstandHoch = Me.panFarbe2.BackColor
        p_Settings.VerschattungSchattenfarbeSonnenstandNormal = Me.panFarbe3.BackColor
        p_Settings.VerschattungSchattenfarbeSonnenstandNiedrig = Me.panFarbe4.BackColor
        p_Settings.VerschattungSchattenfarbeSonnenstandSehrNiedrig = Me.panFarbe5.BackColor
    End Sub

    ''' <summary>Zeigt den Sonnenstandsalgorithmus der Einstellungen als Wahl der Seite Verschattung (die gleiche Klasse).</summary>
    Private Sub writeValueSonnenstandsalgorithmus(ByVal p_Sonnenstandsalgorithmus As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus)
        ' Entries are compared by runtime type because the stored algorithm is a copy and never
        ' the same object as an entry. With Nothing, the current selection is kept. The loop does
        ' not stop at a match, so if several entries share the type, the last one is selected.
        For Each algorithmus As Object In Me.comboSonnenstandsalgorithmus.Items
            If p_Sonnenstandsalgorithmus IsNot Nothing AndAlso algorithmus.GetType() Is p_Sonnenstandsalgorithmus.GetType() Then Me.comboSonnenstandsalgorithmus.SelectedItem = algorithmus
        Next
    End Sub

    ''' <summary>
    ''' Zeigt die Spalten 1 bis 6 des Stücklistenexports auf der Seite Stückliste zur Wahl unter den Spalten, die
    ''' ModPVscout.erzeugeZeileStueckliste schreibt (POSITION gibt er nicht aus); ein Schlüssel, den der Export nicht kennt, bleibt ohne Wahl.
    ''' </summary>
    Private Sub writeValuesStuecklisteSpalten(ByVal p_Settings As Galnelio.Settings)
        ' Both arrays are indexed in parallel: combos(i) shows the stored key spalten(i) for
        ' column i + 1.
        Dim combos As Galnelio.Controls.ComboBoxLanguage() = {Me.comboStuecklisteSpalte1, Me.comboStuecklisteSpalte2, Me.comboStuecklisteSpalte3, Me.comboStuecklisteSpalte4, Me.comboStuecklisteSpalte5, Me.comboStuecklisteSpalte6}
        Dim spalten As String() = {p_Settings.StuecklistenExportTextKeySpalte1, p_Settings.StuecklistenExportTextKeySpalte2, p_Settings.StuecklistenExportTextKeySpalte3, p_Settings.StuecklistenExportTextKeySpalte4, p_Settings.StuecklistenExportTextKeySpalte5, p_Settings.StuecklistenExportTextKeySpalte6}
        For i As Integer = 0 To combos.Length - 1
            ' Clearing first means repeated calls do not pile up entries. It also drops the old
            ' selection before the stored key is looked up again.
            combos(i).Items.Clear()
            For Each textKey As String In {"BEZEICHNUNG", "REIHENFOLGE", "ARTIKELNUMMER", "HERSTELLER", "ANZAHL_STK", "BESCHREIBUNG", "EINHEIT"}
                combos(i).Items.Add(New Galnelio.Controls.ComboBoxItemLanguage(textKey))
                ' The entry just added sits at Count - 1. For example, if column 3 stores
                ' "HERSTELLER", it is the fourth key added and gets index 3. The same key may be
                ' chosen in several columns.
                If textKey = spalten(i) Then combos(i).SelectedIndex = combos(i).Items.Count - 1
            Next
        Next
    End Sub

    ''' <summary>Eine Spalte ohne Wahl lässt ihren gespeicherten Schlüssel.</summary>
    Private Sub readValuesStuecklisteSpalten(ByVal p_Settings As Galnelio.Settings)
        ' The TextKey read here is the key the item was built with in
        ' writeValuesStuecklisteSpalten. Writing and reading the columns therefore give back the
        ' same keys.
        If Me.comboStuecklisteSpalte1.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte1 = CType(Me.comboStuecklisteSpalte1.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
        If Me.comboStuecklisteSpalte2.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte2 = CType(Me.comboStuecklisteSpalte2.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
        If Me.comboStuecklisteSpalte3.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte3 = CType(Me.comboStuecklisteSpalte3.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
        If Me.comboStuecklisteSpalte4.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte4 = CType(Me.comboStuecklisteSpalte4.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
        If Me.comboStuecklisteSpalte5.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte5 = CType(Me.comboStuecklisteSpalte5.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
        If Me.comboStuecklisteSpalte6.SelectedItem IsNot Nothing Then p_Settings.StuecklistenExportTextKeySpalte6 = CType(Me.comboStuecklisteSpalte6.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage).TextKey
    End Sub

End Class
