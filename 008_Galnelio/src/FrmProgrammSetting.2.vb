' Fills the program settings form with values and builds its tabs, language, unit system, customer
' article number, path and tooltip controls. init is the entry point. It sets up the location
' selection, creates the tabs, activates one tab, and falls back to default settings when none are
' passed. It then hands each tab's values to the writeValues helpers and fills the remaining
' controls directly. Some values come from the passed Settings object, while language, printing,
' unit system, customer, paths and the default PV module are read from the global
' g_SettingsApplication. The two tooltip fields are released by disposeToolTips before each new
' init and again when the form is disposed.
Imports System.Globalization
Imports Galnelio

Partial Public Class FrmProgrammSetting
    Inherits FrmBase

    ''' <summary>
    ''' Tooltip for the project file and parts list export path boxes, created anew on each init
    ''' call.
    ''' </summary>
    Private m_toolTipPfade As ToolTip
    ''' <summary>
    ''' Tooltip for the central database path box; it is only created when Angebotsdaten is active
    ''' and otherwise stays Nothing.
    ''' </summary>
    Private m_toolTipPfadDB As ToolTip

#Region "public Methoden"
    ''' <summary>
    ''' p_selID is the name of the tab to open; when it is Nothing or empty the general tab is
    ''' shown. If p_applicationSettings is Nothing, only the values read from it fall back to the
    ''' defaults; everything read from g_SettingsApplication is unaffected.
    ''' </summary>
    Public Sub init(ByVal p_applicationSettings As Settings, _
                    ByVal p_ermitteleStandortKompletteID As delegateErmitteleStandortKompletteID, _
                    ByVal p_listLieferanten As List(Of Galnelio.Standort.Typ.Lieferant), _
                    ByVal p_ListeFilterWechselrichter As PVGenerator.FilterWechselrichterListe, _
                    ByVal p_ListeFilterPVModule As PVGenerator.FilterPVModulListe, _
                    ByVal p_selID As String)

        ' #### Standort Auswahl #### '
        userStandortAuswahl.KontinentVisible = True
        userStandortAuswahl.LandVisible = True
        userStandortAuswahl.RegionVisible = True
        userStandortAuswahl.OrtVisible = True
        userStandortAuswahl.LieferantVisible = True

        userStandortAuswahl.ComboSize = New Size(200, 23)
        ShowOkButton = True
        ' The tabs are created here before setAktive below selects one of them by its name.
        initRegisterkarte()
        m_ermitteleStandortKompletteID = p_ermitteleStandortKompletteID

        If String.IsNullOrEmpty(p_selID) Then
            userRegisterkarten.setAktive(pAllgemein.Name)
        Else
            userRegisterkarten.setAktive(p_selID)
        End If

        ' Replacing the parameter makes every later writeValues call see the default values
        ' instead of Nothing.
        If p_applicationSettings Is Nothing Then
            p_applicationSettings = Settings.GetDefaultSettings
        End If

        writeValuesDachzeichnung( _
                                 p_applicationSettings.Wartungsgang, _
                                 p_applicationSettings.TexturVerwendenBeiSchraegdach, _
                                 p_applicationSettings.TexturSchraegdach, _
                                 p_applicationSettings.TexturVerwendenBeiFlachdach, _
                                 p_applicationSettings.TexturFlachdach)

        writeValuesVerschattung( _
                                p_applicationSettings.VerschattungMinimaleElevationUeberHorizont_grad, _
                                p_applicationSettings.VerschattungMinimaleElevationUeberDach_grad, _
                                p_applicationSettings.VerschattungSchrittweiteInMinuten, _
                                p_applicationSettings.VerschattungSchattenfarbeSonnenstandSehrHoch, _
                                p_applicationSettings.VerschattungSchattenfarbeSonnenstandHoch, _
                                p_applicationSettings.VerschattungSchattenfarbeSonnenstandNormal, _
                                p_applicationSettings.VerschattungSchattenfarbeSonnenstandNiedrig, _
                                p_applicationSettings.VerschattungSchattenfarbeSonnenstandSehrNiedrig)
        ' The sun position algorithm is written by its own helper, separate from the other shading
        ' values.
        writeValueSonnenstandsalgorithmus(p_applicationSettings.VerschattungSonnenstandsalgorithmus)

        writeValuesStandortAuswahl(p_applicationSettings.DefaultStandortID, _
                                   p_applicationSettings.DefaultStandortDateiName, p_listLieferanten)

        writeValuesAuslegung(p_applicationSettings.MaximalePhasenSchieflastBeachten, _
                             p_applicationSettings.MaximalePhasenSchieflastManuell, _
                             p_applicationSettings.MaximalePhasenSchieflastManuellWert, _
                             p_applicationSettings.BenutzeUserAuslegungsveraheltnis, _
                             p_applicationSettings.MaximalesAuslegungsverhaeltnis, _
                             p_applicationSettings.MinimalesAuslegungsverhaeltnis, _
                             p_applicationSettings.BenutzeUserModulTemperatur, _
                             p_applicationSettings.MaximaleModulTemperatur, _
                             p_applicationSettings.MinimaleModulTemperaturUoc, _
                             p_applicationSettings.MinimaleModulTemperaturUmpp, _
                             p_ListeFilterWechselrichter, _
                             p_applicationSettings.DefaultWRFilterName, _
                             p_applicationSettings.DefaultWRFilterVerwenden, _
                             p_applicationSettings.AuslegungsalternativenErtragZeigen, _
                             p_applicationSettings.MaximalerSpannungsabfall, _
                             p_applicationSettings.ModulvarianzAktiv, _
                             p_applicationSettings.DefaultPVFilterVerwenden, _
                             p_ListeFilterPVModule, _
                             p_applicationSettings.DefaultPVFilterName)


        ' The parts list helpers take the whole settings object instead of single values.
        writeValuesStueklisteSettings(p_applicationSettings)
        writeValuesStuecklisteSpalten(p_applicationSettings)

        '' neuer Text
        tbAuslegungsverhaeltnisVon_Prozent.TextUnit = PVscout.Sprache.Sprache.getText(tbAuslegungsverhaeltnisVon_Prozent.TextUnit)
        ' Like the line above, each unit label's current TextUnit is used as the key for getText
        ' and replaced by the translated text.
        tbAuslegungsverhaeltnisBis_Prozent.TextUnit = PVscout.Sprache.Sprache.getText(tbAuslegungsverhaeltnisBis_Prozent.TextUnit)
        tbTemperaturVonUoc_Grad.TextUnit = PVscout.Sprache.Sprache.getText(tbTemperaturVonUoc_Grad.TextUnit)
        tbTemperaturVonUmpp_Grad.TextUnit = PVscout.Sprache.Sprache.getText(tbTemperaturVonUmpp_Grad.TextUnit)
        tbTemperaturBis_Grad.TextUnit = PVscout.Sprache.Sprache.getText(tbTemperaturBis_Grad.TextUnit)
        tbMaxSchieflast.TextUnit = PVscout.Sprache.Sprache.getText(tbMaxSchieflast.TextUnit)


        '' Sprache
        comboCultureInfos.Items.Clear()
        ' Any exception while filling the languages ends the loop and is swallowed, so the combo
        ' may keep only the names added so far. A native name that is already in the hashtable
        ' makes Hashtable.Add throw and ends up here.
        Try

            '' Sprachen hinzufügen
            For Each ci As CultureInfo In Galnelio.Sprache.Sprache.getCultureInfos
                comboCultureInfos.Items.Add(ci.NativeName)

                ' The hashtable is created on first use and maps each native name shown in the
                ' combo back to its CultureInfo, so a selected text can be turned back into a
                ' culture.
                If m_hashNativeNameFromCIToShortcutCI Is Nothing Then
                    m_hashNativeNameFromCIToShortcutCI = New Hashtable
                End If
                m_hashNativeNameFromCIToShortcutCI.Add(ci.NativeName, ci)

            Next

            ' The current UI culture is selected first, then replaced by the culture stored in the
            ' settings. The first selection only stays if the second line throws, for example when
            ' the stored CultureInfo is Nothing.
            comboCultureInfos.SelectedItem = Galnelio.Sprache.Sprache.CurrentCultureInfo.NativeName
            comboCultureInfos.SelectedItem = g_SettingsApplication.CultureInfo.NativeName
        Catch ex As Exception
            '' im Designer etwas ein trgen, was später bei der Programmausführung funktioniert, aber dort noch nicht existiert.
        End Try


        chkAusdruckSW.Checked = g_SettingsApplication.PrintSchwarzWeiß
        chkSpeicherDiagrammEinspaltig.Checked = g_SettingsApplication.SpeicherDiagrammEinspaltig

        '#### Einheitensystem ####'
        Dim x As Integer = 0
        ' Sorting stays off so each item's index matches its position in getEinheitensysteme,
        ' which the SelectedIndex below relies on.
        comboEinheitensysteme.Sorted = False
        comboEinheitensysteme.Items.Clear()
        ' x keeps the index of the entry equal to the stored unit system and stays 0 when none
        ' matches. Example: entries {A, B, C} with B stored gives x = 1, and without a match the
        ' first entry is selected.
        For lauf As Integer = 0 To Galnelio.Typ.Einheitensystem.getEinheitensysteme.Length - 1
            comboEinheitensysteme.Items.Add(Galnelio.Typ.Einheitensystem.getEinheitensysteme(lauf))

            If Galnelio.Typ.Einheitensystem.getEinheitensysteme(lauf) = g_SettingsApplication.Einheitensystem Then
                x = lauf
            End If
        Next
        comboEinheitensysteme.SelectedIndex = x

        '' von DB füllen
        comboKundenArtikelnummern.Items.Clear()
        ' The customer names come from the database, one item per customer with its own article
        ' numbers.
        For Each kunde As Welvotia.Typ.FremdKunde In ModDatenbankGarleRen.getDatabaseKundenMitEigenenArtikelNummernWelvotia()
            comboKundenArtikelnummern.Items.Add(kunde.NameKunde)
        Next

        '' Fremdkunde mit eigener Artikelnummer
        Dim kun As Welvotia.Typ.FremdKunde = g_SettingsApplication.KundenArtikelnummern
        ' An empty customer name means the feature is off. The checkbox is cleared and the combo
        ' disabled, but it still gets its first entry selected so it has a value once enabled.
        If kun.NameKunde = "" Then
            cbKundenArtikelnummern.Checked = False
            comboKundenArtikelnummern.Enabled = False

            If comboKundenArtikelnummern.Items.Count > 0 Then
                comboKundenArtikelnummern.SelectedIndex = 0
            End If
        Else
            cbKundenArtikelnummern.Checked = True
            comboKundenArtikelnummern.Enabled = True

            If comboKundenArtikelnummern.Items.Count > 0 Then
                ' The stored customer name is selected as an item, so it must match one of the
                ' names loaded from the database.
                comboKundenArtikelnummern.SelectedItem = kun.NameKunde
            End If
        End If

        ' Tooltips from an earlier init call are released before new ones are made, so repeated
        ' calls do not pile up ToolTip objects.
        disposeToolTips()
        Dim toolTip1 As New ToolTip()
        m_toolTipPfade = toolTip1

        ' ShowAlways lets the path tip appear even when the form is not the active window.
        toolTip1.ShowAlways = True


        '#### Dateipfade ####'
        Try
            ' PfadProjektdateien
            If Not String.IsNullOrEmpty(g_SettingsApplication.PfadProjektdateien) Then
                ' A missing project folder is created. If that fails, the error is only written to
                ' the console and the path is still shown. The outer Try swallows any other error
                ' in this block, and the steps after it still run.
                If Not System.IO.Directory.Exists(g_SettingsApplication.PfadProjektdateien) Then
                    Try
                        System.IO.Directory.CreateDirectory(g_SettingsApplication.PfadProjektdateien)
                    Catch ex As Exception
                        System.Console.WriteLine(ex.Message + "#(12bd92a)#" + ex.StackTrace)
                    End Try
                End If

                tbPfadProjektdateien.Text = g_SettingsApplication.PfadProjektdateien

                ' Set up the ToolTip text for the Object.
                toolTip1.SetToolTip(tbPfadProjektdateien, tbPfadProjektdateien.Text)
            End If

            ' PfadStuecklistenexport
            If Not String.IsNullOrEmpty(g_SettingsApplication.PfadStuecklistenexport) Then
                ' Same handling as the project folder: create it if it is missing, log any failure
                ' and show the path anyway.
                If Not System.IO.Directory.Exists(g_SettingsApplication.PfadStuecklistenexport) Then
                    Try
                        System.IO.Directory.CreateDirectory(g_SettingsApplication.PfadStuecklistenexport)
                    Catch ex As Exception
                        System.Console.WriteLine(ex.Message + "#(12bd92a)#" + ex.StackTrace)
                    End Try
                End If

                tbPfadStuecklistenexport.Text = g_SettingsApplication.PfadStuecklistenexport

                ' Set up the ToolTip text for the Object.
                toolTip1.SetToolTip(tbPfadStuecklistenexport, tbPfadStuecklistenexport.Text)
            End If


            ' PathToCentralDB
            If ModStyleVerwaltung.AngebotsdatenAktiv() Then
                ' The database path gets its own tooltip so it can be released separately through
                ' m_toolTipPfadDB.
                Dim toolTip2 As New ToolTip
                m_toolTipPfadDB = toolTip2
                labPfadDB.TextKey = "TextPfadKundendatenbank"

                ' With an empty database path, the database controls keep their designer
                ' visibility and no tooltip or checkbox value is set.
                If Not String.IsNullOrEmpty(g_SettingsApplication.PathToCentralDB) Then
                    ' An existing folder is shown normally. A missing one is still shown, and the
                    ' red background marks it as not found.
                    If System.IO.Directory.Exists(g_SettingsApplication.PathToCentralDB) Then
                        Try
                            tbPfadDB.Text = g_SettingsApplication.PathToCentralDB
                            labPfadDB.Visible = True
                            tbPfadDB.Visible = True
                            buPfadauswahlzuPfadDB.Visible = True

                        Catch ex As Exception
                            System.Console.WriteLine(ex.Message + "#(12bd92a)#" + ex.StackTrace)
                            labPfadDB.Visible = False
                            tbPfadDB.Visible = False
                            buPfadauswahlzuPfadDB.Visible = False
                        End Try
                    Else
                        tbPfadDB.Text = g_SettingsApplication.PathToCentralDB
                        labPfadDB.Visible = True
                        tbPfadDB.Visible = True
                        cbUsePathDB.Visible = True

                        buPfadauswahlzuPfadDB.Visible = True
                        tbPfadDB.setMyBaseBackColor(Color.Red)
                    End If


                    toolTip2.SetToolTip(tbPfadDB, tbPfadDB.Text)

                    ' CheckBox PathToCentralDB
                    cbUsePathDB.Visible = True
                    ' The checkbox shows whether the stored central database path is used.
                    cbUsePathDB.Checked = g_SettingsApplication.UsePathToCentralDB
                End If
            Else
                ' Without Angebotsdaten, every database path control is hidden.
                labPfadDB.Visible = False
                tbPfadDB.Visible = False
                buPfadauswahlzuPfadDB.Visible = False
                cbUsePathDB.Visible = False
                buPfadauswahlzuPfadDB.Visible = False
                tbPfadDB.Visible = False
                labPfadDB.Visible = False
            End If
        Catch ex As Exception
            'Its fine - no error
        End Try

        ' The default PV module also comes from the global settings, not from
        ' p_applicationSettings.
        writeValuesPVModulAufGUI(g_SettingsApplication.DefaultPVM)

        ' The form width depends on the active design: 745 for the PVscout 2.0 design, otherwise
        ' 765.
        If ModStyleVerwaltung.PVscout20Design() Then
            Me.Width = 745
        Else
            Me.Width = 765
        End If

        ' In the Gestell version the parts list export path and the unit system choice are hidden.
        ' Their values were still filled above.
        If isGestellversionVersion() Then
            ' ausblenden ...
            labPfadStuecklistenexport.Visible = False
            tbPfadStuecklistenexport.Visible = False
            buPfadauswahlzuStuecklistenexporten.Visible = False

            comboEinheitensysteme.Visible = False
            labDefaulteinheitensystem.Visible = False

        End If

        ' 2nd Edi
        chkSpeicherDiagrammEinspaltig.Visible = ModStyleVerwaltung.Akku2ndEditionAktiv()
        chkAusdruckSW.Visible = True
        ' The extended settings are written last, from the same settings object as the tab
        ' helpers.
        writeValuesErweitert(p_applicationSettings)

    End Sub
#End Region

#Region "private Methoden"
    ''' <summary>
    ''' Disposes both tooltips and sets the fields to Nothing, so later calls skip them. This lets
    ''' init and the Disposed handler both call it.
    ''' </summary>
    Private Sub disposeToolTips()
        If m_toolTipPfade IsNot Nothing Then
            m_toolTipPfade.Dispose()
            m_toolTipPfade = Nothing
        End If
        If m_toolTipPfadDB IsNot Nothing Then
            m_toolTipPfadDB.Dispose()
            m_toolTipPfadDB = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs on the form's Disposed event so tooltips made by init are released with the form.
    ''' </summary>
    Private Sub FrmProgrammSetting_ToolTipsDisposed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Disposed
        disposeToolTips()
    End Sub

    ''' <summary>
    ''' The general and shading tabs are always created. The design, parts list and Auslegung tabs
    ''' are only created when the calculation software is active, so p_selID can only open those
    ''' tabs in that case.
    ''' </summary>
    Private Sub initRegisterkarte()
        userRegisterkarten.createNewRegister(pAllgemein.Name, "OrdnerProgramm", "TextProgramm")

        If ModStyleVerwaltung.BerechnungsoftwareAktiv Then
            userRegisterkarten.createNewRegister(pAuslegung.Name, "OrdnerAuslegung", "TextAuslegung")
        End If


        userRegisterkarten.createNewRegister(pVerschattung.Name, "OrdnerVerschattung", "TextVerschattung")

        If ModStyleVerwaltung.BerechnungsoftwareAktiv Then
            userRegisterkarten.createNewRegister(pDachzeichnung.Name, "OrdnerDachzeichnung", "TextDachzeichnung")
            userRegisterkarten.createNewRegister(pStueckliste.Name, "OrdnerStueckliste", "TextStueckliste")
        End If

    End Sub

    ''' <summary>
    ''' Reloads the customer names from the database and selects the first one, without applying the
    ''' stored customer as init does.
    ''' </summary>
    Private Sub init_SeperatorCombobox()
        comboKundenArtikelnummern.Items.Clear()
        For Each kunde As Welvotia.Typ.FremdKunde In ModDatenbankGarleRen.getDatabaseKundenMitEigenenArtikelNummernWelvotia()
            comboKundenArtikelnummern.Items.Add(kunde.NameKunde)
        Next

        ' Kunde
        If comboKundenArtikelnummern.Items.Count > 0 Then
            comboKundenArtikelnummern.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo with the seven language text keys and selects the one equal to p_selTextKey.
    ''' Example: "SprachenEnglisch" selects index 2, and an unknown key falls back to index 0,
    ''' "SprachenAuto".
    ''' </summary>
    Private Sub fillComboboxAndSelectKey(ByRef p_combo As Galnelio.Controls.ComboBoxLanguage, ByVal p_selTextKey As String)

        Dim arrData As String()
        Dim index As Integer

        p_combo.Items.Clear()

        ' New String(6) makes an array with upper bound 6, so there are seven entries, 0 to 6.
        arrData = New String(6) {}
        arrData(0) = "SprachenAuto"
        arrData(1) = "SprachenDeutsch"
        arrData(2) = "SprachenEnglisch"
        arrData(3) = "SprachenSpanisch"
        arrData(4) = "SprachenFranzösisch"
        arrData(5) = "SprachenItalienisch"
        arrData(6) = "SprachenNiederländisch"

        ' -1 marks that no key has matched yet and is checked after the loop.
        index = -1

        For lauf As Integer = 0 To arrData.GetLength(0) - 1
            p_combo.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage(arrData(lauf)))
            If arrData(lauf) = p_selTextKey Then index = lauf
        Next

        If index <> -1 Then
            p_combo.SelectedIndex = index
        Else
            p_combo.SelectedIndex = 0
        End If

    End Sub

#End Region

End Class
