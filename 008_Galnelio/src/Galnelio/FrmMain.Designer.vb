Namespace Galnelio

Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mIHilfeLinksWebShop As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeLinksPVscoutInternetseite As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeInfo As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeEula As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIHilfeLizenzverwaltung As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents miHilfeSupport As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents miHilfeSupportTeamViewer As Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents miUpdate As Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents miDachauswahl As Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents navRegisterkarten As Controls.Navigation.RegisterkartenScrollable
    Friend WithEvents subNavUserSubNavHistory As Controls.Navigation.UserSubNavHistory
    Friend WithEvents subNavUserWizard As Controls.Navigation.UserNavWizard
    Friend WithEvents subNavUserPVObjektPosition As Controls.PVObjektPosition
    Friend WithEvents subNavUserStatusMonitor As Controls.StatusMonitor.UserControl
    Friend WithEvents subNavQuickNav As Controls.Navigation.UserQuickNav
    Friend WithEvents subNavUserQuicktip As Controls.Quicktip.UserControl
    Friend WithEvents navUserMainFrameUserContainer As Controls.Navigation.UserMainFrame
    Friend WithEvents navUserHelpFrameUserContainer As Controls.Navigation.UserHelpFrame
    Friend WithEvents panContentDummy As Controls.Panel
    Friend WithEvents navUserSubNavContainer As Controls.Navigation.UserSubNav
    Friend WithEvents panPicScroller As Controls.Panel
    Friend WithEvents picScrollerNachLinksNavUserSubNavContainer As Controls.PictureBox
    Friend WithEvents picScrollerNachRechtsNavUserSubNavContainer As Controls.PictureBox
    Private WithEvents statusBarSI As Controls.StatusStrip
    Private WithEvents sIStandort As Controls.ToolStripStatusLabelMaskedLanguage
    Private WithEvents sIPVGenerator As Controls.ToolStripStatusLabelMaskedLanguage
    Private WithEvents sIeMailLink As Controls.ToolStripStatusLabelMaskedLanguage
    Private WithEvents sINavigationsBereich As Controls.ToolStripStatusLabelMaskedLanguage
    Private WithEvents menuBarMI As Controls.MenuStrip
    Private WithEvents mIDatei As Controls.Menue.ToolStripTopMenuItemLanguage
    Private WithEvents mIBearbeiten As Controls.Menue.ToolStripTopMenuItemLanguage
    Private WithEvents mIAnsicht As Controls.Menue.ToolStripTopMenuItemLanguage
    Private WithEvents mIEinstellungen As Controls.Menue.ToolStripTopMenuItemLanguage
    Private WithEvents mIHilfe As Controls.Menue.ToolStripTopMenuItemLanguage
    Private WithEvents mIDateiProjektNeu As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents miDateiProjektOeffnenPVscout As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiProjektSpeichern As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSpeichernUnter As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSepExport As Controls.Menue.ToolStripSeparatorLanguage
    Private WithEvents mIDateiExport As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSepImport As Controls.Menue.ToolStripSeparatorLanguage
    Private WithEvents mIDateiImport As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSepProjektVerlauf As Controls.Menue.ToolStripSeparatorLanguage
    Private WithEvents mIDateiProjektVerlauf As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSepDrucken As Controls.Menue.ToolStripSeparatorLanguage
    Private WithEvents mIDateiDruckenVorschau As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiProjektDrucken As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiSepBeenden As Controls.Menue.ToolStripSeparatorLanguage
    Private WithEvents mIDateiBeenden As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiImport_pv_web_Projekt As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiImportIpadDaten As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExport_Quavitec As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExport_Velterex As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExport_ZenlalioArtikelstamm As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExport_Obrotor As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExportPVscoutStueckliste As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExportPVscoutBestellliste As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExportCADDatei As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiExportPVModuleiPad As Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents mIDateiERPBestellungAbschliessen As Controls.Menue.ToolStripMenuItemLanguage
End Class
End Namespace
