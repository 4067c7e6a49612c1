Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt und auf ihre Seite gelegt (die Listen,
    ' die Maske, die getBenutzerModulverteiler/schreibeWerte lesen und setzen, die Knöpfe), die nur vom Code gelesenen
    ' unsichtbar.
    Friend WithEvents lbTKStrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents lab_ModulName_extern As Galnelio.Controls.LabelLanguage
    Friend WithEvents lab_ModulNameBezeichnung_extern As Galnelio.Controls.LabelLanguage
    Friend WithEvents lab_ModulBezeichnung_extern As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbTKStrom As Galnelio.Controls.TextBox
    Friend WithEvents tbTKSpannung As Galnelio.Controls.TextBox
    Friend WithEvents txtBezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents txtHerstellername As Galnelio.Controls.TextBox
    Friend WithEvents txtTyp As Galnelio.Controls.TextBox
    Friend WithEvents CmBxAnschlussType As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents CmBxAnschlussMessung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents CmBxAnschlussStrangType As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents buCopyExportImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDelete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDeleteNichtEigeneModule As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvModulverteiler As Galnelio.Controls.ListView
    Friend WithEvents txtHoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWidth As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtTiefe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAnzAnschlusse As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMaxModule As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtStk As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUnterkonstruktion As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtpreis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents chkUeberspannungsschutz As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkTrennschalter As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents LstVwImportExport As Galnelio.Controls.ListView
    Friend WithEvents LstVwCopy As Galnelio.Controls.ListView
    Friend WithEvents LstVwOverview As Galnelio.Controls.ListView
    Friend WithEvents toolTextLabel As Galnelio.Controls.LabelLanguage

    Private Sub InitializeComponent()
        Me.lbTKStrom = New Galnelio.Controls.LabelLanguage() With {.Name = "lbTKStrom", .Visible = False}
        Me.lab_ModulName_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulName_extern"}
        Me.lab_ModulNameBezeichnung_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulNameBezeichnung_extern"}
        Me.lab_ModulBezeichnung_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulBezeichnung_extern"}
        Me.tbTKStrom = New Galnelio.Controls.TextBox() With {.Name = "tbTKStrom", .Visible = False}
        Me.tbTKSpannung = New Galnelio.Controls.TextBox() With {.Name = "tbTKSpannung", .Visible = False}
        Me.txtBezeichnung = New Galnelio.Controls.TextBox() With {.Name = "txtBezeichnung"}
        Me.txtHerstellername = New Galnelio.Controls.TextBox() With {.Name = "txtHerstellername"}
        Me.txtTyp = New Galnelio.Controls.TextBox() With {.Name = "txtTyp"}
        Me.CmBxAnschlussType = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussType"}
        Me.CmBxAnschlussMessung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussMessung", .Visible = False}
        Me.CmBxAnschlussStrangType = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussStrangType", .Visible = False}
        Me.buCopyExportImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopyExportImport", .Visible = False}
        Me.buNew = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNew", .Visible = False}
        Me.buDeleteNichtEigeneModule = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDeleteNichtEigeneModule", .Visible = False}
        Me.txtHoehe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtHoehe"}
        Me.txtWidth = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtWidth"}
        Me.txtTiefe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtTiefe"}
        Me.txtAnzAnschlusse = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtAnzAnschlusse"}
        Me.txtMaxModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtMaxModule"}
        Me.txtStk = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtStk"}
        Me.txtUnterkonstruktion = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtUnterkonstruktion"}
        Me.txtpreis = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtpreis"}
        Me.chkUeberspannungsschutz = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkUeberspannungsschutz"}
        Me.chkTrennschalter = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkTrennschalter"}
        Me.LstVwImportExport = New Galnelio.Controls.ListView() With {.Name = "LstVwImportExport"}
        Me.LstVwCopy = New Galnelio.Controls.ListView() With {.Name = "LstVwCopy"}
        Me.LstVwOverview = New Galnelio.Controls.ListView() With {.Name = "LstVwOverview"}
        Me.toolTextLabel = New Galnelio.Controls.LabelLanguage() With {.Name = "toolTextLabel", .Visible = False}
        ' Die Steuerelemente, die FrmModulverteiler.Designer.vb deklariert, legt sonst niemand an und FrmModulverteiler.vb deklarieren, legt sonst niemand an (der Konstruktor liest sie).
        ' Die Übersicht, die Import-/Export- und die Kopierliste, die initListViewOverview und die Auswahl-Handler unter
        ' lvListe… und fillListView… unter LstVw… ansprechen, sind dieselben Listen; Kopieren und Löschen (FrmModulverteiler.5)
        ' nennen die Übersicht lvModulverteiler.
        Me.lvListeOverview = Me.LstVwOverview
        Me.lvModulverteiler = Me.LstVwOverview
        Me.comboDCAnschlussTyp = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboDCAnschlussTyp", .Visible = False}
        Me.labDCAnschlusstyp = New Galnelio.Controls.LabelLanguage() With {.Name = "labDCAnschlusstyp", .Visible = False}
        Me.tb_Hersteller = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Hersteller", .Visible = False}
        Me.tb_ImaxGesamt_A = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ImaxGesamt_A", .Visible = False}
        Me.tb_Beschreibung_EN = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_EN", .Visible = False}
        Me.tb_Beschreibung_DE = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_DE", .Visible = False}
        Me.tb_QuerschnittEingang_qmm = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_QuerschnittEingang_qmm", .Visible = False}
        Me.tb_QuerschnittAusgang_qmm = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_QuerschnittAusgang_qmm", .Visible = False}
        Me.tb_ImaxProStrang_A = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ImaxProStrang_A", .Visible = False}
        Me.tb_ImaxProMesskanal_A = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ImaxProMesskanal_A", .Visible = False}
        Me.tb_StranganzahlMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_StranganzahlMax", .Visible = False}
        Me.tb_Originalpreis_Euro = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Originalpreis_Euro", .Visible = False}
        Me.tb_UdcMax_V = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_UdcMax_V", .Visible = False}
        Me.tb_StromstaerkeStrangsicherung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_StromstaerkeStrangsicherung", .Visible = False}
        Me.checkbox_Strangueberwachung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkbox_Strangueberwachung", .Visible = False}
        Me.lab_Strangueberwachung = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_Strangueberwachung", .Visible = False}
        Me.checkbox_StrangSicherung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkbox_StrangSicherung", .Visible = False}
        Me.lab_StrangSicherung = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_StrangSicherung", .Visible = False}
        Me.comboProduktGruppe = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboProduktGruppe", .Visible = False}
        Me.labProduktGruppe = New Galnelio.Controls.LabelLanguage() With {.Name = "labProduktGruppe", .Visible = False}
        Me.labModulRahmen = New Galnelio.Controls.LabelLanguage() With {.Name = "labModulRahmen", .Visible = False}
        Me.comboRabattGruppe = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboRabattGruppe", .Visible = False}
        Me.labRabattGruppe = New Galnelio.Controls.LabelLanguage() With {.Name = "labRabattGruppe", .Visible = False}
        Me.buLoeschen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLoeschen"}
        Me.buEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEdit"}
        Me.buSave = New Galnelio.Controls.ButtonLanguage() With {.Name = "buSave"}
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy"}
        Me.buExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buExport"}
        Me.buImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buImport"}
        Me.lvListeImportExport = Me.LstVwImportExport
        Me.buEditNichtEigeneModul = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEditNichtEigeneModul"}
        Me.lvListeCopy = Me.LstVwCopy
        Me.buCloseImportExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseImportExport"}
        Me.buCloseOverview = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseOverview"}
        Me.buCloseEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseEdit"}
        Me.buDefaultModul = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDefaultModul"}
        Me.buReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "buReset"}
        Me.buCloseCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseCopy"}
        ' Neu und Bearbeiten, die p_Overview (FrmModulverteiler.5) unter den Namen einer anderen Fassung schaltet, sind
        ' Bearbeiten der Übersicht (wie beim PV-Modul-Editor Neu = Bearbeiten).
        Me.buNeu = Me.buEdit
        Me.buBearbeiten = Me.buEdit
        ' Löschen, das enableOverviewButtons unter dem Namen buDelete schaltet, ist das Löschen der Übersicht.
        Me.buDelete = Me.buLoeschen
        ' Jede Seite bekommt ihre Liste bzw. Maske und ihre Knöpfe (Liste oben, Knopfreihe unten, Größen wie in den
        ' Designern der anderen Datenbank-Editoren, z. B. FrmAnsprechpartner); was nur der Code liest, bleibt unsichtbar.
        Me.ClientSize = New System.Drawing.Size(672, 385)
        Me.panDummyTop.Size = New System.Drawing.Size(674, 313)
        Me.userRegisterkarten.Size = New System.Drawing.Size(674, 37)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(444, 350)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(557, 352)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(316, 350)
        For Each seite As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.pOverview, Me.pEdit, Me.pImportExport, Me.pCopy}
            seite.Location = New System.Drawing.Point(0, 0)
            seite.Size = New System.Drawing.Size(672, 313)
        Next
        For Each liste As Galnelio.Controls.ListView In New Galnelio.Controls.ListView() {Me.LstVwOverview, Me.LstVwImportExport, Me.LstVwCopy}
            liste.Location = New System.Drawing.Point(20, 20)
            liste.Size = New System.Drawing.Size(630, 247)
        Next
        Me.pOverview.Controls.Add(Me.LstVwOverview)
        Me.pImportExport.Controls.Add(Me.LstVwImportExport)
        Me.pCopy.Controls.Add(Me.LstVwCopy)
        Dim reihe As System.Action(Of System.Windows.Forms.Control, System.Windows.Forms.Control()) =
            Sub(p_Seite, p_Knoepfe)
                For i As Integer = 0 To p_Knoepfe.Length - 1
                    ' (ButtonLanguage malt seine Beschriftung aus dem TextKey)
                    DirectCast(p_Knoepfe(i), Galnelio.Controls.ButtonLanguage).TextKey = p_Knoepfe(i).Name.Substring(2)
                    p_Knoepfe(i).Location = New System.Drawing.Point(20 + 111 * i, 280)
                    p_Knoepfe(i).Size = New System.Drawing.Size(105, 23)
                    p_Seite.Controls.Add(p_Knoepfe(i))
                Next
            End Sub
        reihe(Me.pOverview, New System.Windows.Forms.Control() {Me.buEdit, Me.buLoeschen, Me.buCopy})
        reihe(Me.pEdit, New System.Windows.Forms.Control() {Me.buSave, Me.buDefaultModul, Me.buReset})
        reihe(Me.pImportExport, New System.Windows.Forms.Control() {Me.buImport, Me.buExport})
        reihe(Me.pCopy, New System.Windows.Forms.Control() {Me.buEditNichtEigeneModul})
        ' Die Maske: Bezeichnung, Hersteller und Typ mit den Beschriftungen, die checkName prüft und rot färbt ...
        Dim beschriftungen As Galnelio.Controls.LabelLanguage() = {Me.lab_ModulName_extern, Me.lab_ModulBezeichnung_extern, Me.lab_ModulNameBezeichnung_extern}
        Dim texte As Galnelio.Controls.TextBox() = {Me.txtBezeichnung, Me.txtHerstellername, Me.txtTyp}
        Dim titel As String() = {"Bezeichnung:", "Hersteller:", "Typ:"}
        For i As Integer = 0 To 2
            beschriftungen(i).Text = titel(i)
            beschriftungen(i).Location = New System.Drawing.Point(20, 14 + 29 * i)
            beschriftungen(i).Size = New System.Drawing.Size(150, 23)
            texte(i).Location = New System.Drawing.Point(175, 14 + 29 * i)
            texte(i).Size = New System.Drawing.Size(150, 23)
            Me.pEdit.Controls.Add(beschriftungen(i))
            Me.pEdit.Controls.Add(texte(i))
        Next
        ' ... die Maße, Anschlüsse und Preise mit ihrer Beschriftung ...
        Dim werte As Galnelio.Controls.TextBoxDescValueUnitLanguage() = {Me.txtHoehe, Me.txtWidth, Me.txtTiefe, Me.txtAnzAnschlusse, Me.txtMaxModule, Me.txtStk, Me.txtUnterkonstruktion, Me.txtpreis}
        Dim werteTitel As String() = {"Höhe:", "Breite:", "Tiefe:", "Anschlüsse:", "max. Module:", "Stückzahl:", "Unterkonstruktion:", "Preis:"}
        For i As Integer = 0 To werte.Length - 1
            werte(i).Description = werteTitel(i)
            werte(i).DescriptionWidth = 150
            werte(i).ValueWidth = 150
            werte(i).Location = New System.Drawing.Point(If(i < 5, 20, 345), If(i < 5, 101 + 29 * i, 14 + 29 * (i - 5)))
            werte(i).Size = New System.Drawing.Size(305, 23)
            Me.pEdit.Controls.Add(werte(i))
        Next
        ' ... der Anschluss und die beiden Ausstattungen.
        Me.CmBxAnschlussType.Location = New System.Drawing.Point(495, 101)
        Me.CmBxAnschlussType.Size = New System.Drawing.Size(150, 23)
        Me.chkUeberspannungsschutz.Text = "Überspannungsschutz"
        Me.chkUeberspannungsschutz.Location = New System.Drawing.Point(345, 130)
        Me.chkUeberspannungsschutz.Size = New System.Drawing.Size(300, 23)
        Me.chkTrennschalter.Text = "Trennschalter"
        Me.chkTrennschalter.Location = New System.Drawing.Point(345, 159)
        Me.chkTrennschalter.Size = New System.Drawing.Size(300, 23)
        Me.pEdit.Controls.AddRange(New System.Windows.Forms.Control() {Me.CmBxAnschlussType, Me.chkUeberspannungsschutz, Me.chkTrennschalter})
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.buCloseImportExport, Me.buCloseOverview, Me.buCloseEdit, Me.buCloseCopy, Me.comboDCAnschlussTyp, Me.labDCAnschlusstyp, Me.tb_Hersteller, Me.tb_ImaxGesamt_A, Me.tb_Beschreibung_EN, Me.tb_Beschreibung_DE, Me.tb_QuerschnittEingang_qmm, Me.tb_QuerschnittAusgang_qmm, Me.tb_ImaxProStrang_A, Me.tb_ImaxProMesskanal_A, Me.tb_StranganzahlMax, Me.tb_Originalpreis_Euro, Me.tb_UdcMax_V, Me.tb_StromstaerkeStrangsicherung, Me.checkbox_Strangueberwachung, Me.lab_Strangueberwachung, Me.checkbox_StrangSicherung, Me.lab_StrangSicherung, Me.comboProduktGruppe, Me.labProduktGruppe, Me.labModulRahmen, Me.comboRabattGruppe, Me.labRabattGruppe}
            ctrl.Visible = False
            Me.Controls.Add(ctrl)
        Next
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.lbTKStrom, Me.tbTKStrom, Me.tbTKSpannung, Me.CmBxAnschlussMessung, Me.CmBxAnschlussStrangType, Me.buCopyExportImport, Me.buNew, Me.toolTextLabel, Me.buDeleteNichtEigeneModule}
            Me.Controls.Add(ctrl)
        Next
        ' Die Schaltflächen rufen ihre Handler (die Teile der Klasse nennen kein Handles).
        AddHandler Me.buSave.Click, AddressOf Me.buSave_Click
        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.buLoeschen.Click, AddressOf Me.buLoeschen_Click
        AddHandler Me.buCopy.Click, AddressOf Me.buCopy_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.buReset.Click, AddressOf Me.buReset_Click
        AddHandler Me.buDefaultModul.Click, AddressOf Me.buDefaultModul_Click
        AddHandler Me.buEditNichtEigeneModul.Click, AddressOf Me.buEditNichtEigeneModul_Click
        ' Die Wahl einer Zeile der Übersicht schaltet Bearbeiten, Löschen und Kopieren ein (lvListeOverview_SelectedIndexChanged).
        AddHandler Me.LstVwOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        ' Der Seitenwechsel schaltet die Knöpfe (p_Overview, wie beim Kunden- und PV-Modul-Editor); außerhalb der Übersicht
        ' bietet p_Overview das Übernehmen des Dialogs an, und Übernehmen speichert den Verteiler der Maske (buSave_Click).
        AddHandler Me.pOverview.VisibleChanged, AddressOf Me.p_Overview
        AddHandler Me.Uebernehmen, AddressOf Me.buSave_Click
        ' Wie im Kunden- und Ansprechpartner-Editor: Speichern steht auf der Seite Bearbeiten und ist außerhalb der
        ' Übersicht zu sehen und eingeschaltet (der Konstruktor blendet es aus, nichts zeigt es sonst wieder).
        AddHandler Me.pOverview.VisibleChanged, Sub(sender As Object, e As System.EventArgs)
                                                    Me.buSave.Visible = Not Me.pOverview.Visible
                                                    Me.buSave.Enabled = Not Me.pOverview.Visible
                                                End Sub
    End Sub

End Class
