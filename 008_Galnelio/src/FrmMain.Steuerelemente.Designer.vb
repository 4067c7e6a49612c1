''' <summary>
''' Designer-Teil des Hauptfensters: die Steuerelemente, die der Code der übrigen Teile benutzt und die
''' kein anderer Designer-Teil deklariert (Menüeinträge, Statusfelder, Bereiche). Sie werden mit dem
''' Fenster angelegt; ein Eintrag, den kein Menü trägt, bleibt ungezeigt.
''' </summary>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents rsInfo As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents RSSystem_Statik As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuCheck_Befehle As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents AnzeigeZusammenstellungsanleitungToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents RSSystem_Info_Statik As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Statik_Info_AP_Berechnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents preparation_Info_DachZeichnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_LoadDachZeichnungFromProject As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_ComposeDachZeichnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents preparation_Input_CheckDachZeichnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents preparation_Input_ComposeDachAussparung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_Statik_Lastberechnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_Statik_Windgutachten As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_Statik_Schneegutachten As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Preparation_Input_Statik_Haftzugsversuch As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents pvSystem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents invSystem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents auftragVerfolgung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents bestellungToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents kontaktprofile As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents RSSystem_PV As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents InputAutoVerfuegbarkeit As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents batch_import As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents inputTempModul As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents berechnungToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents preparation_Input_Modulbelegungsplan As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents InputBenutzeranlegen As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents CheckForUpdatesToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents helpExternFAQ As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents helpExternONLINEHELP As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents RSSystem_InfoFirma As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents QuellAuftragsNummerToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents Input_NichtDeaktivierenInWizarStatus_CheckBox As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents testKompPortierung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents KVASetToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents AnzeigeSternformelToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents AnsichtToolStripMenuItem As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem_ProjektMappe As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents NationalHNN As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuStrip1 As New Galnelio.Controls.MenuStrip
    Friend WithEvents toolStripMain As New Galnelio.Controls.ToolStrip
    Friend WithEvents ToolStripHaupt As New Galnelio.Controls.ToolStrip
    Friend WithEvents statusStripStatusStrip As New Galnelio.Controls.StatusStrip
    Friend WithEvents lbl_BenutzerLogin As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents IsMain As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents LblStatus_PVGenerator As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents LblStatus_Projekt As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents LblStatus_Meldung As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents MainFrameStatusLine As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents LblERPStatus As New Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents panelContent As New Galnelio.Controls.Panel
    Friend WithEvents pnlAnlageList As New Galnelio.Controls.Panel
    Friend WithEvents madvConnector As New Galnelio.Controls.Panel
    Friend WithEvents pnlBanner As New Galnelio.Controls.Panel
    Friend WithEvents pnlBuild As New Galnelio.Controls.Panel
    Friend WithEvents pnlInputPos As New Galnelio.Controls.Panel
    Friend WithEvents pnlInput As New Galnelio.Controls.Panel
    Friend WithEvents PnlModulFahne As New Galnelio.Controls.Panel
    Friend WithEvents FraZeichnung As New Galnelio.Controls.Panel
    Friend WithEvents PnlGrafiken As New Galnelio.Controls.Panel
    Friend WithEvents PnlDachzeichnung As New Galnelio.Controls.Panel
    Friend WithEvents PanelHaupt As New Galnelio.Controls.Panel
    Friend WithEvents ContentArea As New Galnelio.Controls.Panel
    Friend WithEvents staFrame1 As New Galnelio.Controls.Panel
    Friend WithEvents LabelStatusHauptform As New Galnelio.Controls.Label
    Friend WithEvents TxtVersion As New Galnelio.Controls.Label
    Friend WithEvents TabPage_Modul As New System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Filter_WR As New System.Windows.Forms.TabPage
    Friend WithEvents SplitContainerArbeitsbereich As New System.Windows.Forms.SplitContainer
    Friend WithEvents WizardBack As New Galnelio.Controls.ButtonLanguage
    Friend WithEvents ucRoofPointPosition As Galnelio.Controls.PVObjektPosition

    ' Die Bereiche, die initializitions (FrmMain.11) anordnet.
    Friend WithEvents pnlMainContainer As New Galnelio.Controls.Panel
    Friend WithEvents pnlMain_Mainmenu As New Galnelio.Controls.Panel
    Friend WithEvents pnlMainMenu As New Galnelio.Controls.Panel
    Friend WithEvents pnlUpperRight As New Galnelio.Controls.Panel
    Friend WithEvents picOben As New System.Windows.Forms.PictureBox
    Friend WithEvents picUnten As New System.Windows.Forms.PictureBox
    Friend WithEvents PnlMain2 As New Galnelio.Controls.Panel
    Friend WithEvents pnlAllgemein As New Galnelio.Controls.Panel
    Friend WithEvents PnlLinks As New Galnelio.Controls.Panel
    Friend WithEvents LinienPanelGeneralTool As New Galnelio.Controls.Panel
    Friend WithEvents LinienPanelSpezialTool As New Galnelio.Controls.Panel
    Friend WithEvents lblFirmenInfos As New Galnelio.Controls.Label
    Friend WithEvents tabMain As New System.Windows.Forms.TabControl
    Friend WithEvents tabModul As New System.Windows.Forms.TabControl
    Friend WithEvents spnMain As New System.Windows.Forms.SplitContainer
    Friend WithEvents PanelDxfR As New Galnelio.Controls.Panel

    ' Die Menüleiste und ihre Einträge, die prepareMenueBar (FrmMain.16) einrichtet.
    Friend WithEvents MenuStripMain As New Galnelio.Controls.MenuStrip
    Friend WithEvents mnuDatei As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuBearbeiten As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuAnsicht As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuProjekt As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuBerechnung As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuHilfe As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuExtras As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuOptionen As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuEinstellungen As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuAdministration As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuDatenbank As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuSynchronisation As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuWetterdaten As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuInfo As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuImport As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuExport As New Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mnuSeparatorExtras As New System.Windows.Forms.ToolStripSeparator

    ' Die Statuszeile des Projekts, die LanguageChangedPVscout20Design (FrmMain.16) übersetzt.
    Friend WithEvents StatusLabelProjekt As New Galnelio.Controls.ToolStripStatusLabel

End Class
