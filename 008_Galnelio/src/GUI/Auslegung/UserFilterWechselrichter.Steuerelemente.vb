' Gives the inverter filter page extra read-only names for its own controls, so that code written
' against different control names reaches the same instances. Each property is a bare getter that
' returns one control field. It keeps no state of its own and reads the field again on every call,
' so an alias always yields whatever instance the field holds at that moment. Several aliases
' share one control, so a value set through one name (a checkbox state, a selected combo entry,
' list items) shows at once through all the others.
Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter

    ' Die Teile des Filters nennen einige Steuerelemente des Designers anders: das Kästchen
    ' "vorhandenen (gespeicherten) Filter verwenden", die Auswahl der gespeicherten Filter, die
    ' Liste der Wechselrichter, die Liste der Hersteller und das Feld der manuellen Einschränkungen.

    Private ReadOnly Property cbArtdesFiltersverwenden As System.Windows.Forms.CheckBox
        Get
            ' First of five names in this file for cbVorhandenenFilterVerwenden; the others are
            ' chkBox_Filter, cbGespeicherterFilter, m_btnVorhandeneFilterAuswaehlen and
            ' cbFilterVorhanden, so Checked set through any of them is the same state.
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property chkBox_Filter As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property cbGespeicherterFilter As System.Windows.Forms.CheckBox
        Get
            ' This returns the checkbox, not the saved-filter selection; the combo of saved
            ' filters is cboGespeicherteFilter.
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property cmb_Filter As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboFilterWaehlen is reached through four names (cmb_Filter, cboGespeicherteFilter,
            ' m_comboWechselrichterFilter, cbGespeicherteFilter); a selection change made through
            ' any of them raises the events of that one control, with whatever handlers are
            ' attached to it.
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property cboGespeicherteFilter As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property ListView1 As Galnelio.Controls.ListView
        Get
            ' lvListe has five aliases here (ListView1, lvwListe, m_listAlleWechselrichter,
            ' lvWechselrichter, lvArtikel); clearing or filling items through one changes the list
            ' seen through all five.
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property lvwListe As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property lvwListeHersteller As Galnelio.Controls.ListView
        Get
            ' lvHersteller has three aliases: lvwListeHersteller, m_listHersteller and
            ' ListViewFormatTupleTechnologieWandlerEnthalten.
            Return lvHersteller
        End Get
    End Property

    Private ReadOnly Property pnEinschränken As System.Windows.Forms.Panel
        Get
            ' The manual restrictions are a Panel, so this alias gives the container; disabling or
            ' hiding it in WinForms also disables or hides every child control inside it.
            Return panFilterManuell
        End Get
    End Property

    ' Weitere Namen der Teile für dieselben Steuerelemente: Wechselrichter- und Herstellerliste,
    ' Auswahl der gespeicherten Filter (ihr Handler heißt comboFilterWaehlen_SelectedIndexChanged),
    ' Technologie, Datenbankstand, Einspeiseregelung (Beschränkung), Stromspeicher-Tauglichkeit (Akkukompatibel), Montageort, DC-Optimierer, die Grenzen der DC- und AC-Nennleistung,
    ' Herstellerfilter, die Auswahlfelder, die das Kästchen eines Kriteriums freigibt, die Teilung der Seite und das Menü der Herstellerliste.

    Private ReadOnly Property m_listAlleWechselrichter As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property lvWechselrichter As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property m_listHersteller As Galnelio.Controls.ListView
        Get
            Return lvHersteller
        End Get
    End Property

    Private ReadOnly Property m_comboWechselrichterFilter As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property m_btnVorhandeneFilterAuswaehlen As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property cbxTechnologie As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboTechnologie also answers to m_TechnologieWechselrichter; its checkbox is the
            ' separate cbTechnologie, reached as m_TechnologieAktiv.
            Return comboTechnologie
        End Get
    End Property

    Private ReadOnly Property cbxDatenbank As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboDatenbank
        End Get
    End Property

    Private ReadOnly Property lblDatenbank As Galnelio.Controls.LabelLanguage
        Get
            Return labDatenbank
        End Get
    End Property

    Private ReadOnly Property cbxNEAMontageort As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboIndoorOutdoor serves both cbxNEAMontageort and RbIndoorOutdoor; the latter is a
            ' combo box, so code using it works with a selection, not a Checked state.
            Return comboIndoorOutdoor
        End Get
    End Property

    Private ReadOnly Property bpi_Optimierer As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboDCOptimizer is also reached as m_DCOptimierer.
            Return comboDCOptimizer
        End Get
    End Property

    Private ReadOnly Property tbxDCMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            ' The range bounds are text boxes: tbDCNennLeistungVon is also m_MinDCLeistung, and
            ' tbDCNennLeistungBis has three names (tbxDCMax, nudPdcMax, m_MaxDCLeistung).
            Return tbDCNennLeistungVon
        End Get
    End Property

    Private ReadOnly Property tbxDCMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbDCNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property tbxACMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbACNennLeistungVon
        End Get
    End Property

    Private ReadOnly Property tbxACMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            ' Likewise tbACNennLeistungBis is tbxACMax, nudPacMax and m_MaxACLeistung; the nud
            ' names return TextBoxDescValueUnitLanguage, not a NumericUpDown.
            Return tbACNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property nudPdcMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbDCNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property nudPacMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbACNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property lblPdcMax As Galnelio.Controls.LabelLanguage
        Get
            Return labDCNennLeistung
        End Get
    End Property

    Private ReadOnly Property lblPacMax As Galnelio.Controls.LabelLanguage
        Get
            Return labACNennLeistung
        End Get
    End Property

    Private ReadOnly Property cbHerstellerFilter As System.Windows.Forms.CheckBox
        Get
            ' cbHerstellerWr is both cbHerstellerFilter and m_HerstellerAktiv, so the manufacturer
            ' filter has one checkbox state however it is reached.
            Return cbHerstellerWr
        End Get
    End Property

    Private ReadOnly Property splitFilter As System.Windows.Forms.SplitContainer
        Get
            Return SplitContainer_UserFilterWR
        End Get
    End Property

    Private ReadOnly Property tsmiAlleAuswaehlen As System.Windows.Forms.ToolStripMenuItem
        Get
            ' The tsmi names return the existing menu item fields, so Enabled or Visible set
            ' through them changes the items the menu shows.
            Return AlleAuswaehlenToolStripMenuItem
        End Get
    End Property

    Private ReadOnly Property tsmiKeineAuswaehlen As System.Windows.Forms.ToolStripMenuItem
        Get
            Return KeinenAuswaehlenToolStripMenuItem
        End Get
    End Property

    Private ReadOnly Property tsmiAuswahlUmkehren As System.Windows.Forms.ToolStripMenuItem
        Get
            Return AuswahlUmkehrenToolStripMenuItem
        End Get
    End Property

    Private ReadOnly Property rbDCFreischalterEgal As Galnelio.Controls.ComboBoxLanguage
        Get
            ' The rb names here return combo boxes (comboDCFreischalter, comboAnzahlACPhasen,
            ' comboAkkukompatibel), so code using them reads a selection, not a Checked state.
            Return comboDCFreischalter
        End Get
    End Property

    Private ReadOnly Property RbIndoorOutdoor As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboIndoorOutdoor
        End Get
    End Property

    Private ReadOnly Property rbAnzahlACPhasenEgal As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboAnzahlACPhasen is also m_Einphasig; its checkbox is cbAnzahlACPhasen, reached
            ' as m_EinphasigAktiv.
            Return comboAnzahlACPhasen
        End Get
    End Property

    Private ReadOnly Property RbAkkukompatibelEgal As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboAkkukompatibel
        End Get
    End Property

    Private ReadOnly Property lvArtikel As Galnelio.Controls.ListView
        Get
            Return lvListe
        End Get
    End Property

    Private ReadOnly Property cbxBeschraenkung As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboEinspeiseregelung is both cbxBeschraenkung and m_Einspeiseregelung; the
            ' checkbox that enables it is cbEinspeiseregelung (m_EinspeiseregelungAktiv).
            Return comboEinspeiseregelung
        End Get
    End Property

    Private ReadOnly Property ckbxStromspeicherTauglich As System.Windows.Forms.CheckBox
        Get
            ' cbAkkukompatibel, a checkbox, is a different control from comboAkkukompatibel;
            ' ckbxStromspeicherTauglich and cbAkkukompabilitaet both return the checkbox.
            Return cbAkkukompatibel
        End Get
    End Property

    ' Namen, unter denen schreibeFilterWechselrichterAufGUI (Teil 7) die Felder des Designers führt:
    ' DC-/AC-Nennleistung mit Kästchen, Hersteller, Technologie, AC-Phasen, Einspeiseregelung, cos phi, Datenbank, DC-Optimierer.

    Private ReadOnly Property m_MinDCLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbDCNennLeistungVon
        End Get
    End Property

    Private ReadOnly Property m_MaxDCLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbDCNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property m_MinACLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbACNennLeistungVon
        End Get
    End Property

    Private ReadOnly Property m_MaxACLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return tbACNennLeistungBis
        End Get
    End Property

    Private ReadOnly Property m_DCLeistungAktiv As System.Windows.Forms.CheckBox
        Get
            ' m_DCLeistungAktiv and m_ACLeistungAktiv return cbDCNennLeistung and
            ' cbACNennLeistung, the checkboxes paired with the Von and Bis boxes above.
            Return cbDCNennLeistung
        End Get
    End Property

    Private ReadOnly Property m_ACLeistungAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbACNennLeistung
        End Get
    End Property

    Private ReadOnly Property m_HerstellerAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbHerstellerWr
        End Get
    End Property

    Private ReadOnly Property m_TechnologieWechselrichter As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboTechnologie
        End Get
    End Property

    Private ReadOnly Property m_TechnologieAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbTechnologie
        End Get
    End Property

    Private ReadOnly Property m_Einphasig As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboAnzahlACPhasen
        End Get
    End Property

    Private ReadOnly Property m_EinphasigAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbAnzahlACPhasen
        End Get
    End Property

    Private ReadOnly Property m_Einspeiseregelung As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboEinspeiseregelung
        End Get
    End Property

    Private ReadOnly Property m_EinspeiseregelungAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbEinspeiseregelung
        End Get
    End Property

    Private ReadOnly Property m_CosPhiGleichzeitigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            ' tbCosPhi and cbCosPhi have only these m_ names in this file.
            Return tbCosPhi
        End Get
    End Property

    Private ReadOnly Property m_CosPhiAktiv As System.Windows.Forms.CheckBox
        Get
            Return cbCosPhi
        End Get
    End Property

    Private ReadOnly Property m_Datenbank As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboDatenbank
        End Get
    End Property

    Private ReadOnly Property m_DCOptimierer As Galnelio.Controls.ComboBoxLanguage
        Get
            Return comboDCOptimizer
        End Get
    End Property

    ' Wechselrichter mit Akku (Teil 11), Kästchen der Akkukompatibilität (Teil 9) und die Herstellerliste (Teil 7).

    Private ReadOnly Property cboWrMitAkku As Galnelio.Controls.ComboBoxLanguage
        Get
            ' comboWrMitAkku and labWrMitAkku each have one alias here, cboWrMitAkku and
            ' lblWrMitAkku.
            Return comboWrMitAkku
        End Get
    End Property

    Private ReadOnly Property cbAkkukompabilitaet As System.Windows.Forms.CheckBox
        Get
            Return cbAkkukompatibel
        End Get
    End Property

    Private ReadOnly Property ListViewFormatTupleTechnologieWandlerEnthalten As Galnelio.Controls.ListView
        Get
            ' Returns the manufacturer list lvHersteller, the same instance as m_listHersteller.
            Return lvHersteller
        End Get
    End Property

    ' Teil 9 nennt die Auswahl der gespeicherten Filter cbGespeicherteFilter und ihr Kästchen cbFilterVorhanden; Teil 11 die Beschriftung zu comboWrMitAkku lblWrMitAkku.

    Private ReadOnly Property cbGespeicherteFilter As Galnelio.Controls.ComboBoxLanguage
        Get
            ' cbGespeicherteFilter (combo) differs from cbGespeicherterFilter (checkbox) by one
            ' letter, yet each returns a different control, so check the type before using either.
            Return comboFilterWaehlen
        End Get
    End Property

    Private ReadOnly Property cbFilterVorhanden As System.Windows.Forms.CheckBox
        Get
            Return cbVorhandenenFilterVerwenden
        End Get
    End Property

    Private ReadOnly Property lblWrMitAkku As Galnelio.Controls.LabelLanguage
        Get
            Return labWrMitAkku
        End Get
    End Property

End Class
End Namespace
