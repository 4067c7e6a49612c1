' Copies the values of the settings dialog's controls into a Galnelio.Settings object, and fills
' the site picker for the other direction. readApplicationSettings pushes each control through its
' matching setter. Numeric text goes through EinheitenKonverter.getDecimalWertZuUI,
' ValueStringParser or MeterInMillimeter, and combo boxes go through the InnerTag of their
' selected ComboBoxItem. It then passes the same object to readValuesAuslegung,
' readValuesVerschattung and readValuesStuecklisteSpalten and returns it.
' writeValuesStandortAuswahl loads a site and supplier list into userStandortAuswahl with the
' supplier-changed flag raised, derives m_StandortKompletteID from what is then selected, and
' makes every level of the picker visible.
#Region "Imports"

Imports Galnelio.Artikel
Imports Galnelio.Standort
Imports Galnelio.Standort.Typ
Imports Galnelio.Typ
Imports Galnelio.Kollaboration.Typ.Communication
Imports Galnelio.Kollaboration.Typ
Imports Galnelio.Kollaboration
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Welvotia.Typ

Imports System.Globalization
Imports Galnelio.Werkzeuge

#End Region
#Region "Partial Class FrmProgrammSetting"

''' <summary>
'''     This partial class contains operations that are necessary for the read / write access to the value panel.
''' </summary>
''' <remarks></remarks>
Partial Public Class FrmProgrammSetting
    Inherits FrmBase

    ''' <summary>
    '''     Reads the Settings from the Forms. 
    ''' </summary>
    ''' <param name="r_Settings">Settings, where the value is stored.</param>
    ''' <remarks>
    ''' This function is called only once. It calls all partial functions that are
    ''' to be generated for the access of the control values of the dialog.
    ''' </remarks>
    Public Function readApplicationSettings(ByRef r_Settings As Galnelio.Settings) As Galnelio.Settings

        ' Because the parameter is ByRef, a Nothing argument is replaced by fresh settings both in
        ' the caller's variable and in the returned value.
        If r_Settings Is Nothing Then
            r_Settings = getNewSettings()
        End If

        ' The unit system comes from the form's own field rather than from a control.
        r_Settings.SetzeEinheitensystem(Me.einheitensystem)
        'Kollaboration
        r_Settings.setCollaborationRoleSelection(Me.checkCollaborationRole.Checked)

        ' The three collaboration switches are stored as plain Checked booleans. The user,
        ' propellant and endpoint fields below are stored as raw text, with no parsing here.
        r_Settings.setCollaborationActivated(Me.checkCollaborationOptions.Checked)
        r_Settings.setCollaborationAutoLogin(Me.checkCollaborationAutoLogin.Checked)
        r_Settings.setCollaborationArtifactDownload(Me.checkCollaborationArtifactDownload.Checked)

        r_Settings.setCollaborationUser(textCollaborationUser.Text)

        r_Settings.setCollaborationPropellant(textCollaborationPropellant.Text)
        r_Settings.setCollaborationEndpointURI(textCollaborationEndpointURI.Text)

        r_Settings.setGUIPreference(textGUIPreference.Text)

        'Datenbank
        r_Settings.setDBModulePath(Me.tbPfadDB.Text)

        r_Settings.SetDefaultTaschenPlatzierung(EinheitenKonverter.getDecimalWertZuUI(Me.textDefault_TaschenPlatzierung.Text))

        'Nostalgie
        r_Settings.setMaximaleNostalgieEmpfindlickeit(DirectCast(Me.cmbNostalgieEmpfindlichkeit.getSelectedTypedItem(), ComboBoxItem).InnerTag)

        ' Erweiterte Settings
        r_Settings.SetDachflaechenNeigungMax(Me.textDachflaechenNeigungMax.Text)
        ' Roof orientation and default shading are passed as raw text, unlike the neighbouring
        ' numeric fields, so any conversion is left to the setters.
        r_Settings.SetdefaultDachAusrichtung(Me.textdefaultDachAusrichtung.Text)
        r_Settings.SetdefaultVerschattung(Me.textdefaultVerschattung.Text)

        r_Settings.SetInitialpreishalten(EinheitenKonverter.getDecimalWertZuUI(Me.textInitialpreishalten.Text))

        r_Settings.setEDV_Buchhaltung(Me.textDefaultEDV_Buchhaltung.Text)

        r_Settings.setSolarzellenWirkungsgrad(Me.setSolarzellenWirkungsgrad.getDecimalWertModul())

        ' The minimum and maximum number of modules per string are converted separately but stored
        ' in one call, as a pair.
        r_Settings.setAnzahlPVModuleInReihe(EinheitenKonverter.getDecimalWertZuUI(Me.textAnzahlPVModuleInReihe_min.Text), EinheitenKonverter.getDecimalWertZuUI(Me.textAnzahlPVModuleInReihe_max.Text))

        r_Settings.setPreviewedReportNames(Me.textPreviewReportNames.Text)
        r_Settings.SetPlanAbgabePfadFuer43TIT(Me.textPfad43TIT.Text)

        r_Settings.setAusgangsZustandGebaeude(DirectCast(Me.boxAusgangsZustandGebaeude.getSelectedTypedItem(), ComboBoxItem).InnerTag)

        ' The preferred culture is written only when the native-name map exists and a culture is
        ' selected. Otherwise the culture already stored in the settings is left unchanged. The
        ' selected combo item is the dictionary key.
        If m_hashNativeNameFromCIToShortcutCI IsNot Nothing AndAlso Me.comboCultureInfos.SelectedItem IsNot Nothing Then

            Dim shortcutCI As CultureInfo = Me.m_hashNativeNameFromCIToShortcutCI(Me.comboCultureInfos.SelectedItem)
            r_Settings.setPreferredCultureInfo(shortcutCI)

        End If

        ' Each orientation or inclination mode is the InnerTag of the selected ComboBoxItem, cast
        ' to its enum. The value and tuning-factor combos that follow instead parse the selected
        ' item's text with ValueStringParser.
        r_Settings.setPruefortOrientierung(CType(DirectCast(Me.boxPruefortOrientierung.getSelectedTypedItem(), ComboBoxItem).InnerTag, enumPruefortOrientierung))

        r_Settings.setPruefortOrientierungWert(ValueStringParser.Parse(Me.boxComboPruefortOrientierungWert.getSelectedTypedItem().ToString()))

        r_Settings.setPruefortOrientierungTuningFaktor(ValueStringParser.Parse(Me.boxComboPruefortOrientierungTuningFaktor.getSelectedTypedItem().ToString()))

        r_Settings.setPruefortNeigung(CType(DirectCast(Me.boxPruefortNeigung.getSelectedTypedItem(), ComboBoxItem).InnerTag, enumPruefortNeigung))
        r_Settings.setPruefortNeigungWert(ValueStringParser.Parse(Me.boxComboPruefortNeigungWert.getSelectedTypedItem().ToString()))
        r_Settings.setPruefortNeigungTuningFaktor(ValueStringParser.Parse(Me.boxComboPruefortNeigungTuningFaktor.getSelectedTypedItem().ToString()))

        ' The importKundenAusDB flag already held by the settings decides the customer. When it is
        ' set, a FremdKunde built from three empty strings is stored instead of the dialog's last
        ' customer.
        If r_Settings.importKundenAusDB Then
            r_Settings.setKunde(New FremdKunde("", "", ""))
        Else
            r_Settings.setKunde(Me.LetzterKunde)
        End If


        ' The last planning and the own logo come from state kept on the form, not from controls.
        r_Settings.setLetztePlanung(Me.LetzterleKurzzeitigePlanung)

        r_Settings.setEigenesLogo(EigenesLogo)

        ' The walkway of the roof drawing tab: active flags, widths and start distances, shown in
        ' metres and held in millimetres (as writeValuesDachzeichnung shows them).
        r_Settings.setWartungsGang(New Wartungsgang(Me.cbDachzeichnungWartungGangXAktiv.Checked,
                           Me.cbDachzeichnungWartungGangYAktiv.Checked,
                           MeterInMillimeter(Me.tbDachzeichnungWartungsgangBreiteX_m.Text),
                           MeterInMillimeter(Me.tbDachzeichnungWartungsgangBreiteY_m.Text),
                           MeterInMillimeter(Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Text),
                           MeterInMillimeter(Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Text)))

        ' Rechnung Vorschriften
        r_Settings.setLohnkosten(EinheitenKonverter.getDecimalWertZuUI(Me.textLohnkosten.Text))
        ' All cost and VAT text boxes go through the same decimal conversion as the other numeric
        ' fields.
        r_Settings.setLohnkostenSolar(EinheitenKonverter.getDecimalWertZuUI(Me.textLohnkostenSolar.Text))
        r_Settings.setLohnkostenLoehne(EinheitenKonverter.getDecimalWertZuUI(Me.textLohnkostenLoehne.Text))
        r_Settings.setMehrwertsteuer(EinheitenKonverter.getDecimalWertZuUI(Me.textMehrwertsteuer.Text))

        r_Settings.setPreisAbstandZwischenModulInMM(EinheitenKonverter.getDecimalWertZuUI(Me.textZwischenraumModule.Text))
        r_Settings.setPreisModulrahmenInMM(EinheitenKonverter.getDecimalWertZuUI(Me.textModulrahmen.Text))

        r_Settings.setPreisKabelInMeterProEinheit(EinheitenKonverter.getDecimalWertZuUI(Me.textKabellaenge.Text))

        ' The remaining tab groups write into the same object. The object returned therefore
        ' carries both these values and the ones set above.
        readValuesAuslegung(r_Settings)
        readValuesVerschattung(r_Settings)
        readValuesStuecklisteSpalten(r_Settings)

        Return r_Settings

    End Function

    ''' <summary>
    ''' Builds a Standort from the shared sites path, the complete ID and the file name, with empty
    ''' strings for its last two arguments. It shows that Standort in the picker together with the
    ''' given suppliers.
    ''' </summary>
    Private Sub writeValuesStandortAuswahl(ByVal p_kompletteStandortID As String, ByVal p_StandortDateiName As String, ByVal p_listLieferanten As List(Of Lieferant))

        ' The flag is raised only around the fill and lowered straight after. This holds back the
        ' supplier-changed notification for changes the fill itself makes, but not for later user
        ' changes.
        Me.userStandortAuswahl.DonotRaiseLieferantChanged = True

        Me.userStandortAuswahl.setzteStandortAufGUI(New Galnelio.Standort.Standort(Galnelio.StandortListe.PfadStandorteInklSlash, p_kompletteStandortID, p_StandortDateiName, "", ""), p_listLieferanten)

        Me.userStandortAuswahl.DonotRaiseLieferantChanged = False
        ' Runs after the picker has been filled, so the ID comes from the site and supplier now
        ' selected. With no location list no town is selected and the ID is left unset.
        If Me.userStandortAuswahl.comboOrt.SelectedItem IsNot Nothing Then Me.m_StandortKompletteID = CStr(m_ermitteleStandortKompletteID.Invoke(DirectCast(Me.userStandortAuswahl.comboOrt.SelectedItem, ComboBoxItemListe).ID, DirectCast(Me.userStandortAuswahl.comboLieferant.SelectedItem, Lieferant)))

        ' After filling, the continent, country, region and town levels, the picker itself and the
        ' supplier field are all made visible.
        Me.userStandortAuswahl.KontinentVisible = True
        Me.userStandortAuswahl.LandVisible = True
        Me.userStandortAuswahl.RegionVisible = True
        Me.userStandortAuswahl.OrtVisible = True
        Me.userStandortAuswahl.Visible = True

        Me.userStandortAuswahl.LieferantVisible = True
    End Sub

End Class

#End Region
