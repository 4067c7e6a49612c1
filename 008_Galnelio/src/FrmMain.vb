Imports Galnelio.Forms.GalnelioForm
Imports Galnelio.Globals.Enums

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Kann mit dem Windows Form-Designer geändert werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.menuStrip = New Galnelio.Controls.MenuStrip()
        Me.mnuTop1Datei = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuGalnelioCloud = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuMainEinstellungen = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuTop3Hilfe = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuTop4info = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTop5Week = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.lblStatus = New Galnelio.Controls.ToolStripStatusLabelMaskedLanguage()
        Me.spMain = New Galnelio.Controls.StatusStrip()
        Me.mnuTop1 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjExpForm = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.spStandardberechnung = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjExpSpeichern = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjImpForm = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.spImportieren = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjDruckvorschau = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjImpBauturm = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjImpExcel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.spDrucken = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjWurzel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuWurzel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjBearbeiten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjLaden = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjSpeichern = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuStandardberechnung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenzCloud = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuBauturm = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjBeenden = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuKonfiguration = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenzview = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuServer = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjExcel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuServerLog = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuServerDwn = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjImpGalneliov2 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjRegistration = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenz = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage1 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenzrelease = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenzupdate = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSchriftgr = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSprache = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbPluginManager = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbScreenshots = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbOnlineSupport = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjeintragen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuStartseite = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuEinstellungenTest = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.HilfeToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbUserManual = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tiProductTour = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMainNewsletter = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.testToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.TestToolStripMenuItem1 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.TestToolStripMenuItem2 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.TestToolStripMenuItem3 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.LinkLabel1 = New Galnelio.Controls.ToolStripStatusLabel()
        Me.mnuTop2 = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.tbUserMainForm = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbUserNavWizzard = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbWizzardLimits = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbWizzardFallShelter = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage2 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage3 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.lbl = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbWizzardModules = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage4 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjProjectParameters = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjProjectDocumentation = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjProjektuebersicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjAuftragsverwaltung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjLagerverwaltung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbUserNavHistory = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbUserNavFavoriten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbGrafik3DFenster = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbObjektListe = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbPlanungsunterlage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbPropertyGrid = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbVorschaltgeraetliste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbKomponentenliste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbErtragsdaten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbGewaehltesObjekt = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbStringliste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormular3D = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormularDach = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormularSchatten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormModule = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormWechselrichter = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormKabel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormMontage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormWind = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormKurzschluss = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbFormEkg = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbProjWirtschaftlichkeit = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbScriptEditor = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbMainCRM = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage5 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbPvObjektListe = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbDachObjektListe = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.tbSchattenobjektliste = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripMenuItem6 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripMenuItem9 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripMenuItem3 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripMenuItem0 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolStripMenuItem2 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.lblLizenzview = New Galnelio.Controls.ToolStripStatusLabel()
        Me.mnuTop5Release = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMainServerUpdate = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFenster = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuKopfdaten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuAnfahrtsskizze = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuVorbereitungen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuBestandsdach = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuDachuebersicht = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSchattenFenster = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnu3D = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuAuslegung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLagerverwaltung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuAuftragsverwaltung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuModule = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuWechselrichter = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuKabel = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMontagesystem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuWirtschaftlichkeit = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSprachausgabeAnmelden = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSprachausgabeSetup = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSprachein = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuSprachausgabe = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.test11ToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuStatusmonitor = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuServerHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuServerShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMasterdatenHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMasterdatenShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuShowEinstellungen = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuEinstellungenEintrag = New Galnelio.Controls.Menue.ToolStripMenuItemLanguageEntry()
        Me.mnuLizenzHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLizenzShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage6 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterMasterdatenHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterMasterdatenShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterMasterdatenRestore = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterServerRestore = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterServerHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterServerShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterLizenzenHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterLizenzenShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterLizenzenRestore = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterEinstellungenHide = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterEinstellungenShow = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuFensterEinstellungenRestore = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTestpunkt = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.InfoToolStripMenuItem3 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.InfoGruendenToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.InfoweitereTestpunkteToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage7 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTopTestpunkt = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuGrafik2D = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuBearbeitungFenster = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuPosition = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.toolPvObjekt = New Galnelio.Controls.PVObjektPosition()
        Me.tsLabel = New Galnelio.Controls.ToolStripStatusLabel()
        Me.pbInternet = New Galnelio.Controls.PictureBox()
        Me.ctlHelpFrame = New Galnelio.Controls.Navigation.UserHelpFrame()
        Me.pnlStandardformular = New Galnelio.Controls.Panel()
        Me.pbSchriftart = New Galnelio.Controls.PictureBox()
        Me.Tableversion = New Galnelio.Controls.ToolStripStatusLabel()
        Me.SeparatorToolStripMenuItemLanguage2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelect = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuProjVorlage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMaskText = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuMaskVorlage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTop4MaskList = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.cbChangelog = New Galnelio.Controls.ToolStripComboBoxLanguage()
        Me.lblLizenz = New Galnelio.Controls.ToolStripStatusLabel()
        Me.TableversionFizen = New Galnelio.Controls.ToolStripStatusLabel()
        Me.mnuProjImpWizard = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTop2Projekt = New Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage()
        Me.mnuLoadCloud = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuLoadLocal = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ctlMainFrame = New Galnelio.Controls.Navigation.UserMainFrame()
        Me.mnuTop4Masken = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.mnuTop4Edit = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.lblUserinfo = New Galnelio.Controls.ToolStripStatusLabel()
        Me.pnlAuftrag = New Galnelio.Controls.Panel()
        Me.pbFirma = New Galnelio.Controls.PictureBox()
        Me.ctlNavHS = New Galnelio.Controls.Navigation.UserSubNavHistory()
        Me.mnuBeenden = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ctlRegisterLeiste = New Galnelio.Controls.Navigation.RegisterkartenScrollable()
        Me.lblQuicktip = New Galnelio.Controls.ToolStripStatusLabel()
        Me.lblTransfer = New Galnelio.Controls.ToolStripStatusLabel()
        Me.menuStrip.SuspendLayout()
        Me.spMain.SuspendLayout()
        Me.pnlStandardformular.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuStrip
        '
        Me.menuStrip.AutoSize = False
        Me.menuStrip.BackColor = System.Drawing.SystemColors.Control
        Me.menuStrip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer), CType(CType(17, Byte), Integer))
        Me.menuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTop1Datei, Me.mnuGalnelioCloud, Me.mnuMainEinstellungen, Me.mnuTop3Hilfe, Me.mnuTop4info, Me.mnuTop5Week, Me.lblStatus})
        Me.menuStrip.Location = New System.Drawing.Point(280, 0)
        Me.menuStrip.Name = "menuStrip"
        Me.menuStrip.Size = New System.Drawing.Size(1127, 24)
        Me.menuStrip.TabIndex = 6
        Me.menuStrip.Text = "menuStrip1"
        '
        'mnuTop1Datei
        '
        Me.mnuTop1Datei.Name = "mnuTop1Datei"
        Me.mnuTop1Datei.Size = New System.Drawing.Size(98, 20)
        Me.mnuTop1Datei.Text = "mnuTop1Datei"
        '
        'mnuGalnelioCloud
        '
        Me.mnuGalnelioCloud.Name = "mnuGalnelioCloud"
        Me.mnuGalnelioCloud.Size = New System.Drawing.Size(147, 20)
        Me.mnuGalnelioCloud.Text = "mnuGalnelioCloud"
        '
        'mnuMainEinstellungen
        '
        Me.mnuMainEinstellungen.Name = "mnuMainEinstellungen"
        Me.mnuMainEinstellungen.Size = New System.Drawing.Size(101, 20)
        Me.mnuMainEinstellungen.Text = "mnuMainEinstellungen"
        '
        'mnuTop3Hilfe
        '
        Me.mnuTop3Hilfe.Name = "mnuTop3Hilfe"
        Me.mnuTop3Hilfe.Size = New System.Drawing.Size(86, 20)
        Me.mnuTop3Hilfe.Text = "mnuTop3Hilfe"
        '
        'mnuTop4info
        '
        Me.mnuTop4info.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuTop4info.Name = "mnuTop4info"
        Me.mnuTop4info.Size = New System.Drawing.Size(315, 20)
        Me.mnuTop4info.Text = "mnuTop4info"
        '
        'mnuTop5Week
        '
        Me.mnuTop5Week.Name = "mnuTop5Week"
        Me.mnuTop5Week.Size = New System.Drawing.Size(114, 20)
        Me.mnuTop5Week.Text = "mnuTop5Week"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(124, 20)
        Me.lblStatus.Text = "lblStatus"
        '
        'spMain
        '
        Me.spMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.spMain.ForeColor = System.Drawing.Color.Black
        Me.spMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTop1, Me.mnuTop2, Me.mnuLizenzview, Me.mnuWurzel, Me.mnuFenster, Me.mnuTestpunkt, Me.HilfeToolStripMenuItem, Me.testToolStripMenuItem, Me.mnuBeenden, Me.mnuServerDwn, Me.mnuAnfahrtsskizze, Me.mnuBestandsdach, Me.mnu3D, Me.mnuTopTestpunkt})
        Me.spMain.Location = New System.Drawing.Point(0, 684)
        Me.spMain.Name = "spMain"
        Me.spMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spMain.Size = New System.Drawing.Size(1132, 20)
        Me.spMain.TabIndex = 12
        Me.spMain.TabStop = True
        Me.spMain.Text = "statusStrip1"
        '
        'mnuTop1
        '
        Me.mnuTop1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProjExpForm, Me.spStandardberechnung, Me.mnuProjExpSpeichern, Me.mnuProjImpForm, Me.spImportieren, Me.mnuProjDruckvorschau, Me.mnuProjImpBauturm, Me.mnuProjImpExcel, Me.spDrucken, Me.mnuProjWurzel, Me.ToolStripSeparator1, Me.mnuProjBearbeiten, Me.mnuProjLaden, Me.mnuProjSpeichern, Me.mnuStandardberechnung, Me.mnuLizenzCloud, Me.mnuBauturm, Me.mnuProjBeenden, Me.mnuProjExcel, Me.mnuProjImpGalneliov2, Me.mnuProjRegistration})
        Me.mnuTop1.Name = "mnuTop1"
        Me.mnuTop1.Size = New System.Drawing.Size(43, 20)
        Me.mnuTop1.Text = "Projekt"
        '
        'mnuProjExpForm
        '
        Me.mnuProjExpForm.Name = "mnuProjExpForm"
        Me.mnuProjExpForm.Size = New System.Drawing.Size(304, 22)
        '
        'spStandardberechnung
        '
        Me.spStandardberechnung.Name = "spStandardberechnung"
        Me.spStandardberechnung.Size = New System.Drawing.Size(262, 6)
        '
        'mnuProjExpSpeichern
        '
        Me.mnuProjExpSpeichern.BorderStyle = System.Windows.Forms.Border3DStyle.[Raised]
        Me.mnuProjExpSpeichern.Name = "mnuProjExpSpeichern"
        Me.mnuProjExpSpeichern.Size = New System.Drawing.Size(307, 22)
        Me.mnuProjExpSpeichern.Text = "PROJEKT SPEICHERN ALS"
        '
        'mnuProjImpForm
        '
        Me.mnuProjImpForm.Name = "mnuProjImpForm"
        Me.mnuProjImpForm.Size = New System.Drawing.Size(304, 22)
        '
        'spImportieren
        '
        Me.spImportieren.Name = "spImportieren"
        Me.spImportieren.Size = New System.Drawing.Size(304, 6)
        '
        'mnuProjDruckvorschau
        '
        Me.mnuProjDruckvorschau.Name = "mnuProjDruckvorschau"
        Me.mnuProjDruckvorschau.Size = New System.Drawing.Size(304, 22)
        '
        'mnuProjImpBauturm
        '
        Me.mnuProjImpBauturm.Name = "mnuProjImpBauturm"
        Me.mnuProjImpBauturm.Size = New System.Drawing.Size(304, 22)
        '
        'mnuProjImpExcel
        '
        Me.mnuProjImpExcel.Name = "mnuProjImpExcel"
        Me.mnuProjImpExcel.Size = New System.Drawing.Size(304, 22)
        '
        'spDrucken
        '
        Me.spDrucken.Name = "spDrucken"
        Me.spDrucken.Size = New System.Drawing.Size(304, 6)
        '
        'mnuProjWurzel
        '
        Me.mnuProjWurzel.Name = "mnuProjWurzel"
        Me.mnuProjWurzel.Size = New System.Drawing.Size(304, 22)
        '
        'mnuWurzel
        '
        Me.mnuWurzel.Name = "mnuWurzel"
        Me.mnuWurzel.Size = New System.Drawing.Size(252, 22)
        Me.mnuWurzel.Text = "mnuWurzel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(304, 6)
        '
        'mnuProjBearbeiten
        '
        Me.mnuProjBearbeiten.Name = "mnuProjBearbeiten"
        Me.mnuProjBearbeiten.Size = New System.Drawing.Size(304, 22)
        '
        'mnuProjLaden
        '
        Me.mnuProjLaden.BorderStyle = System.Windows.Forms.Border3DStyle.[Raised]
        Me.mnuProjLaden.Name = "mnuProjLaden"
        Me.mnuProjLaden.Size = New System.Drawing.Size(307, 22)
        Me.mnuProjLaden.Text = "PROJEKT LADEN"
        '
        'mnuProjSpeichern
        '
        Me.mnuProjSpeichern.Name = "mnuProjSpeichern"
        Me.mnuProjSpeichern.Size = New System.Drawing.Size(304, 22)
        '
        'mnuStandardberechnung
        '
        Me.mnuStandardberechnung.Name = "mnuStandardberechnung"
        Me.mnuStandardberechnung.Size = New System.Drawing.Size(304, 22)
        '
        'mnuLizenzCloud
        '
        Me.mnuLizenzCloud.Name = "mnuLizenzCloud"
        Me.mnuLizenzCloud.Size = New System.Drawing.Size(304, 22)
        Me.mnuLizenzCloud.Text = "mnuLizenzCloud"
        '
        'mnuBauturm
        '
        Me.mnuBauturm.Name = "mnuBauturm"
        Me.mnuBauturm.Size = New System.Drawing.Size(304, 22)
        '
        'mnuProjBeenden
        '
        Me.mnuProjBeenden.Name = "mnuProjBeenden"
        Me.mnuProjBeenden.Size = New System.Drawing.Size(304, 22)
        '
        'mnuKonfiguration
        '
        Me.mnuKonfiguration.Name = "mnuKonfiguration"
        Me.mnuKonfiguration.Size = New System.Drawing.Size(76, 20)
        '
        'mnuLizenzview
        '
        Me.mnuLizenzview.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuServer, Me.mnuLizenz, Me.mnuKonfiguration})
        Me.mnuLizenzview.Name = "mnuLizenzview"
        Me.mnuLizenzview.Size = New System.Drawing.Size(50, 20)
        Me.mnuLizenzview.Text = "Extras"
        '
        'mnuServer
        '
        Me.mnuServer.Name = "mnuServer"
        Me.mnuServer.Size = New System.Drawing.Size(177, 22)
        '
        'mnuProjExcel
        '
        Me.mnuProjExcel.Name = "mnuProjExcel"
        Me.mnuProjExcel.Size = New System.Drawing.Size(177, 22)
        '
        'mnuServerLog
        '
        Me.mnuServerLog.Name = "mnuServerLog"
        Me.mnuServerLog.Size = New System.Drawing.Size(177, 22)
        '
        'mnuServerDwn
        '
        Me.mnuServerDwn.Name = "mnuServerDwn"
        Me.mnuServerDwn.Size = New System.Drawing.Size(54, 20)
        Me.mnuServerDwn.Text = "Server"
        '
        'mnuProjImpGalneliov2
        '
        Me.mnuProjImpGalneliov2.Name = "mnuProjImpGalneliov2"
        Me.mnuProjImpGalneliov2.Size = New System.Drawing.Size(304, 22)
        '
        'mnuProjRegistration
        '
        Me.mnuProjRegistration.Name = "mnuProjRegistration"
        Me.mnuProjRegistration.Size = New System.Drawing.Size(304, 22)
        '
        'mnuLizenz
        '
        Me.mnuLizenz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemLanguage1, Me.mnuLizenzrelease, Me.mnuLizenzupdate})
        Me.mnuLizenz.Name = "mnuLizenz"
        Me.mnuLizenz.Size = New System.Drawing.Size(166, 22)
        '
        'ToolStripMenuItemLanguage1
        '
        Me.ToolStripMenuItemLanguage1.Name = "ToolStripMenuItemLanguage1"
        Me.ToolStripMenuItemLanguage1.Size = New System.Drawing.Size(252, 22)
        '
        'mnuLizenzrelease
        '
        Me.mnuLizenzrelease.Name = "mnuLizenzrelease"
        Me.mnuLizenzrelease.Size = New System.Drawing.Size(252, 22)
        '
        'mnuLizenzupdate
        '
        Me.mnuLizenzupdate.Name = "mnuLizenzupdate"
        Me.mnuLizenzupdate.Size = New System.Drawing.Size(252, 22)
        '
        'mnuSchriftgr
        '
        Me.mnuSchriftgr.Name = "mnuSchriftgr"
        Me.mnuSchriftgr.Size = New System.Drawing.Size(252, 22)
        Me.mnuSchriftgr.Text = "mnuSchriftgr"
        '
        'mnuSprache
        '
        Me.mnuSprache.Name = "mnuSprache"
        Me.mnuSprache.Size = New System.Drawing.Size(252, 22)
        '
        'tbPluginManager
        '
        Me.tbPluginManager.Name = "tbPluginManager"
        Me.tbPluginManager.Size = New System.Drawing.Size(252, 22)
        Me.tbPluginManager.Text = "tbPluginManager"
        '
        'tbScreenshots
        '
        Me.tbScreenshots.Name = "tbScreenshots"
        Me.tbScreenshots.Size = New System.Drawing.Size(252, 22)
        Me.tbScreenshots.Text = "tbScreenshots"
        '
        'tbOnlineSupport
        '
        Me.tbOnlineSupport.Name = "tbOnlineSupport"
        Me.tbOnlineSupport.Size = New System.Drawing.Size(252, 22)
        Me.tbOnlineSupport.Text = "tbOnlineSupport"
        '
        'mnuProjSeparator1
        '
        Me.mnuProjSeparator1.Name = "mnuProjSeparator1"
        Me.mnuProjSeparator1.Size = New System.Drawing.Size(252, 6)
        '
        'mnuProjeintragen
        '
        Me.mnuProjeintragen.Name = "mnuProjeintragen"
        Me.mnuProjeintragen.Size = New System.Drawing.Size(252, 22)
        '
        'mnuStartseite
        '
        Me.mnuStartseite.Name = "mnuStartseite"
        Me.mnuStartseite.Size = New System.Drawing.Size(252, 22)
        Me.mnuStartseite.Text = "Quicktip Home"
        '
        'mnuEinstellungenTest
        '
        Me.mnuEinstellungenTest.Name = "mnuEinstellungenTest"
        Me.mnuEinstellungenTest.Size = New System.Drawing.Size(304, 22)
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbUserManual, Me.tiProductTour, Me.mnuMainNewsletter})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'tbUserManual
        '
        Me.tbUserManual.Name = "tbUserManual"
        Me.tbUserManual.Size = New System.Drawing.Size(179, 22)
        '
        'tiProductTour
        '
        Me.tiProductTour.Name = "tiProductTour"
        Me.tiProductTour.Size = New System.Drawing.Size(179, 22)
        '
        'mnuMainNewsletter
        '
        Me.mnuMainNewsletter.Name = "mnuMainNewsletter"
        Me.mnuMainNewsletter.Size = New System.Drawing.Size(179, 22)
        '
        'testToolStripMenuItem
        '
        Me.testToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem1, Me.TestToolStripMenuItem2, Me.TestToolStripMenuItem3})
        Me.testToolStripMenuItem.Name = "testToolStripMenuItem"
        Me.testToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.testToolStripMenuItem.Text = "Test"
        '
        'TestToolStripMenuItem1
        '
        Me.TestToolStripMenuItem1.Name = "TestToolStripMenuItem1"
        Me.TestToolStripMenuItem1.Size = New System.Drawing.Size(63, 22)
        Me.TestToolStripMenuItem1.Text = "Test"
        '
        'TestToolStripMenuItem2
        '
        Me.TestToolStripMenuItem2.Name = "TestToolStripMenuItem2"
        Me.TestToolStripMenuItem2.Size = New System.Drawing.Size(63, 22)
        Me.TestToolStripMenuItem2.Text = "Test"
        '
        'TestToolStripMenuItem3
        '
        Me.TestToolStripMenuItem3.Name = "TestToolStripMenuItem3"
        Me.TestToolStripMenuItem3.Size = New System.Drawing.Size(63, 22)
        Me.TestToolStripMenuItem3.Text = "Test"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.LinkLabel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(288, 17)
        Me.LinkLabel1.Text = "www.pv-planer.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuTop2
        '
        Me.mnuTop2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbUserMainForm, Me.ToolStripSeparator4, Me.tbUserNavWizzard, Me.toolStripSeparator9, Me.tbWizzardLimits, Me.tbWizzardFallShelter, Me.ToolStripMenuItemLanguage2, Me.ToolStripMenuItemLanguage3, Me.lbl, Me.tbWizzardModules, Me.ToolStripMenuItemLanguage4, Me.tbProjProjectParameters, Me.tbProjProjectDocumentation, Me.tbProjProjektuebersicht, Me.tbProjAuftragsverwaltung, Me.tbProjLagerverwaltung, Me.toolStripSeparator10, Me.tbUserNavHistory, Me.tbUserNavFavoriten, Me.tbGrafik3DFenster, Me.tbObjektListe, Me.tbPlanungsunterlage, Me.tbPropertyGrid, Me.tbVorschaltgeraetliste, Me.tbKomponentenliste, Me.tbErtragsdaten, Me.tbGewaehltesObjekt, Me.tbStringliste, Me.tbFormular3D, Me.tbFormularDach, Me.tbFormularSchatten, Me.tbFormModule, Me.tbFormWechselrichter, Me.tbFormKabel, Me.tbFormMontage, Me.tbFormWind, Me.tbFormKurzschluss, Me.tbFormEkg, Me.tbProjWirtschaftlichkeit, Me.tbScriptEditor, Me.tbMainCRM, Me.ToolStripMenuItemLanguage5, Me.tbPvObjektListe, Me.tbDachObjektListe, Me.tbSchattenobjektliste, Me.toolStripMenuItem6, Me.toolStripMenuItem9, Me.toolStripMenuItem3, Me.toolStripMenuItem0, Me.toolStripMenuItem2})
        Me.mnuTop2.Name = "mnuTop2"
        Me.mnuTop2.Size = New System.Drawing.Size(41, 20)
        Me.mnuTop2.Text = "Mask"
        '
        'tbUserMainForm
        '
        Me.tbUserMainForm.Name = "tbUserMainForm"
        Me.tbUserMainForm.Size = New System.Drawing.Size(306, 22)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(303, 6)
        '
        'tbUserNavWizzard
        '
        Me.tbUserNavWizzard.Name = "tbUserNavWizzard"
        Me.tbUserNavWizzard.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripSeparator9
        '
        Me.toolStripSeparator9.Name = "toolStripSeparator9"
        Me.toolStripSeparator9.Size = New System.Drawing.Size(303, 6)
        '
        'tbWizzardLimits
        '
        Me.tbWizzardLimits.Name = "tbWizzardLimits"
        Me.tbWizzardLimits.Size = New System.Drawing.Size(306, 22)
        '
        'tbWizzardFallShelter
        '
        Me.tbWizzardFallShelter.Name = "tbWizzardFallShelter"
        Me.tbWizzardFallShelter.Size = New System.Drawing.Size(306, 22)
        '
        'ToolStripMenuItemLanguage2
        '
        Me.ToolStripMenuItemLanguage2.Name = "ToolStripMenuItemLanguage2"
        Me.ToolStripMenuItemLanguage2.Size = New System.Drawing.Size(306, 22)
        '
        'ToolStripMenuItemLanguage3
        '
        Me.ToolStripMenuItemLanguage3.Name = "ToolStripMenuItemLanguage3"
        Me.ToolStripMenuItemLanguage3.Size = New System.Drawing.Size(306, 22)
        '
        'lbl
        '
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(306, 22)
        '
        'tbWizzardModules
        '
        Me.tbWizzardModules.Name = "tbWizzardModules"
        Me.tbWizzardModules.Size = New System.Drawing.Size(306, 22)
        '
        'ToolStripMenuItemLanguage4
        '
        Me.ToolStripMenuItemLanguage4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem2})
        Me.ToolStripMenuItemLanguage4.Name = "ToolStripMenuItemLanguage4"
        Me.ToolStripMenuItemLanguage4.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjProjectParameters
        '
        Me.tbProjProjectParameters.Name = "tbProjProjectParameters"
        Me.tbProjProjectParameters.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjProjectDocumentation
        '
        Me.tbProjProjectDocumentation.Name = "tbProjProjectDocumentation"
        Me.tbProjProjectDocumentation.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjProjektuebersicht
        '
        Me.tbProjProjektuebersicht.Name = "tbProjProjektuebersicht"
        Me.tbProjProjektuebersicht.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjAuftragsverwaltung
        '
        Me.tbProjAuftragsverwaltung.Name = "tbProjAuftragsverwaltung"
        Me.tbProjAuftragsverwaltung.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjLagerverwaltung
        '
        Me.tbProjLagerverwaltung.Name = "tbProjLagerverwaltung"
        Me.tbProjLagerverwaltung.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripSeparator10
        '
        Me.toolStripSeparator10.Name = "toolStripSeparator10"
        Me.toolStripSeparator10.Size = New System.Drawing.Size(303, 6)
        '
        'tbUserNavHistory
        '
        Me.tbUserNavHistory.Name = "tbUserNavHistory"
        Me.tbUserNavHistory.Size = New System.Drawing.Size(306, 22)
        '
        'tbUserNavFavoriten
        '
        Me.tbUserNavFavoriten.Name = "tbUserNavFavoriten"
        Me.tbUserNavFavoriten.Size = New System.Drawing.Size(306, 22)
        '
        'tbGrafik3DFenster
        '
        Me.tbGrafik3DFenster.Name = "tbGrafik3DFenster"
        Me.tbGrafik3DFenster.Size = New System.Drawing.Size(306, 22)
        '
        'tbObjektListe
        '
        Me.tbObjektListe.Name = "tbObjektListe"
        Me.tbObjektListe.Size = New System.Drawing.Size(306, 22)
        '
        'tbPlanungsunterlage
        '
        Me.tbPlanungsunterlage.Name = "tbPlanungsunterlage"
        Me.tbPlanungsunterlage.Size = New System.Drawing.Size(306, 22)
        '
        'tbPropertyGrid
        '
        Me.tbPropertyGrid.Name = "tbPropertyGrid"
        Me.tbPropertyGrid.Size = New System.Drawing.Size(306, 22)
        '
        'tbVorschaltgeraetliste
        '
        Me.tbVorschaltgeraetliste.Name = "tbVorschaltgeraetliste"
        Me.tbVorschaltgeraetliste.Size = New System.Drawing.Size(306, 22)
        '
        'tbKomponentenliste
        '
        Me.tbKomponentenliste.Name = "tbKomponentenliste"
        Me.tbKomponentenliste.Size = New System.Drawing.Size(306, 22)
        '
        'tbErtragsdaten
        '
        Me.tbErtragsdaten.Name = "tbErtragsdaten"
        Me.tbErtragsdaten.Size = New System.Drawing.Size(306, 22)
        '
        'tbGewaehltesObjekt
        '
        Me.tbGewaehltesObjekt.Name = "tbGewaehltesObjekt"
        Me.tbGewaehltesObjekt.Size = New System.Drawing.Size(306, 22)
        '
        'tbStringliste
        '
        Me.tbStringliste.Name = "tbStringliste"
        Me.tbStringliste.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormular3D
        '
        Me.tbFormular3D.Name = "tbFormular3D"
        Me.tbFormular3D.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormularDach
        '
        Me.tbFormularDach.Name = "tbFormularDach"
        Me.tbFormularDach.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormularSchatten
        '
        Me.tbFormularSchatten.Name = "tbFormularSchatten"
        Me.tbFormularSchatten.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormModule
        '
        Me.tbFormModule.Name = "tbFormModule"
        Me.tbFormModule.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormWechselrichter
        '
        Me.tbFormWechselrichter.Name = "tbFormWechselrichter"
        Me.tbFormWechselrichter.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormKabel
        '
        Me.tbFormKabel.Name = "tbFormKabel"
        Me.tbFormKabel.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormMontage
        '
        Me.tbFormMontage.Name = "tbFormMontage"
        Me.tbFormMontage.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormWind
        '
        Me.tbFormWind.Name = "tbFormWind"
        Me.tbFormWind.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormKurzschluss
        '
        Me.tbFormKurzschluss.Name = "tbFormKurzschluss"
        Me.tbFormKurzschluss.Size = New System.Drawing.Size(306, 22)
        '
        'tbFormEkg
        '
        Me.tbFormEkg.Name = "tbFormEkg"
        Me.tbFormEkg.Size = New System.Drawing.Size(306, 22)
        '
        'tbProjWirtschaftlichkeit
        '
        Me.tbProjWirtschaftlichkeit.Name = "tbProjWirtschaftlichkeit"
        Me.tbProjWirtschaftlichkeit.Size = New System.Drawing.Size(306, 22)
        '
        'tbScriptEditor
        '
        Me.tbScriptEditor.Name = "tbScriptEditor"
        Me.tbScriptEditor.Size = New System.Drawing.Size(306, 22)
        '
        'tbMainCRM
        '
        Me.tbMainCRM.Name = "tbMainCRM"
        Me.tbMainCRM.Size = New System.Drawing.Size(306, 22)
        '
        'ToolStripMenuItemLanguage5
        '
        Me.ToolStripMenuItemLanguage5.Name = "ToolStripMenuItemLanguage5"
        Me.ToolStripMenuItemLanguage5.Size = New System.Drawing.Size(306, 22)
        '
        'tbPvObjektListe
        '
        Me.tbPvObjektListe.Name = "tbPvObjektListe"
        Me.tbPvObjektListe.Size = New System.Drawing.Size(306, 22)
        '
        'tbDachObjektListe
        '
        Me.tbDachObjektListe.Name = "tbDachObjektListe"
        Me.tbDachObjektListe.Size = New System.Drawing.Size(306, 22)
        '
        'tbSchattenobjektliste
        '
        Me.tbSchattenobjektliste.Name = "tbSchattenobjektliste"
        Me.tbSchattenobjektliste.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripMenuItem6
        '
        Me.toolStripMenuItem6.Name = "toolStripMenuItem6"
        Me.toolStripMenuItem6.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripMenuItem9
        '
        Me.toolStripMenuItem9.Name = "toolStripMenuItem9"
        Me.toolStripMenuItem9.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripMenuItem0
        '
        Me.toolStripMenuItem0.Name = "toolStripMenuItem0"
        Me.toolStripMenuItem0.Size = New System.Drawing.Size(306, 22)
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(306, 22)
        '
        'lblLizenzview
        '
        Me.lblLizenzview.Name = "lblLizenzview"
        Me.lblLizenzview.Size = New System.Drawing.Size(163, 17)
        Me.lblLizenzview.Text = "lblLicenseinfo"
        '
        'mnuTop5Release
        '
        Me.mnuTop5Release.Name = "mnuTop5Release"
        Me.mnuTop5Release.Size = New System.Drawing.Size(117, 20)
        Me.mnuTop5Release.Text = "mnuTop5Release"
        '
        'mnuMainServerUpdate
        '
        Me.mnuMainServerUpdate.Name = "mnuMainServerUpdate"
        Me.mnuMainServerUpdate.Size = New System.Drawing.Size(241, 20)
        Me.mnuMainServerUpdate.Text = "mnuMainServerUpdate"
        '
        'mnuFenster
        '
        Me.mnuFenster.Name = "mnuFenster"
        Me.mnuFenster.Size = New System.Drawing.Size(59, 20)
        Me.mnuFenster.Text = "Fenster"
        '
        'mnuKopfdaten
        '
        Me.mnuKopfdaten.Name = "mnuKopfdaten"
        Me.mnuKopfdaten.Size = New System.Drawing.Size(182, 22)
        '
        'mnuAnfahrtsskizze
        '
        Me.mnuAnfahrtsskizze.Name = "mnuAnfahrtsskizze"
        Me.mnuAnfahrtsskizze.Size = New System.Drawing.Size(110, 20)
        '
        'mnuVorbereitungen
        '
        Me.mnuVorbereitungen.Name = "mnuVorbereitungen"
        Me.mnuVorbereitungen.Size = New System.Drawing.Size(182, 22)
        '
        'mnuBestandsdach
        '
        Me.mnuBestandsdach.Name = "mnuBestandsdach"
        Me.mnuBestandsdach.Size = New System.Drawing.Size(57, 20)
        '
        'mnuDachuebersicht
        '
        Me.mnuDachuebersicht.Name = "mnuDachuebersicht"
        Me.mnuDachuebersicht.Size = New System.Drawing.Size(182, 22)
        '
        'mnuSchattenFenster
        '
        Me.mnuSchattenFenster.Name = "mnuSchattenFenster"
        Me.mnuSchattenFenster.Size = New System.Drawing.Size(182, 22)
        '
        'mnu3D
        '
        Me.mnu3D.Name = "mnu3D"
        Me.mnu3D.Size = New System.Drawing.Size(29, 20)
        Me.mnu3D.Text = "3D"
        '
        'mnuAuslegung
        '
        Me.mnuAuslegung.Name = "mnuAuslegung"
        Me.mnuAuslegung.Size = New System.Drawing.Size(179, 22)
        '
        'mnuLagerverwaltung
        '
        Me.mnuLagerverwaltung.Name = "mnuLagerverwaltung"
        Me.mnuLagerverwaltung.Size = New System.Drawing.Size(182, 22)
        '
        'mnuAuftragsverwaltung
        '
        Me.mnuAuftragsverwaltung.Name = "mnuAuftragsverwaltung"
        Me.mnuAuftragsverwaltung.Size = New System.Drawing.Size(183, 22)
        '
        'mnuModule
        '
        Me.mnuModule.Name = "mnuModule"
        Me.mnuModule.Size = New System.Drawing.Size(252, 22)
        Me.mnuModule.Text = "mnuModule"
        '
        'mnuWechselrichter
        '
        Me.mnuWechselrichter.Name = "mnuWechselrichter"
        Me.mnuWechselrichter.Size = New System.Drawing.Size(252, 22)
        '
        'mnuKabel
        '
        Me.mnuKabel.Name = "mnuKabel"
        Me.mnuKabel.Size = New System.Drawing.Size(252, 22)
        '
        'mnuMontagesystem
        '
        Me.mnuMontagesystem.Name = "mnuMontagesystem"
        Me.mnuMontagesystem.Size = New System.Drawing.Size(252, 22)
        '
        'mnuWirtschaftlichkeit
        '
        Me.mnuWirtschaftlichkeit.Name = "mnuWirtschaftlichkeit"
        Me.mnuWirtschaftlichkeit.Size = New System.Drawing.Size(252, 22)
        '
        'mnuSprachausgabeAnmelden
        '
        Me.mnuSprachausgabeAnmelden.Name = "mnuSprachausgabeAnmelden"
        Me.mnuSprachausgabeAnmelden.Size = New System.Drawing.Size(252, 22)
        '
        'mnuSprachausgabeSetup
        '
        Me.mnuSprachausgabeSetup.Name = "mnuSprachausgabeSetup"
        Me.mnuSprachausgabeSetup.Size = New System.Drawing.Size(252, 22)
        '
        'mnuSprachein
        '
        Me.mnuSprachein.Name = "mnuSprachein"
        Me.mnuSprachein.Size = New System.Drawing.Size(252, 22)
        '
        'mnuSprachausgabe
        '
        Me.mnuSprachausgabe.Name = "mnuSprachausgabe"
        Me.mnuSprachausgabe.Size = New System.Drawing.Size(252, 22)
        Me.mnuSprachausgabe.Text = "mnuSprachausgabe"
        '
        'test11ToolStripMenuItem
        '
        Me.test11ToolStripMenuItem.Name = "test11ToolStripMenuItem"
        Me.test11ToolStripMenuItem.Size = New System.Drawing.Size(252, 22)
        '
        'mnuStatusmonitor
        '
        Me.mnuStatusmonitor.Name = "mnuStatusmonitor"
        Me.mnuStatusmonitor.Size = New System.Drawing.Size(252, 22)
        '
        'mnuServerHide
        '
        Me.mnuServerHide.Name = "mnuServerHide"
        Me.mnuServerHide.Size = New System.Drawing.Size(256, 22)
        Me.mnuServerHide.Text = "mnuServerHide"
        '
        'mnuServerShow
        '
        Me.mnuServerShow.Name = "mnuServerShow"
        Me.mnuServerShow.Size = New System.Drawing.Size(256, 22)
        Me.mnuServerShow.Text = "mnuServerShow"
        '
        'mnuMasterdatenHide
        '
        Me.mnuMasterdatenHide.Name = "mnuMasterdatenHide"
        Me.mnuMasterdatenHide.Size = New System.Drawing.Size(252, 22)
        Me.mnuMasterdatenHide.Text = "mnuMasterdatenHide"
        '
        'mnuMasterdatenShow
        '
        Me.mnuMasterdatenShow.Name = "mnuMasterdatenShow"
        Me.mnuMasterdatenShow.Size = New System.Drawing.Size(252, 22)
        Me.mnuMasterdatenShow.Text = "mnuMasterdatenShow"
        '
        'mnuShowEinstellungen
        '
        Me.mnuShowEinstellungen.Name = "mnuShowEinstellungen"
        Me.mnuShowEinstellungen.Size = New System.Drawing.Size(256, 22)
        Me.mnuShowEinstellungen.Text = "mnuShowEinstellungen"
        '
        'mnuEinstellungenEintrag
        '
        Me.mnuEinstellungenEintrag.Name = "mnuEinstellungenEintrag"
        Me.mnuEinstellungenEintrag.Size = New System.Drawing.Size(300, 22)
        Me.mnuEinstellungenEintrag.Text = "mnuEinstellungenEintrag"
        '
        'mnuLizenzHide
        '
        Me.mnuLizenzHide.Name = "mnuLizenzHide"
        Me.mnuLizenzHide.Size = New System.Drawing.Size(252, 22)
        '
        'mnuLizenzShow
        '
        Me.mnuLizenzShow.Name = "mnuLizenzShow"
        Me.mnuLizenzShow.Size = New System.Drawing.Size(252, 22)
        '
        'ToolStripMenuItemLanguage6
        '
        Me.ToolStripMenuItemLanguage6.Name = "ToolStripMenuItemLanguage6"
        Me.ToolStripMenuItemLanguage6.Size = New System.Drawing.Size(252, 22)
        Me.ToolStripMenuItemLanguage6.Text = "test5"
        '
        'mnuFensterMasterdatenHide
        '
        Me.mnuFensterMasterdatenHide.Name = "mnuFensterMasterdatenHide"
        Me.mnuFensterMasterdatenHide.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterMasterdatenHide.Text = "mnuFensterMasterdatenHide"
        '
        'mnuFensterMasterdatenShow
        '
        Me.mnuFensterMasterdatenShow.Name = "mnuFensterMasterdatenShow"
        Me.mnuFensterMasterdatenShow.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterMasterdatenShow.Text = "mnuFensterMasterdatenShow"
        '
        'mnuFensterMasterdatenRestore
        '
        Me.mnuFensterMasterdatenRestore.Name = "mnuFensterMasterdatenRestore"
        Me.mnuFensterMasterdatenRestore.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterMasterdatenRestore.Text = "mnuFensterMasterdatenRestore"
        '
        'mnuFensterServerRestore
        '
        Me.mnuFensterServerRestore.Name = "mnuFensterServerRestore"
        Me.mnuFensterServerRestore.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterServerRestore.Text = "mnuFensterServerRestore"
        '
        'mnuFensterServerHide
        '
        Me.mnuFensterServerHide.Name = "mnuFensterServerHide"
        Me.mnuFensterServerHide.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterServerHide.Text = "mnuFensterServerHide"
        '
        'mnuFensterServerShow
        '
        Me.mnuFensterServerShow.Name = "mnuFensterServerShow"
        Me.mnuFensterServerShow.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterServerShow.Text = "mnuFensterServerShow"
        '
        'mnuFensterLizenzenHide
        '
        Me.mnuFensterLizenzenHide.Name = "mnuFensterLizenzenHide"
        Me.mnuFensterLizenzenHide.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterLizenzenHide.Text = "mnuFensterLizenzenHide"
        '
        'mnuFensterLizenzenShow
        '
        Me.mnuFensterLizenzenShow.Name = "mnuFensterLizenzenShow"
        Me.mnuFensterLizenzenShow.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterLizenzenShow.Text = "mnuFensterLizenzenShow"
        '
        'mnuFensterLizenzenRestore
        '
        Me.mnuFensterLizenzenRestore.Name = "mnuFensterLizenzenRestore"
        Me.mnuFensterLizenzenRestore.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterLizenzenRestore.Text = "mnuFensterLizenzenRestore"
        '
        'mnuFensterEinstellungenHide
        '
        Me.mnuFensterEinstellungenHide.Name = "mnuFensterEinstellungenHide"
        Me.mnuFensterEinstellungenHide.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterEinstellungenHide.Text = "mnuFensterEinstellungenHide"
        '
        'mnuFensterEinstellungenShow
        '
        Me.mnuFensterEinstellungenShow.Name = "mnuFensterEinstellungenShow"
        Me.mnuFensterEinstellungenShow.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterEinstellungenShow.Text = "mnuFensterEinstellungenShow"
        '
        'mnuFensterEinstellungenRestore
        '
        Me.mnuFensterEinstellungenRestore.Name = "mnuFensterEinstellungenRestore"
        Me.mnuFensterEinstellungenRestore.Size = New System.Drawing.Size(252, 22)
        Me.mnuFensterEinstellungenRestore.Text = "mnuFensterEinstellungenRestore"
        '
        'mnuTestpunkt
        '
        Me.mnuTestpunkt.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuTestpunkt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem3, Me.InfoGruendenToolStripMenuItem, Me.InfoweitereTestpunkteToolStripMenuItem, Me.ToolStripMenuItemLanguage7})
        Me.mnuTestpunkt.Name = "mnuTestpunkt"
        Me.mnuTestpunkt.Size = New System.Drawing.Size(92, 20)
        Me.mnuTestpunkt.Text = "mnuTestpunkt"
        '
        'InfoToolStripMenuItem3
        '
        Me.InfoToolStripMenuItem3.Name = "InfoToolStripMenuItem3"
        Me.InfoToolStripMenuItem3.Size = New System.Drawing.Size(173, 22)
        Me.InfoToolStripMenuItem3.Text = "InfoToolStripMenuItem3"
        '
        'InfoGruendenToolStripMenuItem
        '
        Me.InfoGruendenToolStripMenuItem.Name = "InfoGruendenToolStripMenuItem"
        Me.InfoGruendenToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.InfoGruendenToolStripMenuItem.Text = "InfoGruendenToolStripMenuItem"
        '
        'InfoweitereTestpunkteToolStripMenuItem
        '
        Me.InfoweitereTestpunkteToolStripMenuItem.Name = "InfoweitereTestpunkteToolStripMenuItem"
        Me.InfoweitereTestpunkteToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.InfoweitereTestpunkteToolStripMenuItem.Text = "InfoweitereTestpunkteToolStripMenuItem"
        '
        'ToolStripMenuItemLanguage7
        '
        Me.ToolStripMenuItemLanguage7.Name = "ToolStripMenuItemLanguage7"
        Me.ToolStripMenuItemLanguage7.Size = New System.Drawing.Size(173, 22)
        '
        'mnuTopTestpunkt
        '
        Me.mnuTopTestpunkt.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuTopTestpunkt.Name = "mnuTopTestpunkt"
        Me.mnuTopTestpunkt.Size = New System.Drawing.Size(125, 20)
        Me.mnuTopTestpunkt.Text = "mnuTopTestpunkt"
        '
        'mnuGrafik2D
        '
        Me.mnuGrafik2D.Name = "mnuGrafik2D"
        Me.mnuGrafik2D.Size = New System.Drawing.Size(28, 20)
        Me.mnuGrafik2D.Text = "2D"
        '
        'mnuBearbeitungFenster
        '
        Me.mnuBearbeitungFenster.Name = "mnuBearbeitungFenster"
        Me.mnuBearbeitungFenster.Size = New System.Drawing.Size(179, 22)
        '
        'mnuPosition
        '
        Me.mnuPosition.Name = "mnuPosition"
        Me.mnuPosition.Size = New System.Drawing.Size(61, 20)
        Me.mnuPosition.Text = "Position"
        '
        'toolPvObjekt
        '
        Me.toolPvObjekt.BackColor = System.Drawing.Color.Transparent
        Me.toolPvObjekt.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.toolPvObjekt.Location = New System.Drawing.Point(1, 31)
        Me.toolPvObjekt.Modus = Galnelio.Controls.PVObjektPosition.PVObjektPositionModus.Dachpunkt
        Me.toolPvObjekt.Name = "toolPvObjekt"
        Me.toolPvObjekt.PVObjekt = Nothing
        Me.toolPvObjekt.Size = New System.Drawing.Size(178, 160)
        Me.toolPvObjekt.TabIndex = 154
        Me.toolPvObjekt.TabStop = False
        '
        'tsLabel
        '
        Me.tsLabel.Name = "tsLabel"
        Me.tsLabel.Size = New System.Drawing.Size(113, 17)
        Me.tsLabel.Text = "Galnelio Planung"
        '
        'pbInternet
        '
        Me.pbInternet.AutoSize = True
        Me.pbInternet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbInternet.Location = New System.Drawing.Point(1028, 11)
        Me.pbInternet.Name = "pbInternet"
        Me.pbInternet.Size = New System.Drawing.Size(42, 18)
        Me.pbInternet.TabIndex = 123
        Me.pbInternet.TabStop = False
        '
        'ctlHelpFrame
        '
        Me.ctlHelpFrame.AddControlName = Nothing
        Me.ctlHelpFrame.DynamicLoading = False
        Me.ctlHelpFrame.HelpNumber = "0"
        Me.ctlHelpFrame.Location = New System.Drawing.Point(241, 0)
        Me.ctlHelpFrame.MaximumSize = New System.Drawing.Size(300, Integer.MaxValue)
        Me.ctlHelpFrame.MinimumSize = New System.Drawing.Size(300, 676)
        Me.ctlHelpFrame.Name = "ctlHelpFrame"
        Me.ctlHelpFrame.Size = New System.Drawing.Size(300, 680)
        Me.ctlHelpFrame.TabIndex = 11
        Me.ctlHelpFrame.TabStop = False
        '
        'pnlStandardformular
        '
        Me.pnlStandardformular.BackColor = System.Drawing.Color.Transparent
        Me.pnlStandardformular.Controls.Add(Me.pbSchriftart)
        Me.pnlStandardformular.Controls.Add(Me.pbInternet)
        Me.pnlStandardformular.Location = New System.Drawing.Point(1001, 519)
        Me.pnlStandardformular.Name = "pnlStandardformular"
        Me.pnlStandardformular.Size = New System.Drawing.Size(103, 38)
        Me.pnlStandardformular.TabIndex = 9
        '
        'pbSchriftart
        '
        Me.pbSchriftart.AutoSize = True
        Me.pbSchriftart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbSchriftart.Location = New System.Drawing.Point(57, 3)
        Me.pbSchriftart.Name = "pbSchriftart"
        Me.pbSchriftart.Size = New System.Drawing.Size(42, 18)
        Me.pbSchriftart.TabIndex = 122
        Me.pbSchriftart.TabStop = False
        '
        'Tableversion
        '
        Me.Tableversion.Name = "Tableversion"
        Me.Tableversion.Size = New System.Drawing.Size(16, 17)
        Me.Tableversion.Text = "۰"
        '
        'SeparatorToolStripMenuItemLanguage2
        '
        Me.SeparatorToolStripMenuItemLanguage2.Name = "SeparatorToolStripMenuItemLanguage2"
        Me.SeparatorToolStripMenuItemLanguage2.Size = New System.Drawing.Size(249, 6)
        '
        'mnuSelect
        '
        Me.mnuSelect.Name = "mnuSelect"
        Me.mnuSelect.Size = New System.Drawing.Size(252, 22)
        '
        'mnuProjVorlage
        '
        Me.mnuProjVorlage.Name = "mnuProjVorlage"
        Me.mnuProjVorlage.Size = New System.Drawing.Size(252, 22)
        '
        'mnuMaskText
        '
        Me.mnuMaskText.Name = "mnuMaskText"
        Me.mnuMaskText.Size = New System.Drawing.Size(49, 20)
        Me.mnuMaskText.Text = "Masken"
        '
        'mnuMaskVorlage
        '
        Me.mnuMaskVorlage.Name = "mnuMaskVorlage"
        Me.mnuMaskVorlage.Size = New System.Drawing.Size(246, 22)
        '
        'mnuTop4MaskList
        '
        Me.mnuTop4MaskList.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuTop4MaskList.Name = "mnuTop4MaskList"
        Me.mnuTop4MaskList.Size = New System.Drawing.Size(124, 20)
        Me.mnuTop4MaskList.Text = "mnuTop4MaskList"
        '
        'cbChangelog
        '
        Me.cbChangelog.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.cbChangelog.Name = "cbChangelog"
        Me.cbChangelog.Size = New System.Drawing.Size(125, 20)
        Me.cbChangelog.Text = "ChangeLog"
        '
        'lblLizenz
        '
        Me.lblLizenz.Automode = True
        Me.lblLizenz.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblLizenz.Name = "lblLizenz"
        Me.lblLizenz.Size = New System.Drawing.Size(50, 17)
        Me.lblLizenz.Text = "lblLizenz"
        '
        'TableversionFizen
        '
        Me.TableversionFizen.Name = "TableversionFizen"
        Me.TableversionFizen.Size = New System.Drawing.Size(16, 17)
        Me.TableversionFizen.Text = "x"
        '
        'mnuProjImpWizard
        '
        Me.mnuProjImpWizard.Name = "mnuProjImpWizard"
        Me.mnuProjImpWizard.Size = New System.Drawing.Size(304, 22)
        '
        'mnuTop2Projekt
        '
        Me.mnuTop2Projekt.Name = "mnuTop2Projekt"
        Me.mnuTop2Projekt.Size = New System.Drawing.Size(118, 20)
        Me.mnuTop2Projekt.Text = "mnuTop2Projekt"
        '
        'mnuLoadCloud
        '
        Me.mnuLoadCloud.Name = "mnuLoadCloud"
        Me.mnuLoadCloud.Size = New System.Drawing.Size(126, 20)
        Me.mnuLoadCloud.Text = "mnuLoadCloud"
        '
        'mnuLoadLocal
        '
        Me.mnuLoadLocal.Name = "mnuLoadLocal"
        Me.mnuLoadLocal.Size = New System.Drawing.Size(118, 20)
        Me.mnuLoadLocal.Text = "mnuLoadLocal"
        '
        'ctlMainFrame
        '
        Me.ctlMainFrame.AccessibleName = "Navigation"
        Me.ctlMainFrame.AddControlName = Nothing
        Me.ctlMainFrame.BackColor = System.Drawing.Color.White
        Me.ctlMainFrame.DynamicLoading = False
        Me.ctlMainFrame.ErrorMask = Galnelio.Interface.Forms.MaskType.Leer
        Me.ctlMainFrame.Location = New System.Drawing.Point(240, 0)
        Me.ctlMainFrame.Name = "ctlMainFrame"
        Me.ctlMainFrame.SelectedTab = Nothing
        Me.ctlMainFrame.StartForm = Nothing
        Me.ctlMainFrame.Tabmenu = Nothing
        Me.ctlMainFrame.Visible = False
        '
        'mnuTop4Masken
        '
        Me.mnuTop4Masken.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuTop4Masken.Name = "mnuTop4Masken"
        Me.mnuTop4Masken.Size = New System.Drawing.Size(105, 20)
        Me.mnuTop4Masken.Text = "mnuTop4Masken"
        '
        'mnuTop4Edit
        '
        Me.mnuTop4Edit.Name = "mnuTop4Edit"
        Me.mnuTop4Edit.Size = New System.Drawing.Size(86, 20)
        Me.mnuTop4Edit.Text = "mnuTop4Edit"
        '
        'lblUserinfo
        '
        Me.lblUserinfo.Name = "lblUserinfo"
        Me.lblUserinfo.Size = New System.Drawing.Size(57, 17)
        Me.lblUserinfo.Text = "lblUserinfo"
        '
        'pnlAuftrag
        '
        Me.pnlAuftrag.BackColor = System.Drawing.Color.Transparent
        Me.pnlAuftrag.Location = New System.Drawing.Point(0, 24)
        Me.pnlAuftrag.Name = "pnlAuftrag"
        Me.pnlAuftrag.Size = New System.Drawing.Size(809, 20)
        Me.pnlAuftrag.TabIndex = 7
        '
        'pbFirma
        '
        Me.pbFirma.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbFirma.Location = New System.Drawing.Point(0, 0)
        Me.pbFirma.Name = "pbFirma"
        Me.pbFirma.Size = New System.Drawing.Size(706, 37)
        Me.pbFirma.TabIndex = 153
        Me.pbFirma.TabStop = False
        '
        'ctlNavHS
        '
        Me.ctlNavHS.AccessibleName = "Historie"
        Me.ctlNavHS.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.ctlNavHS.Location = New System.Drawing.Point(706, 0)
        Me.ctlNavHS.Name = "ctlNavHS"
        Me.ctlNavHS.PopupMode = Galnelio.Controls.Navigation.PopupModeType.ContentPanel
        Me.ctlNavHS.Size = New System.Drawing.Size(0, 84)
        Me.ctlNavHS.TabIndex = 157
        '
        'mnuBeenden
        '
        Me.mnuBeenden.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mnuBeenden.Name = "mnuBeenden"
        Me.mnuBeenden.Size = New System.Drawing.Size(72, 20)
        '
        'ctlRegisterLeiste
        '
        Me.ctlRegisterLeiste.Location = New System.Drawing.Point(1, 180)
        Me.ctlRegisterLeiste.Name = "ctlRegisterLeiste"
        Me.ctlRegisterLeiste.Size = New System.Drawing.Size(1128, 500)
        Me.ctlRegisterLeiste.TabIndex = 4
        '
        'lblQuicktip
        '
        Me.lblQuicktip.Name = "lblQuicktip"
        Me.lblQuicktip.Size = New System.Drawing.Size(63, 17)
        Me.lblQuicktip.Text = "lblQuicktip"
        '
        'lblTransfer
        '
        Me.lblTransfer.Name = "lblTransfer"
        Me.lblTransfer.Size = New System.Drawing.Size(65, 17)
        Me.lblTransfer.Text = "lblSendInfo"
        '
        'FrmMain
        '
        Me.ClientSize = New System.Drawing.Size(884, 650)
        Me.ControlBox = False
        Me.MinimumSize = New System.Drawing.Size(890, 650)
        Me.Name = "FrmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Text = "Galnelio"
        Me.menuStrip.ResumeLayout(False)
        Me.menuStrip.PerformLayout()
        Me.spMain.ResumeLayout(False)
        Me.spMain.PerformLayout()
        Me.pnlStandardformular.ResumeLayout(False)
        Me.pnlStandardformular.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
