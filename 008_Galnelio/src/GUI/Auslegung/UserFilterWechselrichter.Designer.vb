Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


    Friend WithEvents comboDCFreischalter As Controls.ComboBoxLanguage
    Friend WithEvents labDCNennLeistung As Controls.LabelLanguage
    Friend WithEvents tbDCNennLeistungVon As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbDCNennLeistungBis As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labACNennLeistung As Controls.LabelLanguage
    Friend WithEvents tbACNennLeistungVon As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbACNennLeistungBis As Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbACNennLeistung As System.Windows.Forms.CheckBox
    Friend WithEvents labDCFreischalter As Controls.LabelLanguage
    Friend WithEvents cbDCFreischalter As System.Windows.Forms.CheckBox
    Friend WithEvents cbDCNennLeistung As System.Windows.Forms.CheckBox
    Friend WithEvents buFilterSpeichern As Controls.ButtonLanguage
    Friend WithEvents buFilterAnwenden As Controls.ButtonLanguage
    Friend WithEvents lvListe As Controls.ListView
    Friend WithEvents buFilterReset As Controls.ButtonLanguage
    Friend WithEvents comboIndoorOutdoor As Controls.ComboBoxLanguage
    Friend WithEvents labIndoorOutdoor As Controls.LabelLanguage
    Friend WithEvents cbIndoorOutdoor As System.Windows.Forms.CheckBox
    Friend WithEvents comboTechnologie As Controls.ComboBoxLanguage
    Friend WithEvents labTechnologie As Controls.LabelLanguage
    Friend WithEvents cbTechnologie As System.Windows.Forms.CheckBox
    Friend WithEvents comboAkkukompatibel As Controls.ComboBoxLanguage
    Friend WithEvents labAkkukompatibel As Controls.LabelLanguage
    Friend WithEvents cbAkkukompatibel As System.Windows.Forms.CheckBox
    Friend WithEvents comboDCOptimizer As Controls.ComboBoxLanguage
    Friend WithEvents labDCOptimizer As Controls.LabelLanguage
    Friend WithEvents comboWrMitAkku As Controls.ComboBoxLanguage
    Friend WithEvents labWrMitAkku As Controls.LabelLanguage
    Friend WithEvents comboDatenbank As Controls.ComboBoxLanguage
    Friend WithEvents labDatenbank As Controls.LabelLanguage
    Friend WithEvents cbHerstellerWr As System.Windows.Forms.CheckBox
    Private WithEvents SplitContainer_UserFilterWR As System.Windows.Forms.SplitContainer
    Private WithEvents panFilter As System.Windows.Forms.Panel
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buAuswahlAlle As Controls.ButtonLanguage
    Friend WithEvents buAuswahlKeine As Controls.ButtonLanguage
    Friend WithEvents labAnzahlWechselrichterFuerAuslegung As Controls.Label
    Friend WithEvents buAuslegungStarten As Controls.ButtonLanguage
    Friend WithEvents buAuslegungsgrenzenBearbeiten As Controls.ButtonLanguage
    Friend WithEvents lvHersteller As Controls.ListView
    Private WithEvents panWRHersteller As System.Windows.Forms.Panel
    Private WithEvents panAkkukompatibel As System.Windows.Forms.Panel
    Private WithEvents panWRTechnologie As System.Windows.Forms.Panel
    Private WithEvents panMontageort As System.Windows.Forms.Panel
    Private WithEvents panACNennleistung As System.Windows.Forms.Panel
    Private WithEvents panDCNennleistung As System.Windows.Forms.Panel
    Private WithEvents panDCFreischalter As System.Windows.Forms.Panel
    Private WithEvents panDatenbankstand As System.Windows.Forms.Panel
    Friend WithEvents comboFilterWaehlen As Controls.ComboBoxLanguage
    Private WithEvents pan_Buttons As System.Windows.Forms.Panel
    Friend WithEvents buFilterLoeschen As Controls.ButtonLanguage
    Private WithEvents tt_Auslegungsgrenzen As System.Windows.Forms.ToolTip
    Private WithEvents panAktuell As System.Windows.Forms.Panel
    Private WithEvents cbAktuell As System.Windows.Forms.CheckBox
    Private WithEvents labAktuell As Controls.LabelLanguage
    Friend WithEvents comboAktuell As Controls.ComboBoxLanguage
    Private WithEvents panACPhasenAnzahl As System.Windows.Forms.Panel
    Private WithEvents cbAnzahlACPhasen As System.Windows.Forms.CheckBox
    Private WithEvents labAnzahlACPhasen As Controls.LabelLanguage
    Friend WithEvents comboAnzahlACPhasen As Controls.ComboBoxLanguage
    Private WithEvents panFilterManuell As System.Windows.Forms.Panel
    Friend WithEvents cbVorhandenenFilterVerwenden As CheckBox
    Private WithEvents labArtdesFilters As Controls.LabelLanguage
    Private WithEvents tt_GewaehlteHersteller As System.Windows.Forms.ToolTip
    Private WithEvents cm_hersteller As System.Windows.Forms.ContextMenuStrip
    Private WithEvents AlleAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents KeinenAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents AuswahlUmkehrenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents panRueckstromschutz As Panel
    Friend WithEvents cbRueckstromsicherung As CheckBox
    Private WithEvents labRueckstromsicherung As Controls.LabelLanguage
    Friend WithEvents tbCosPhi As Controls.TextBoxDescValueUnitLanguage
    Private WithEvents panCosPhi As System.Windows.Forms.Panel
    Private WithEvents cbCosPhi As System.Windows.Forms.CheckBox
    Private WithEvents labCosPhi As Controls.LabelLanguage
    Private WithEvents panEinspeiseregelung As System.Windows.Forms.Panel
    Private WithEvents cbEinspeiseregelung As System.Windows.Forms.CheckBox
    Private WithEvents labEinspeiseregelung As Controls.LabelLanguage
    Private WithEvents comboEinspeiseregelung As Controls.ComboBoxLanguage
    Private WithEvents buQuickTipCosPhi As Controls.ButtonLanguage
    Private WithEvents btn_FilterAnpassen As Controls.ButtonLanguage
    Private WithEvents panZenlalioWechselrichter As Panel
    Private WithEvents cbNurZenlalioWechselrichter As CheckBox
    Private WithEvents labNurZenlalioWechselrichter As Controls.LabelLanguage

    Public Event eventWerteLaden As eventWerteLadenEventHandler
    Public Event eventWerteSpeichern As eventWerteSpeichernEventHandler
    Public Event eventTesterAuslegungMoeglich As eventTesterAuslegungMoeglichEventHandler
    Public Event eventTesterSindBenutzerWechselrichterVorhanden As eventTesterSindBenutzerWechselrichterVorhandenEventHandler
    Public Event eventStartBerechnungDerKominationen As eventStartBerechnungDerKominationenEventHandler
    Public Event eventBerechnungDerKominationenAbbrechen As eventBerechnungDerKominationenAbbrechenEventHandler
    Public Event FilterWechselrichterVorsortieren As FilterWechselrichterVorsortierenEventHandler

    Public m_init As Boolean
    Private m_ShoeRalberelWarnung_Once As Boolean
    Private m_GespeicherteFilter As Galnelio.PVGenerator.FilterWechselrichterListe
    Private m_minValueACNennleistung_Total As Decimal
    Private m_maxValueACNennleistung_Total As Decimal
    Private m_minValueACNennleistung As Decimal
    Private m_maxValueACNennleistung As Decimal
    Private m_minValueDCNennleistung As Decimal
    Private m_maxValueDCNennleistung As Decimal
    Private m_CosPhiDefaultValue As Decimal
    Private m_NSRBeachten As Boolean
    Private m_ListeWR As List(Of ListViewItem)
    Private m_SortOrder As SortOrder
    Private msg_objKeinWechselrichter As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objGespeichert As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objzurueckSetzen As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objCosPhiZuGross As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objZubehoerVonWRHerstellerBenoetigtVereinfacht As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objNSRInDeutschlandAktivieren As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objZubehoerVonWRHerstellerBenoetigt As Galnelio.Controls.StatusMonitor.Objekt
    Friend m_auslegungsberechnung_wurde_gestartet As Boolean
    Private m_look_lvListe_ItemChecked As Boolean
    Private m_ttBuGewaehlteHersteller As ToolTip
    Private m_ttBuAuslegungsgrenzenBearbeiten As ToolTip
End Class
End Namespace
