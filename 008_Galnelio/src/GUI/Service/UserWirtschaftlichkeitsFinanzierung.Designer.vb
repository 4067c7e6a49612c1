Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


    Friend WithEvents grpEigenverbrauch As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpSteuern As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpkosten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labZusatzBetriebskosten As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labBetriebskosten As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labZusatzInvestionskosten As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labBetriebskostenSteigerung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labReparaturrueckstellungEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents labReparaturrueckstellung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents grpInstallation As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents comboInbetriebnahmeJahr As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboInbetriebnahmeMonat As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labInbetriebnahme As Galnelio.Controls.LabelLanguage
    Friend WithEvents labInbetriebnahmeMonat As Galnelio.Controls.LabelLanguage
    Friend WithEvents labInbetriebnahmeJahr As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labWirtschaftlicheNutzungsdauer As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboWirtschaftlicheNutzungsdauer As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLeistungsminderung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPeriode3Value As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPeriode2Value As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPeriode1Value As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEinspeiseverguetung As Galnelio.Controls.LabelLanguage
    Friend WithEvents grpFinanzierung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labFinanzierungsanteil As Galnelio.Controls.LabelLanguage
    Friend WithEvents labVariante As Galnelio.Controls.LabelLanguage
    Friend WithEvents labKredit As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFremdfinanzierung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAuszahlung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAuszahlungsbetrag As Galnelio.Controls.LabelLanguage
    Friend WithEvents buNeuKredit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents NumericUpDownUmsatzsteuerAbzugSatz As Galnelio.Controls.NumericUpDown
    Friend WithEvents labUmstatzsteuerAbzug As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxUmstatzsteuer As System.Windows.Forms.CheckBox
    Friend WithEvents labErtragssteuern As Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxErtragsseuern As System.Windows.Forms.CheckBox
    Friend WithEvents grpAbschreibung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labAbschreibungsmethode As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAbschreibungsmethode As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents NumericUpDownAbschreibungssatz As Galnelio.Controls.NumericUpDown
    Friend WithEvents labAbschreibungssatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboAbschreibungsdauer As Galnelio.Controls.ComboBox
    Friend WithEvents labAbschreibungsdauer As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSonderabschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxSonderabschreibung As System.Windows.Forms.CheckBox
    Friend WithEvents labSonderabschreibungsbetrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents NumericUpDownSonderabschreibungssatz As Galnelio.Controls.NumericUpDown
    Friend WithEvents labSonderabschreibungssatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents labJahr2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labJahr1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labAufteilung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labJahr3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labJahr4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labJahr5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownJahr1 As Galnelio.Controls.NumericUpDown
    Friend WithEvents TxtJahr5 As Galnelio.Controls.NumericUpDown
    Friend WithEvents Txtjahr6 As Galnelio.Controls.NumericUpDown
    Friend WithEvents TxtJahr7 As Galnelio.Controls.NumericUpDown
    Friend WithEvents TxtJahr8 As Galnelio.Controls.NumericUpDown
    Friend WithEvents comboEinkommenKoerperschaftssteuer As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labEinkommenKoerperschaftssteuer As Galnelio.Controls.LabelLanguage
    Friend WithEvents labHebesatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownHebesatz As Galnelio.Controls.NumericUpDown
    Friend WithEvents labKoerpschaftenMesszahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownbKoerpschaftenMesszahl As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownSteuersatz As Galnelio.Controls.NumericUpDown
    Friend WithEvents labSteuersatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents labInvestitionssumme As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labUmsatzsteuer As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labFinanzierungsbedarf As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labEigenkapital As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labZusatzBetriebskostenEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents buQuicktipLeistungsminderung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipEEG3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipEEG2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipEEG1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labBetriebskostenSteigerungEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents buQuicktipErtragssteuer As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipBetriebskostenSteigerung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipBetriebskostenIxdalin As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipReparaturueckstellungIxdalin As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buQuicktipKredite As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labInterest As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumerisUpDownInterest As Galnelio.Controls.NumericUpDown
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buKrediteVerwalten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbSpezifischerErtrag_kWh_pro_kWp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAnlagengroesse_kWp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents comboPeriode3Bis As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboPeriode2Bis As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboPeriode1Bis As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labPeriode1VonXBis As Galnelio.Controls.LabelLanguage
    Friend WithEvents labPeriode3VonXBis As Galnelio.Controls.LabelLanguage
    Friend WithEvents labPeriode2VonXBis As Galnelio.Controls.LabelLanguage
    Friend WithEvents buEinspeiseverguetungBerechnen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblBeschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDirektverbrauchStartJahr As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblDirektverbrauchStartJahr As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblKostenNetzbezugsstrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtKostenNetzbezugsstrom As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblKostenNetzbezugsstromEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents buQuicktipNetzbezugsstrom As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblPreissteigerungNetzbezugsstrom As Galnelio.Controls.LabelLanguage
    Friend WithEvents nudPreissteigerungNetzbezugsstrom As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblPreissteigerungNetzbezugsstromEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDirektverbrauchsquote As Galnelio.Controls.LabelLanguage
    Friend WithEvents nudDirektverbrauchsquote As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblDirektverbrauchsquoteEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblKostenDirektvermarktung As Galnelio.Controls.LabelLanguage
    Friend WithEvents VerguetungDirektvermarktung As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblKostenDirektvermarktungEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblPreissteigerungDirektvermarktung As Galnelio.Controls.LabelLanguage
    Friend WithEvents nudPreissteigerungDirektvermarktung As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblPreissteigerungDirektvermarktungEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDirektvermarktungsquote As Galnelio.Controls.LabelLanguage
    Friend WithEvents nudDirektvermarktungsquote As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblDirektvermarktungsquoteEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblRegelmaessigeKosten As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtRegelmaessigeKosten As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblRegelmaessigeKostenEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEinmaligeKosten As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtEinmaligeKosten As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblEinmaligeKostenEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEEGUmlage As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtEEGUmlage As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblEEGUmlageEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboPersonenidentitaet As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblPersonenidentitaet As Galnelio.Controls.LabelLanguage
    Friend WithEvents btnInvestRefresh As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labUmsatzsteuerZzglBerechnet_EUR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents lblUmsatzsteuerZzgl As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownUmsatzsteuerZzgl_Prozent As Galnelio.Controls.NumericUpDown
    Friend WithEvents lblUmsatzsteuerSatz As Galnelio.Controls.LabelLanguage
    Friend WithEvents labInvestAnzunehmen As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents CheckBoxUmsatzsteuerZzglBeachten As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
End Class
End Namespace
