Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
    Inherits Galnelio.UserControl

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent.
    Friend WithEvents cmbRahmen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbHersteller As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbDatenbank As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbEntscheidung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboModulrahmen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboEntscheidung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboZellen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboDatenbank As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbZelltyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents CbRahmenmaterial As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbLaenderfreigabe As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblDatenbank As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAnzahlModule As Galnelio.Controls.LabelLanguage
    Friend WithEvents labArtnummer As Galnelio.Controls.LabelLanguage
    Friend WithEvents chkEntscheidung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkFilterSpeichern As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkSpannungsbereich As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkLeistungsbereich As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkStrom As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkLänge As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkBreite As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkModulrahmen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkZellen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDatenbank As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbArtdesFilters As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLeistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbSpannung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbStrom As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbBreite As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLaenge As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbArtikelnummer As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents numSpannungsbereichVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numSpannungsbereichBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLeistungsbereichVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLeistungsbereichBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numStromVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numStromBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents nUDLängeVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents nUDLängeBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents nUDBreiteVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents nUDBreiteBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLeistungVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLeistungBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numSpannungVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numSpannungBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numBreiteVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numBreiteBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLaengeVon As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLaengeBis As Galnelio.Controls.NumericUpDown
    Friend WithEvents buFilterLoeschenUnten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lstFilter As System.Windows.Forms.ListBox
    Friend WithEvents grobvorselektionAktivieren As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents grpErweitert As Galnelio.Controls.CheckBoxLanguage

    Public Sub New()
        InitializeComponent()
        InitializeSteuerelemente()
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.cmbRahmen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbRahmen", .Visible = False}
        Me.cmbHersteller = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbHersteller", .Visible = False}
        Me.cmbDatenbank = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbDatenbank", .Visible = False}
        Me.cmbEntscheidung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbEntscheidung", .Visible = False}
        Me.cboModulrahmen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboModulrahmen", .Visible = False}
        Me.cboEntscheidung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboEntscheidung", .Visible = False}
        Me.cboZellen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboZellen", .Visible = False}
        Me.cboDatenbank = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboDatenbank", .Visible = False}
        Me.cbZelltyp = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbZelltyp", .Visible = False}
        Me.CbRahmenmaterial = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CbRahmenmaterial", .Visible = False}
        Me.cbLaenderfreigabe = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbLaenderfreigabe", .Visible = False}
        Me.lblDatenbank = New Galnelio.Controls.LabelLanguage() With {.Name = "lblDatenbank", .Visible = False}
        Me.lblAnzahlModule = New Galnelio.Controls.LabelLanguage() With {.Name = "lblAnzahlModule", .Visible = False}
        Me.labArtnummer = New Galnelio.Controls.LabelLanguage() With {.Name = "labArtnummer", .Visible = False}
        Me.chkEntscheidung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkEntscheidung", .Visible = False}
        Me.chkFilterSpeichern = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkFilterSpeichern", .Visible = False}
        Me.chkSpannungsbereich = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkSpannungsbereich", .Visible = False}
        Me.chkLeistungsbereich = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkLeistungsbereich", .Visible = False}
        Me.chkStrom = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkStrom", .Visible = False}
        Me.chkLänge = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkLänge", .Visible = False}
        Me.chkBreite = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkBreite", .Visible = False}
        Me.chkModulrahmen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkModulrahmen", .Visible = False}
        Me.chkZellen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkZellen", .Visible = False}
        Me.chkDatenbank = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDatenbank", .Visible = False}
        Me.cbArtdesFilters = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbArtdesFilters", .Visible = False}
        Me.cbLeistung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLeistung", .Visible = False}
        Me.cbSpannung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbSpannung", .Visible = False}
        Me.cbStrom = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbStrom", .Visible = False}
        Me.cbBreite = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbBreite", .Visible = False}
        Me.cbLaenge = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbLaenge", .Visible = False}
        Me.cbArtikelnummer = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbArtikelnummer", .Visible = False}
        Me.numSpannungsbereichVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numSpannungsbereichVon", .Visible = False}
        Me.numSpannungsbereichBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numSpannungsbereichBis", .Visible = False}
        Me.numLeistungsbereichVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numLeistungsbereichVon", .Visible = False}
        Me.numLeistungsbereichBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numLeistungsbereichBis", .Visible = False}
        Me.numStromVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numStromVon", .Visible = False}
        Me.numStromBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numStromBis", .Visible = False}
        Me.nUDLängeVon = New Galnelio.Controls.NumericUpDown() With {.Name = "nUDLängeVon", .Visible = False}
        Me.nUDLängeBis = New Galnelio.Controls.NumericUpDown() With {.Name = "nUDLängeBis", .Visible = False}
        Me.nUDBreiteVon = New Galnelio.Controls.NumericUpDown() With {.Name = "nUDBreiteVon", .Visible = False}
        Me.nUDBreiteBis = New Galnelio.Controls.NumericUpDown() With {.Name = "nUDBreiteBis", .Visible = False}
        Me.numLeistungVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numLeistungVon", .Visible = False}
        Me.numLeistungBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numLeistungBis", .Visible = False}
        Me.numSpannungVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numSpannungVon", .Visible = False}
        Me.numSpannungBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numSpannungBis", .Visible = False}
        Me.numBreiteVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numBreiteVon", .Visible = False}
        Me.numBreiteBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numBreiteBis", .Visible = False}
        Me.numLaengeVon = New Galnelio.Controls.NumericUpDown() With {.Name = "numLaengeVon", .Visible = False}
        Me.numLaengeBis = New Galnelio.Controls.NumericUpDown() With {.Name = "numLaengeBis", .Visible = False}
        Me.buFilterLoeschenUnten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buFilterLoeschenUnten", .Visible = False}
        Me.lstFilter = New System.Windows.Forms.ListBox() With {.Name = "lstFilter", .Visible = False}
        Me.grobvorselektionAktivieren = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "grobvorselektionAktivieren", .Visible = False}
        Me.grpErweitert = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "grpErweitert", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.cmbRahmen, Me.cmbHersteller, Me.cmbDatenbank, Me.cmbEntscheidung, Me.cboModulrahmen, Me.cboEntscheidung, Me.cboZellen, Me.cboDatenbank, Me.cbZelltyp, Me.CbRahmenmaterial, Me.cbLaenderfreigabe, Me.lblDatenbank, Me.lblAnzahlModule, Me.labArtnummer, Me.chkEntscheidung, Me.chkFilterSpeichern, Me.chkSpannungsbereich, Me.chkLeistungsbereich, Me.chkStrom, Me.chkLänge, Me.chkBreite, Me.chkModulrahmen, Me.chkZellen, Me.chkDatenbank, Me.cbArtdesFilters, Me.cbLeistung, Me.cbSpannung, Me.cbStrom, Me.cbBreite, Me.cbLaenge, Me.cbArtikelnummer, Me.numSpannungsbereichVon, Me.numSpannungsbereichBis, Me.numLeistungsbereichVon, Me.numLeistungsbereichBis, Me.numStromVon, Me.numStromBis, Me.nUDLängeVon, Me.nUDLängeBis, Me.nUDBreiteVon, Me.nUDBreiteBis, Me.numLeistungVon, Me.numLeistungBis, Me.numSpannungVon, Me.numSpannungBis, Me.numBreiteVon, Me.numBreiteBis, Me.numLaengeVon, Me.numLaengeBis, Me.buFilterLoeschenUnten, Me.lstFilter, Me.grobvorselektionAktivieren, Me.grpErweitert}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
End Namespace
