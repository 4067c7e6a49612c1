Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents statusBarSI As Galnelio.Controls.StatusStrip
    Friend WithEvents sIStandort As Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents sIPVGenerator As Galnelio.Controls.ToolStripStatusLabelMaskedLanguage
    Friend WithEvents sIeMailLink As Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents sINavigationsBereich As Galnelio.Controls.ToolStripStatusLabel
    Friend WithEvents menuBarMI As Galnelio.Controls.MenuStrip
    Friend WithEvents mIDatei As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents mIDateiProjektNeu As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents miDateiProjektOeffnenPVscout As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiProjektSpeichern As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiSpeichernUnter As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiSepProjektVerlauf As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIDateiSepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIDateiSepImport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIDateiExport As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiImport As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiImport_pv_web_Projekt As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiImportIpadDaten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExport_Quavitec As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExport_Velterex As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExportPVscoutStueckliste As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExportPVscoutBestellliste As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExportCADDatei As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExportPVModuleiPad As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
End Class
