Imports Galnelio.Auslegung
Imports Galnelio.WR
Imports Galnelio.Typ
Imports Galnelio.Sprache

Namespace GUI.PVGenerator
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserFilterPVModule
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents comboRahmen As Galnelio.Controls.ComboBox
	Friend WithEvents comboTechnologie As Galnelio.Controls.ComboBox
	Friend WithEvents labStrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbStromVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbStromBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labBreite As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbBreiteVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbBreiteBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labLaenge As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbLaengeVon As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbLaengeBis As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labSpannung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbSpannungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbSpannungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labLeistung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbLeistungVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbLeistungBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labRahmen As Galnelio.Controls.LabelLanguage
    Friend WithEvents labTechnologie As Galnelio.Controls.LabelLanguage
    Friend WithEvents buVorsotieren As Galnelio.Controls.ButtonNavLanguage
	Friend WithEvents cbTechnologie As System.Windows.Forms.CheckBox
    Friend WithEvents cbRahmen As System.Windows.Forms.CheckBox
    Friend WithEvents cbLeistungsbereich As System.Windows.Forms.CheckBox
    Friend WithEvents cbSpannungsbereich As System.Windows.Forms.CheckBox
    Friend WithEvents cbStrombereich As System.Windows.Forms.CheckBox
	Friend WithEvents cbBreitebereich As System.Windows.Forms.CheckBox
	Friend WithEvents cbLaengebereich As System.Windows.Forms.CheckBox
	Friend WithEvents labAnzahlDesc As Galnelio.Controls.LabelLanguage
	Friend WithEvents labAnzahlValue As Galnelio.Controls.LabelMaskedLanguage
	Friend WithEvents cbDatenbank As Galnelio.Controls.ComboBox
	Friend WithEvents labDatenbank As Galnelio.Controls.LabelLanguage
	Friend WithEvents labFiltername As Galnelio.Controls.LabelLanguage
	Friend WithEvents cbAktuell As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbNurZenlalioArtikel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboAktuel As Galnelio.Controls.ComboBox
	Friend WithEvents buFilterLoeschen As Galnelio.Controls.PictureBoxLanguage
	Friend WithEvents labArtdesFilters As Galnelio.Controls.LabelLanguage
	Friend WithEvents comboFilterWaehlen As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents cbVorhandenenFilterVerwenden As System.Windows.Forms.CheckBox

    Public Event FilterPVModuleEinstellungenSpeichern As FilterPVModuleEinstellungenSpeichernEventHandler
    Public Event FilterPVModuleEinstellungenHolen As FilterPVModuleEinstellungenHolenEventHandler
    Public Event FilterPVModuleVorsotieren As FilterPVModuleVorsotierenEventHandler
    Public Event PVModulUebernehmen As PVModulUebernehmenEventHandler
    Public Event ModulHerstellerChanged As ModulHerstellerChangedEventHandler
    Public Event SindBenutzerPVModuleVorhanden As SindBenutzerPVModuleVorhandenEventHandler

    Private msg_objGespeichert As Galnelio.Controls.StatusMonitor.Objekt
    Private m_offset As Integer
    Friend p_statusObj As Galnelio.Controls.StatusMonitor.Objekt
    Friend p_statusObjSpeichern As Galnelio.Controls.StatusMonitor.Objekt
    Private m_minSpannungsbereich As Decimal
    Private m_maxSpannungsbereich As Decimal
    Private m_minStrom As Decimal
    Private m_maxStrom As Decimal
    Private m_minAbmessung As Decimal
    Private m_maxAbmessung As Decimal
    Private m_minLeistungsbereich As Decimal
    Private m_maxLeistungsbereich As Decimal
    Private m_GespeicherteFilter As Galnelio.PVGenerator.FilterPVModulListe
    Private m_LastFilter As Galnelio.PVGenerator.FilterPVModule

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
