Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mIDateiExport_Obrotor As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiExport_ZenlalioArtikelstamm As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiProjektVerlauf As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiSepDrucken As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIDateiDruckenVorschau As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiProjektDrucken As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiSepBeenden As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mIDateiBeenden As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIDateiERPBestellungAbschliessen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeiten As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbanken As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenPVModule As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenPVSpeicher As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenWechselrichter As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenKundendaten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenAnsprechpartner As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenModulverteiler As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIBearbeitenDatenbankenAngebotsdaten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mIAnsicht As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
    Friend WithEvents mIEinstellungen As Galnelio.Controls.Menue.ToolStripTopMenuItemLanguage
End Class
