Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
    Inherits Galnelio.UserControl

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent.
    Friend WithEvents cmbHersteller As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labArtnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents chkFilterSpeichern As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDatenbank As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents lstFilter As System.Windows.Forms.ListBox
    Friend WithEvents grobvorselektionAktivieren As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents grpErweitert As Galnelio.Controls.CheckBoxLanguage

    ' Die Teile des Filters lesen dieselben Eingaben unter mehreren Namen (UserFilterPVModule.2, .3, .5): diese Namen
    ' geben die Eingaben der Designer-Teile zurück, die die Zeile meinen (Leistung, Spannung, Strom, Breite, Länge,
    ' Technologie, Rahmen, Datenbank, Aktuell, gespeicherte Filter, Trefferzahl).
    Friend ReadOnly Property cmbRahmen As Galnelio.Controls.ComboBox
        Get
            Return Me.comboRahmen
        End Get
    End Property
    Friend ReadOnly Property cmbDatenbank As Galnelio.Controls.ComboBox
        Get
            Return Me.cbDatenbank
        End Get
    End Property
    Friend ReadOnly Property cmbEntscheidung As Galnelio.Controls.ComboBox
        Get
            Return Me.comboAktuel
        End Get
    End Property
    Friend ReadOnly Property cboModulrahmen As Galnelio.Controls.ComboBox
        Get
            Return Me.comboRahmen
        End Get
    End Property
    Friend ReadOnly Property cboEntscheidung As Galnelio.Controls.ComboBox
        Get
            Return Me.comboAktuel
        End Get
    End Property
    Friend ReadOnly Property cboZellen As Galnelio.Controls.ComboBox
        Get
            Return Me.comboTechnologie
        End Get
    End Property
    Friend ReadOnly Property cboDatenbank As Galnelio.Controls.ComboBox
        Get
            Return Me.cbDatenbank
        End Get
    End Property
    Friend ReadOnly Property cbZelltyp As Galnelio.Controls.ComboBox
        Get
            Return Me.comboTechnologie
        End Get
    End Property
    Friend ReadOnly Property CbRahmenmaterial As Galnelio.Controls.ComboBox
        Get
            Return Me.comboRahmen
        End Get
    End Property
    Friend ReadOnly Property cbLaenderfreigabe As Galnelio.Controls.ComboBox
        Get
            Return Me.comboAktuel
        End Get
    End Property
    Friend ReadOnly Property lblDatenbank As Galnelio.Controls.LabelLanguage
        Get
            Return Me.labDatenbank
        End Get
    End Property
    Friend ReadOnly Property lblAnzahlModule As Galnelio.Controls.LabelMaskedLanguage
        Get
            Return Me.labAnzahlValue
        End Get
    End Property
    Friend ReadOnly Property chkEntscheidung As Galnelio.Controls.CheckBoxLanguage
        Get
            Return Me.cbAktuell
        End Get
    End Property
    Friend ReadOnly Property chkSpannungsbereich As System.Windows.Forms.CheckBox
        Get
            Return Me.cbSpannungsbereich
        End Get
    End Property
    Friend ReadOnly Property chkLeistungsbereich As System.Windows.Forms.CheckBox
        Get
            Return Me.cbLeistungsbereich
        End Get
    End Property
    Friend ReadOnly Property chkStrom As System.Windows.Forms.CheckBox
        Get
            Return Me.cbStrombereich
        End Get
    End Property
    Friend ReadOnly Property chkLänge As System.Windows.Forms.CheckBox
        Get
            Return Me.cbLaengebereich
        End Get
    End Property
    Friend ReadOnly Property chkBreite As System.Windows.Forms.CheckBox
        Get
            Return Me.cbBreitebereich
        End Get
    End Property
    Friend ReadOnly Property chkModulrahmen As System.Windows.Forms.CheckBox
        Get
            Return Me.cbRahmen
        End Get
    End Property
    Friend ReadOnly Property chkZellen As System.Windows.Forms.CheckBox
        Get
            Return Me.cbTechnologie
        End Get
    End Property
    Friend ReadOnly Property cbArtdesFilters As System.Windows.Forms.CheckBox
        Get
            Return Me.cbVorhandenenFilterVerwenden
        End Get
    End Property
    Friend ReadOnly Property cbLeistung As System.Windows.Forms.CheckBox
        Get
            Return Me.cbLeistungsbereich
        End Get
    End Property
    Friend ReadOnly Property cbSpannung As System.Windows.Forms.CheckBox
        Get
            Return Me.cbSpannungsbereich
        End Get
    End Property
    Friend ReadOnly Property cbStrom As System.Windows.Forms.CheckBox
        Get
            Return Me.cbStrombereich
        End Get
    End Property
    Friend ReadOnly Property cbBreite As System.Windows.Forms.CheckBox
        Get
            Return Me.cbBreitebereich
        End Get
    End Property
    Friend ReadOnly Property cbLaenge As System.Windows.Forms.CheckBox
        Get
            Return Me.cbLaengebereich
        End Get
    End Property
    Friend ReadOnly Property cbArtikelnummer As Galnelio.Controls.CheckBoxLanguage
        Get
            Return Me.cbAktuell
        End Get
    End Property
    Friend ReadOnly Property numSpannungsbereichVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbSpannungVon
        End Get
    End Property
    Friend ReadOnly Property numSpannungsbereichBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbSpannungBis
        End Get
    End Property
    Friend ReadOnly Property numLeistungsbereichVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbLeistungVon
        End Get
    End Property
    Friend ReadOnly Property numLeistungsbereichBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbLeistungBis
        End Get
    End Property
    Friend ReadOnly Property numStromVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbStromVon
        End Get
    End Property
    Friend ReadOnly Property numStromBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbStromBis
        End Get
    End Property
    Friend ReadOnly Property nUDLängeVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbLaengeVon
        End Get
    End Property
    Friend ReadOnly Property nUDLängeBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbLaengeBis
        End Get
    End Property
    Friend ReadOnly Property nUDBreiteVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbBreiteVon
        End Get
    End Property
    Friend ReadOnly Property nUDBreiteBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbBreiteBis
        End Get
    End Property
    Friend ReadOnly Property numLeistungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbLeistungVon
        End Get
    End Property
    Friend ReadOnly Property numLeistungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbLeistungBis
        End Get
    End Property
    Friend ReadOnly Property numSpannungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbSpannungVon
        End Get
    End Property
    Friend ReadOnly Property numSpannungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Get
            Return Me.tbSpannungBis
        End Get
    End Property
    Friend ReadOnly Property numBreiteVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbBreiteVon
        End Get
    End Property
    Friend ReadOnly Property numBreiteBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbBreiteBis
        End Get
    End Property
    Friend ReadOnly Property numLaengeVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbLaengeVon
        End Get
    End Property
    Friend ReadOnly Property numLaengeBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Get
            Return Me.tbLaengeBis
        End Get
    End Property
    Friend ReadOnly Property buFilterLoeschenUnten As Galnelio.Controls.PictureBoxLanguage
        Get
            Return Me.buFilterLoeschen
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        ' Die Felder des anderen Designer-Teils (UserFilterPVModule.designer) sind die Steuerelemente, die
        ' InitializeComponent anlegt: beide führen sie in derselben Reihenfolge und mit denselben Typen.
        Me.comboRahmen = Me.ComboBoxFilter6
        Me.comboTechnologie = Me.ComboBoxFilter5
        Me.labStrom = Me.LabelFilter4
        Me.tbStromVon = Me.TextBoxFilter4Min
        Me.tbStromBis = Me.TextBoxFilter4Max
        Me.labBreite = Me.LabelFilter7
        Me.tbBreiteVon = Me.TextBoxFilter7Min
        Me.tbBreiteBis = Me.TextBoxFilter7Max
        Me.labLaenge = Me.LabelFilter8
        Me.tbLaengeVon = Me.TextBoxFilter8Min
        Me.tbLaengeBis = Me.TextBoxFilter8Max
        Me.labSpannung = Me.LabelFilter3
        Me.tbSpannungVon = Me.TextBoxFilter3Min
        Me.tbSpannungBis = Me.TextBoxFilter3Max
        Me.labLeistung = Me.LabelFilter2
        Me.tbLeistungVon = Me.TextBoxFilter2Min
        Me.tbLeistungBis = Me.TextBoxFilter2Max
        Me.labRahmen = Me.LabelFilter6
        Me.labTechnologie = Me.LabelFilter5
        Me.buVorsotieren = Me.ButtonNavFilter
        Me.cbTechnologie = Me.CheckBoxFilter5
        Me.cbRahmen = Me.CheckBoxFilter6
        Me.cbLeistungsbereich = Me.CheckBoxFilter2
        Me.cbSpannungsbereich = Me.CheckBoxFilter3
        Me.cbStrombereich = Me.CheckBoxFilter4
        Me.cbBreitebereich = Me.CheckBoxFilter7
        Me.cbLaengebereich = Me.CheckBoxFilter8
        Me.labAnzahlDesc = Me.LabelHits
        Me.labAnzahlValue = Me.LabelHitCount
        Me.cbDatenbank = Me.ComboBoxFilter1
        Me.labDatenbank = Me.LabelFilter1
        Me.labFiltername = Me.LabelInfo
        Me.cbAktuell = Me.CheckBoxFilter9
        Me.cbNurZenlalioArtikel = Me.CheckBoxOption
        Me.comboAktuel = Me.ComboBoxFilter9
        Me.buFilterLoeschen = Me.PictureBoxFilterSet
        Me.labArtdesFilters = Me.LabelTitle
        Me.comboFilterWaehlen = Me.ComboBoxFilterSet
        Me.cbVorhandenenFilterVerwenden = Me.CheckBoxTitle
        InitializeSteuerelemente()
        ' Die Ereignisse, deren Handler die Teile ohne Handles schreiben.
        AddHandler Me.buVorsotieren.Click, AddressOf Me.buVorsotieren_Click
        AddHandler Me.cbTechnologie.CheckedChanged, AddressOf Me.cbTechnologie_CheckedChanged
        AddHandler Me.cbRahmen.CheckedChanged, AddressOf Me.cbRahmen_CheckedChanged
        AddHandler Me.cbLeistungsbereich.CheckedChanged, AddressOf Me.cbLeistungsbereich_CheckedChanged
        AddHandler Me.cbSpannungsbereich.CheckedChanged, AddressOf Me.cbSpannungsbereich_CheckedChanged
        AddHandler Me.cbStrombereich.CheckedChanged, AddressOf Me.cbStrombereich_CheckedChanged
        AddHandler Me.cbBreitebereich.CheckedChanged, AddressOf Me.cbBreitebereich_CheckedChanged
        AddHandler Me.cbLaengebereich.CheckedChanged, AddressOf Me.cbLaengebereich_CheckedChanged
        AddHandler Me.tbBreiteBis.UnitChanged, AddressOf Me.tbBreiteBis_UnitChanged
        AddHandler Me.tbLaengeBis.UnitChanged, AddressOf Me.tbLaengeBis_UnitChanged
        AddHandler Me.cbAktuell.CheckedChanged, AddressOf Me.cbAktuell_CheckedChanged
        AddHandler Me.buFilterLoeschen.Click, AddressOf Me.buFilterLoeschen_Click
        AddHandler Me.buFilterLoeschen.MouseEnter, AddressOf Me.buFilterLoeschen_MouseEnter
        AddHandler Me.buFilterLoeschen.MouseLeave, AddressOf Me.buFilterLoeschen_MouseLeave
        AddHandler Me.buFilterLoeschen.MouseMove, AddressOf Me.buFilterLoeschen_MouseMove
        AddHandler Me.comboFilterWaehlen.SelectedIndexChanged, AddressOf Me.comboFilterWaehlen_SelectedIndexChanged
        AddHandler Me.comboFilterWaehlen.EnabledChanged, AddressOf Me.comboFilterWaehlen_EnabledChanged
        AddHandler Me.comboFilterWaehlen.KeyUp, AddressOf Me.comboFilterWaehlen_KeyUp
        AddHandler Me.cbVorhandenenFilterVerwenden.EnabledChanged, AddressOf Me.cbVorhandenenFilterVerwenden_EnabledChanged
        AddHandler Me.cbArtdesFilters.CheckedChanged, AddressOf Me.cbArtdesFilters_CheckedChanged
        AddHandler Me.labArtdesFilters.Click, AddressOf Me.labArtdesFilters_Click
        AddHandler Me.labTechnologie.Click, AddressOf Me.labTechnologie_Click
        AddHandler Me.labRahmen.Click, AddressOf Me.labRahmen_Click
        AddHandler Me.labLeistung.Click, AddressOf Me.labLeistung_Click
        AddHandler Me.labSpannung.Click, AddressOf Me.labSpannung_Click
        AddHandler Me.labStrom.Click, AddressOf Me.labStrom_Click
        AddHandler Me.labBreite.Click, AddressOf Me.labBreite_Click
        AddHandler Me.labLaenge.Click, AddressOf Me.labLaenge_Click
        ' Die Schaltfläche Vorsortieren baut der Designer gesperrt: der Filter wirkt, wie beim Kästchen der gespeicherten
        ' Filter (cbArtdesFilters_CheckedChanged), sobald eines seiner Kästchen, Felder oder Auswahlen sich ändert.
        For Each l_Kaestchen As System.Windows.Forms.CheckBox In {cbTechnologie, cbRahmen, cbLeistungsbereich, cbSpannungsbereich, cbStrombereich, cbBreitebereich, cbLaengebereich}
            AddHandler l_Kaestchen.CheckedChanged, AddressOf Me.buVorsotieren_Click
        Next
        For Each l_Feld As System.Windows.Forms.Control In {tbLeistungVon, tbLeistungBis, tbSpannungVon, tbSpannungBis, tbStromVon, tbStromBis, tbBreiteVon, tbBreiteBis, tbLaengeVon, tbLaengeBis}
            AddHandler l_Feld.Leave, AddressOf Me.buVorsotieren_Click
        Next
        AddHandler Me.comboTechnologie.SelectedIndexChanged, AddressOf Me.buVorsotieren_Click
        AddHandler Me.comboRahmen.SelectedIndexChanged, AddressOf Me.buVorsotieren_Click
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.cmbHersteller = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbHersteller", .Visible = False}
        Me.labArtnummer = New Galnelio.Controls.LabelLanguage() With {.Name = "labArtnummer", .Visible = False}
        Me.chkFilterSpeichern = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkFilterSpeichern", .Visible = False}
        Me.chkDatenbank = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDatenbank", .Visible = False}
        Me.lstFilter = New System.Windows.Forms.ListBox() With {.Name = "lstFilter", .Visible = False}
        Me.grobvorselektionAktivieren = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "grobvorselektionAktivieren", .Visible = False}
        Me.grpErweitert = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "grpErweitert", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.cmbHersteller, Me.labArtnummer, Me.chkFilterSpeichern, Me.chkDatenbank, Me.lstFilter, Me.grobvorselektionAktivieren, Me.grpErweitert}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
End Namespace
