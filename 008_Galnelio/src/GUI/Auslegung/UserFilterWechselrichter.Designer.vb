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


    Friend WithEvents comboDCFreischalter As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDCNennLeistung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbDCNennLeistungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbDCNennLeistungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labACNennLeistung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbACNennLeistungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbACNennLeistungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbACNennLeistung As System.Windows.Forms.CheckBox
    Friend WithEvents labDCFreischalter As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbDCFreischalter As System.Windows.Forms.CheckBox
    Friend WithEvents cbDCNennLeistung As System.Windows.Forms.CheckBox
    Friend WithEvents buFilterSpeichern As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buFilterAnwenden As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListe As Galnelio.Controls.ListView
    Friend WithEvents buFilterReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents comboIndoorOutdoor As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labIndoorOutdoor As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbIndoorOutdoor As System.Windows.Forms.CheckBox
    Friend WithEvents comboTechnologie As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labTechnologie As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbTechnologie As System.Windows.Forms.CheckBox
    Friend WithEvents comboAkkukompatibel As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labAkkukompatibel As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAkkukompatibel As System.Windows.Forms.CheckBox
    Friend WithEvents comboDCOptimizer As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDCOptimizer As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboWrMitAkku As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labWrMitAkku As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDatenbank As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labDatenbank As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbHerstellerWr As System.Windows.Forms.CheckBox
    Private WithEvents SplitContainer_UserFilterWR As System.Windows.Forms.SplitContainer
    Private WithEvents panFilter As System.Windows.Forms.Panel
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buAuswahlAlle As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buAuswahlKeine As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labAnzahlWechselrichterFuerAuslegung As Galnelio.Controls.Label
    Friend WithEvents buAuslegungStarten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buAuslegungsgrenzenBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvHersteller As Galnelio.Controls.ListView
    Private WithEvents panWRHersteller As System.Windows.Forms.Panel
    Private WithEvents panAkkukompatibel As System.Windows.Forms.Panel
    Private WithEvents panWRTechnologie As System.Windows.Forms.Panel
    Private WithEvents panMontageort As System.Windows.Forms.Panel
    Private WithEvents panACNennleistung As System.Windows.Forms.Panel
    Private WithEvents panDCNennleistung As System.Windows.Forms.Panel
    Private WithEvents panDCFreischalter As System.Windows.Forms.Panel
    Private WithEvents panDatenbankstand As System.Windows.Forms.Panel
    Friend WithEvents comboFilterWaehlen As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents pan_Buttons As System.Windows.Forms.Panel
    Friend WithEvents buFilterLoeschen As Galnelio.Controls.ButtonLanguage
    Private WithEvents tt_Auslegungsgrenzen As System.Windows.Forms.ToolTip
    Private WithEvents panAktuell As System.Windows.Forms.Panel
    Private WithEvents cbAktuell As System.Windows.Forms.CheckBox
    Private WithEvents labAktuell As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAktuell As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents panACPhasenAnzahl As System.Windows.Forms.Panel
    Private WithEvents cbAnzahlACPhasen As System.Windows.Forms.CheckBox
    Private WithEvents labAnzahlACPhasen As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAnzahlACPhasen As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents panFilterManuell As System.Windows.Forms.Panel
    Friend WithEvents cbVorhandenenFilterVerwenden As CheckBox
    Private WithEvents labArtdesFilters As Galnelio.Controls.LabelLanguage
    Private WithEvents tt_GewaehlteHersteller As System.Windows.Forms.ToolTip
    Private WithEvents cm_hersteller As System.Windows.Forms.ContextMenuStrip
    Private WithEvents AlleAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents KeinenAuswaehlenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents AuswahlUmkehrenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents panRueckstromschutz As Panel
    Friend WithEvents cbRueckstromsicherung As CheckBox
    Private WithEvents labRueckstromsicherung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbCosPhi As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Private WithEvents panCosPhi As System.Windows.Forms.Panel
    Private WithEvents cbCosPhi As System.Windows.Forms.CheckBox
    Private WithEvents labCosPhi As Galnelio.Controls.LabelLanguage
    Private WithEvents panEinspeiseregelung As System.Windows.Forms.Panel
    Private WithEvents cbEinspeiseregelung As System.Windows.Forms.CheckBox
    Private WithEvents labEinspeiseregelung As Galnelio.Controls.LabelLanguage
    Private WithEvents comboEinspeiseregelung As Galnelio.Controls.ComboBoxLanguage
    Private WithEvents buQuickTipCosPhi As Galnelio.Controls.ButtonLanguage
    Private WithEvents btn_FilterAnpassen As Galnelio.Controls.ButtonLanguage
    Private WithEvents panZenlalioWechselrichter As Panel
    Private WithEvents cbNurZenlalioWechselrichter As CheckBox
    Private WithEvents labNurZenlalioWechselrichter As Galnelio.Controls.LabelLanguage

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
