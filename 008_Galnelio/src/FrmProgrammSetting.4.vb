' Fills the controls of several pages of the program settings form from values passed in by the
' caller, without reading anything back. The maintenance walkway settings and roof textures go to
' the roof drawing page, the shading settings to the shading page, and the PV design limits and
' inverter and module filter lists to the design page. Each method only writes to controls, so the
' caller must supply every value, and the order of the assignments matters where checkbox events
' change other controls. Lengths are stored in millimetres and shown in metres.
Imports System.Xml.Serialization
Imports System.IO.Path
Imports Galnelio.Berechnung.clsBerechnung

Imports Obrotor.Ballastberechnung.Projektdefinition
Imports Obrotor.Ballastberechnung.AllgemeineDefinitionen

Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung.clsVPSKlimaFaktorTabelle
Imports Galnelio.Berechnung

Imports Galnelio.PVGenerator.EingabedatenSolar
Imports Galnelio.PVGenerator
Imports Galnelio.Zeichnung.Data.clsKollektor
Imports Galnelio.Solarthermieanlage.EingabedatenThermie
Imports Galnelio.Solarthermieanlage
Imports Galnelio.Montageplan
Imports Galnelio.Dachzeichnung.clsDachzeichnungsDaten
Imports Galnelio.Typ

Partial Public Class FrmProgrammSetting
    Inherits FrmBase


#Region "private Methoden"

    '''<summary>
    ''' Wertet alle Dachzeichnungsdaten für die Anzeige auf der UserControl-Page
    ''' für die Dachzeichnung aus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeValuesDachzeichnung(ByVal p_wartungsgang As Galnelio.Dachzeichnung.Data.Wartungsgang, _
                          ByVal p_TexturVerwendenSchraegdach As Boolean, _
                          ByVal p_TexturSchraegdach As Image, _
                          ByVal p_TexturVerwendenFlachdach As Boolean, _
                          ByVal p_TexturFlachdach As Image)

        Dim w_Wartungsgang As Galnelio.Dachzeichnung.Data.Wartungsgang = Nothing
        ' With no walkway object, both axes are shown as inactive, with empty, disabled boxes, so
        ' a stale value from an earlier call never stays visible.
        If p_wartungsgang IsNot Nothing Then
            w_Wartungsgang = p_wartungsgang

            ' Each width or offset box is enabled only while the checkbox for its axis is ticked.
            ' The checkbox is therefore set first and then read back for the Enabled states below.
            Me.cbDachzeichnungWartungGangXAktiv.Checked = w_Wartungsgang.istXAktiv
            ' The value is converted from millimetres to metres and formatted with the current
            ' culture. For example, 1200 mm becomes 1.2, which shows as "1,2" under a German
            ' culture.
            Me.tbDachzeichnungWartungsgangBreiteX_m.Text = CStr(w_Wartungsgang.xBreite_mm / 1000)
            Me.tbDachzeichnungWartungsgangBreiteX_m.Enabled = Me.cbDachzeichnungWartungGangXAktiv.Checked
            Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Text = CStr(w_Wartungsgang.XAbstandBeginnNach_mm / 1000)
            Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Enabled = Me.cbDachzeichnungWartungGangXAktiv.Checked

            ' The Y axis follows exactly the same pattern as the X axis above.
            Me.cbDachzeichnungWartungGangYAktiv.Checked = w_Wartungsgang.istYAktiv
            Me.tbDachzeichnungWartungsgangBreiteY_m.Text = CStr(w_Wartungsgang.yBreite_mm / 1000)
            Me.tbDachzeichnungWartungsgangBreiteY_m.Enabled = Me.cbDachzeichnungWartungGangYAktiv.Checked
            Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Text = CStr(w_Wartungsgang.YAbstandBeginnNach_mm / 1000)
            Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Enabled = Me.cbDachzeichnungWartungGangYAktiv.Checked

            w_Wartungsgang = Nothing
        Else
            Me.cbDachzeichnungWartungGangXAktiv.Checked = False
            Me.tbDachzeichnungWartungsgangBreiteX_m.Text = ""
            Me.tbDachzeichnungWartungsgangBreiteX_m.Enabled = False
            Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Text = ""
            Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Enabled = False

            Me.cbDachzeichnungWartungGangYAktiv.Checked = False
            Me.tbDachzeichnungWartungsgangBreiteY_m.Text = ""
            Me.tbDachzeichnungWartungsgangBreiteY_m.Enabled = False
            Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Text = ""
            Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Enabled = False
        End If

        Me.chkTexturVerwendenSchraegdach.Checked = p_TexturVerwendenSchraegdach
        ' The texture image must not be Nothing, because its Tag is read here. A Tag equal to the
        ' built-in texture's Tag marks the built-in image, which then fills the main picture box
        ' while the user preview is hidden and emptied. Object.Equals also treats two Nothing tags
        ' as equal.
        If Object.Equals(p_TexturSchraegdach.Tag, My.Resources.TexturSchraegdach.Tag) Then
            Me.picSchraegdach.Image = p_TexturSchraegdach
            Me.picTexturBenutzerSchraegdach.Visible = False
            Me.picTexturBenutzerSchraegdach.Image = Nothing
        Else
            ' A user texture is shown next to the built-in one. The main box keeps the built-in
            ' image and the separate preview shows the user image. Refresh redraws the preview at
            ' once.
            Me.picSchraegdach.Image = My.Resources.TexturSchraegdach
            Me.picTexturBenutzerSchraegdach.Image = p_TexturSchraegdach
            Me.picTexturBenutzerSchraegdach.Visible = True
            Me.picTexturBenutzerSchraegdach.Refresh()
        End If

        ' The flat roof checkbox and textures are written only when flat roofs are active.
        ' Otherwise those controls keep their previous state and the flat roof image is never
        ' read.
        If ModStyleVerwaltung.FlachdachAktiv() Then
            Me.chkTexturVerwendenFlachdach.Checked = p_TexturVerwendenFlachdach
            If Object.Equals(p_TexturFlachdach.Tag, My.Resources.TexturFlachdach.Tag) Then
                Me.picFlachdach.Image = p_TexturFlachdach
                Me.picTexturBenutzerFlachdach.Visible = False
                Me.picTexturBenutzerFlachdach.Image = Nothing
            Else
                Me.picFlachdach.Image = My.Resources.TexturFlachdach
                Me.picTexturBenutzerFlachdach.Image = p_TexturFlachdach
                Me.picTexturBenutzerFlachdach.Visible = True
                Me.picTexturBenutzerFlachdach.Refresh()
            End If
        End If

        ' Attaches translated tooltips to the two browse buttons for the user textures.
        Dim w_ToolTip As ToolTip = New ToolTip()
        w_ToolTip.SetToolTip(Me.buBenTexSchraegDurchsuchen, Uebersetzen(""))
        w_ToolTip.SetToolTip(Me.buBenTexFlachDurchsuchen, Uebersetzen(""))

    End Sub


    ''' <summary>
    ''' Schreibt die Überlegungs- und Zeichnungsdaten zur Verschattung-Page in die Oberfläche.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeValuesVerschattung(ByVal p_VerschattungMinimaleElevationUeberHorizont_grad As Decimal, _
                         ByVal p_VerschattungMinimaleElevationUeberDach_grad As Decimal, _
                         ByVal p_VerschattungSchrittweiteInMinuten As Integer, _
                         ByVal p_VerschattungSchattenfarbeSonnenstandSehrHoch As Color, _
                         ByVal p_VerschattungSchattenfarbeSonnenstandHoch As Color, _
                         ByVal p_VerschattungSchattenfarbeSonnenstandNormal As Color, _
                         ByVal p_VerschattungSchattenfarbeSonnenstandNiedrig As Color, _
                         ByVal p_VerschattungSchattenfarbeSonnenstandSehrNiedrig As Color)

        ' The elevation limits are in degrees and the calculation step is in minutes. Each is
        ' written as culture-formatted text.
        Me.tbMinimalerSonnenwinkelUeberHorizont_grad.Text = CStr(p_VerschattungMinimaleElevationUeberHorizont_grad)
        Me.tbMinimalerSonnenwinkelUeberGebaeude_grad.Text = CStr(p_VerschattungMinimaleElevationUeberDach_grad)

        Me.tbBerechnungsintervall_minuten.Text = CStr(p_VerschattungSchrittweiteInMinuten)

        ' The five shadow colours run from the highest sun elevation band to the lowest. They map
        ' to panFarbe1 through panFarbe5 in that order.
        Me.panFarbe1.BackColor = p_VerschattungSchattenfarbeSonnenstandSehrHoch
        Me.panFarbe2.BackColor = p_VerschattungSchattenfarbeSonnenstandHoch
        Me.panFarbe3.BackColor = p_VerschattungSchattenfarbeSonnenstandNormal
        Me.panFarbe4.BackColor = p_VerschattungSchattenfarbeSonnenstandNiedrig
        Me.panFarbe5.BackColor = p_VerschattungSchattenfarbeSonnenstandSehrNiedrig
    End Sub

    ''' <summary>
    ''' Schreibt die ListBoxen für die Moduldaten und Wechselrichter entsprechend der Aufstellung_
    ''' der Projekte, sofern es mehrere zur Auswahl gibt.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub writeValuesAuslegung(ByVal p_MaximalePhasenSchieflastBeachten As Boolean, _
                                     ByVal p_MaximalePhasenSchieflastManuell As Boolean, _
                                     ByVal p_MaximalePhasenSchieflastManuellWert As Decimal, _
                                     ByVal p_BenutzeUserAuslegungsveraheltnis As Boolean, _
                                     ByVal p_MaximalesAuslegungsverhaeltnis As Decimal, _
                                     ByVal p_MinimalesAuslegungsverhaeltnis As Decimal, _
                                     ByVal p_BenutzeUserModulTemperatur As Boolean, _
                                     ByVal p_MaximaleModulTemperatur As Decimal, _
                                     ByVal p_MinimaleModulTemperaturUoc As Decimal, _
                                     ByVal p_MinimaleModulTemperaturUmpp As Decimal, _
                                     ByVal p_ListeFilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichterListe, _
                                     ByVal p_FilterWechselrichterName As String, _
                                     ByVal p_DefaultFilterVerwendenWR As Boolean, _
                                     ByVal p_AuslegungsalternativenErtragZeigen As Boolean, _
                                     ByVal p_MaximalerSpannungsabfall As Decimal, _
                                     ByVal p_ModulvarianzAktiv As Boolean, _
                                     ByVal p_DefaultFilterVerwendenPV As Boolean, _
                                     ByVal p_ListeFilterPVModul As Galnelio.PVGenerator.FilterPVModulListe, _
                                     ByVal p_FilterPVModuleName As String)

        ' #################################################################
        ' ##### Ab hier: 3. Allgemeine Auslegungsparameter für PV ######
        ' #################################################################

        ' Erst der Wert von Hand: sein CheckedChanged hakt "Maximale Schieflast beachten" ab, das
        ' danach den gespeicherten Wert zeigt (OK ändert ihn so nicht ungefragt).
        Me.cbBenutzeUserMaxSchieflast.Checked = p_MaximalePhasenSchieflastManuell
        Me.cbMaxPhasenSchieflastBeachten.Checked = p_MaximalePhasenSchieflastBeachten
        ' The manual imbalance value is written whatever the state of the two checkboxes, so it is
        ' still there when the user ticks them later.
        Me.tbMaxSchieflast.Text = CStr(p_MaximalePhasenSchieflastManuellWert)

        ' The user design ratio checkbox is set before its lower and upper bounds are written,
        ' which are in percent.
        Me.cbBenutzeUserAuslegungsverhaeltnis.Checked = p_BenutzeUserAuslegungsveraheltnis
        Me.tbAuslegungsverhaeltnisVon_Prozent.Text = CStr(p_MinimalesAuslegungsverhaeltnis)
        Me.tbAuslegungsverhaeltnisBis_Prozent.Text = CStr(p_MaximalesAuslegungsverhaeltnis)

        ' Module temperatures have two lower limits, one for the open-circuit voltage and one for
        ' the MPP voltage, and one shared upper limit.
        Me.cbBenutzeUserModulTemperatur.Checked = p_BenutzeUserModulTemperatur
        Me.tbTemperaturVonUoc_Grad.Text = CStr(p_MinimaleModulTemperaturUoc)
        Me.tbTemperaturVonUmpp_Grad.Text = CStr(p_MinimaleModulTemperaturUmpp)
        Me.tbTemperaturBis_Grad.Text = CStr(p_MaximaleModulTemperatur)

        ' The list is cleared first, so repeated calls do not add the names twice. The combo box
        ' is enabled only when the filter list exists and holds at least one name.
        Me.cmbFilterWaehlenWR.Items.Clear()
        If p_ListeFilterWechselrichter IsNot Nothing AndAlso p_ListeFilterWechselrichter.getNamen.Count > 0 Then
            For Each w_Name As String In p_ListeFilterWechselrichter.getNamen
                Me.cmbFilterWaehlenWR.Items.Add(w_Name)
            Next
            Me.cmbFilterWaehlenWR.Enabled = True

            If Me.cmbFilterWaehlenWR.Items.Count > 0 Then
                ' A stored name is selected directly. With no stored name, the first entry is
                ' used. A stored name that matches no entry selects nothing, because the list was
                ' just cleared.
                If p_FilterWechselrichterName <> String.Empty Then
                    Me.cmbFilterWaehlenWR.SelectedItem = p_FilterWechselrichterName
                ElseIf Me.cmbFilterWaehlenWR.Items.Count > 0 Then
                    Me.cmbFilterWaehlenWR.SelectedIndex = 0
                End If
            End If
        Else
            Me.cmbFilterWaehlenWR.Enabled = False
        End If

        ' If the default filter is requested but nothing is selected, the default filter checkbox
        ' is cleared and the first entry is selected if there is one. For example, with the
        ' entries "A" and "B", the stored name "C" and the default flag True, the checkbox ends up
        ' unticked and "A" is selected. In every other case the checkbox simply mirrors the flag.
        If p_DefaultFilterVerwendenWR AndAlso Me.cmbFilterWaehlenWR.SelectedItem Is Nothing Then
            Me.cbArtdesFiltersWR.Checked = False
            If Me.cmbFilterWaehlenWR.Items.Count > 0 Then
                Me.cmbFilterWaehlenWR.SelectedIndex = 0
            End If
        Else
            Me.cbArtdesFiltersWR.Checked = p_DefaultFilterVerwendenWR
        End If

        ' PV module filters use the same rules as the inverter filters above. The list is rebuilt,
        ' enabled only when it has names, and the stored name or the first entry is selected.
        Me.cmbFilterWaehlenPV.Items.Clear()
        If p_ListeFilterPVModul IsNot Nothing AndAlso p_ListeFilterPVModul.getNamen.Count > 0 Then
            For Each w_Name As String In p_ListeFilterPVModul.getNamen
                Me.cmbFilterWaehlenPV.Items.Add(w_Name)
            Next
            Me.cmbFilterWaehlenPV.Enabled = True

            If Me.cmbFilterWaehlenPV.Items.Count > 0 Then
                If p_FilterPVModuleName <> String.Empty Then
                    Me.cmbFilterWaehlenPV.SelectedItem = p_FilterPVModuleName
                ElseIf Me.cmbFilterWaehlenPV.Items.Count > 0 Then
                    Me.cmbFilterWaehlenPV.SelectedIndex = 0
                End If
            End If
        Else
            Me.cmbFilterWaehlenPV.Enabled = False
        End If

        ' As for inverters, a requested default filter with no selection clears the checkbox and
        ' falls back to the first module filter.
        If p_DefaultFilterVerwendenPV AndAlso Me.cmbFilterWaehlenPV.SelectedItem Is Nothing Then
            Me.cbArtdesFiltersPV.Checked = False
            If Me.cmbFilterWaehlenPV.Items.Count > 0 Then
                Me.cmbFilterWaehlenPV.SelectedIndex = 0
            End If
        Else
            Me.cbArtdesFiltersPV.Checked = p_DefaultFilterVerwendenPV
        End If

        Me.cbAuslegungsalternativenErtrag.Checked = p_AuslegungsalternativenErtragZeigen

        ' The maximum voltage drop is written as culture-formatted text, like the other decimal
        ' limits.
        Me.tbSpannungsabfall_Maximal.Text = CStr(p_MaximalerSpannungsabfall)

        Me.cbModulvarianzVerwenden.Checked = p_ModulvarianzAktiv

    End Sub


#End Region

End Class
