Partial Public Class FrmModulverteiler
    Inherits FrmDatabase

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt, die deklarierten
    ' untereinander angeordnet, die nur vom Code gelesenen unsichtbar.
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
    Friend WithEvents dgvArtikel As System.Windows.Forms.DataGridView
    Friend WithEvents toolTextLabel As Galnelio.Controls.LabelLanguage

    Private Sub InitializeComponent()
        Me.lbTKStrom = New Galnelio.Controls.LabelLanguage() With {.Name = "lbTKStrom", .Visible = False}
        Me.lab_ModulName_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulName_extern", .Visible = False}
        Me.lab_ModulNameBezeichnung_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulNameBezeichnung_extern", .Visible = False}
        Me.lab_ModulBezeichnung_extern = New Galnelio.Controls.LabelLanguage() With {.Name = "lab_ModulBezeichnung_extern", .Visible = False}
        Me.tbTKStrom = New Galnelio.Controls.TextBox() With {.Name = "tbTKStrom", .Visible = False}
        Me.tbTKSpannung = New Galnelio.Controls.TextBox() With {.Name = "tbTKSpannung", .Visible = False}
        Me.txtBezeichnung = New Galnelio.Controls.TextBox() With {.Name = "txtBezeichnung", .Visible = False}
        Me.txtHerstellername = New Galnelio.Controls.TextBox() With {.Name = "txtHerstellername", .Visible = False}
        Me.txtTyp = New Galnelio.Controls.TextBox() With {.Name = "txtTyp", .Visible = False}
        Me.CmBxAnschlussType = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussType", .Visible = False}
        Me.CmBxAnschlussMessung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussMessung", .Visible = False}
        Me.CmBxAnschlussStrangType = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "CmBxAnschlussStrangType", .Visible = False}
        Me.buCopyExportImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopyExportImport", .Visible = False}
        Me.buNeu = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNeu", .Visible = False}
        Me.buBearbeiten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buBearbeiten", .Visible = False}
        Me.buNew = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNew", .Visible = False}
        Me.buDelete = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDelete", .Visible = False}
        Me.buDeleteNichtEigeneModule = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDeleteNichtEigeneModule", .Visible = False}
        Me.lvModulverteiler = New Galnelio.Controls.ListView() With {.Name = "lvModulverteiler", .Visible = False}
        Me.txtHoehe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtHoehe", .Visible = False}
        Me.txtWidth = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtWidth", .Visible = False}
        Me.txtTiefe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtTiefe", .Visible = False}
        Me.txtAnzAnschlusse = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtAnzAnschlusse", .Visible = False}
        Me.txtMaxModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtMaxModule", .Visible = False}
        Me.txtStk = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtStk", .Visible = False}
        Me.txtUnterkonstruktion = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtUnterkonstruktion", .Visible = False}
        Me.txtpreis = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtpreis", .Visible = False}
        Me.chkUeberspannungsschutz = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkUeberspannungsschutz", .Visible = False}
        Me.chkTrennschalter = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkTrennschalter", .Visible = False}
        Me.LstVwImportExport = New Galnelio.Controls.ListView() With {.Name = "LstVwImportExport", .Visible = False}
        Me.LstVwCopy = New Galnelio.Controls.ListView() With {.Name = "LstVwCopy", .Visible = False}
        Me.LstVwOverview = New Galnelio.Controls.ListView() With {.Name = "LstVwOverview", .Visible = False}
        Me.dgvArtikel = New System.Windows.Forms.DataGridView() With {.Name = "dgvArtikel", .Visible = False}
        Me.toolTextLabel = New Galnelio.Controls.LabelLanguage() With {.Name = "toolTextLabel", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.lbTKStrom, Me.lab_ModulName_extern, Me.lab_ModulNameBezeichnung_extern, Me.lab_ModulBezeichnung_extern, Me.tbTKStrom, Me.tbTKSpannung, Me.txtBezeichnung, Me.txtHerstellername, Me.txtTyp, Me.CmBxAnschlussType, Me.CmBxAnschlussMessung, Me.CmBxAnschlussStrangType, Me.buCopyExportImport, Me.buNeu, Me.buBearbeiten, Me.buNew, Me.buDelete, Me.lvModulverteiler, Me.txtHoehe, Me.txtWidth, Me.txtTiefe, Me.txtAnzAnschlusse, Me.txtMaxModule, Me.txtStk, Me.txtUnterkonstruktion, Me.txtpreis, Me.chkUeberspannungsschutz, Me.chkTrennschalter, Me.LstVwImportExport, Me.LstVwCopy, Me.LstVwOverview, Me.dgvArtikel, Me.toolTextLabel, Me.buDeleteNichtEigeneModule}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class
