Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Friend WithEvents labAnzahlPVSpeicher As Galnelio.Controls.Label
    Private WithEvents cm_hersteller As System.Windows.Forms.ContextMenuStrip
    Private WithEvents SplitContainer_UserPVSpeicherFilter As System.Windows.Forms.SplitContainer
    Private WithEvents panFilter As System.Windows.Forms.Panel
    Private WithEvents panFilterManuell As Panel
    Private WithEvents pan_Datenbanken As Panel
    Private WithEvents pan_Aktuell As Panel
    Private WithEvents pan_SpeicherKapazitaet As Panel
    Private WithEvents pan_Netzparallel As Panel
    Private WithEvents pan_MaxZyklen As Panel
    Private WithEvents pan_ACDC_System As Panel
    Private WithEvents pan_Foerderfaehig As Panel
    Private WithEvents panPVSpeicherHersteller As Panel
    Private WithEvents pan_Buttons As Panel
    Private WithEvents AlleAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents KeinenAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents AuswahlUmkehrenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents btn_AuswahlKeine As Galnelio.Controls.ButtonLanguage
    Private WithEvents btn_AuswahlAlle As Galnelio.Controls.ButtonLanguage
    Private WithEvents btn_AkkuBerechnen As Galnelio.Controls.ButtonLanguage
    Private WithEvents btn_FilterAnpassen As Galnelio.Controls.ButtonLanguage
    Private WithEvents btn_FilterLoeschen As Galnelio.Controls.ButtonLanguage
    Private WithEvents lbl_ArtdesFilters As Galnelio.Controls.LabelLanguage
    Private WithEvents cb_FilterWaehlen As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents chk_VorhandenenFilterVerwenden As Galnelio.Controls.CheckBoxLanguage
    Private WithEvents cbNurZenlalioArtikelAnzeigen As Galnelio.Controls.CheckBoxLanguage
    Private WithEvents labDatenbank As Galnelio.Controls.LabelLanguage
    Private WithEvents comboDatenbank As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents cbAktuell As Galnelio.Controls.CheckBoxLanguage
    Private WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents labAktuell As Galnelio.Controls.LabelLanguage
    Private WithEvents tb_SpeicherKapazitaetBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Private WithEvents tb_SpeicherKapazitaetVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Private WithEvents chk_PVSpeicherKapazitaet As Galnelio.Controls.CheckBoxLanguage
    Private WithEvents lbl_PVSpeicherKapazitaet As Galnelio.Controls.LabelLanguage
End Class
End Namespace
