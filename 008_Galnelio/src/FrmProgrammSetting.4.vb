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
        If p_wartungsgang IsNot Nothing Then
            w_Wartungsgang = p_wartungsgang

            Me.cbWartungsgangHorizontal.Checked = w_Wartungsgang.HorizontalAktiv
            ' Widths and distances are held in millimetres and shown in metres, e.g. 1200 becomes
            ' 1.2. CStr uses the current culture, so a German system shows "1,2".
            Me.tbxWartungsgangHorizontalBreite.Text = CStr(w_Wartungsgang.HorizontalBreite / 1000)
            ' Checked is assigned first so that each text box is enabled exactly when its walkway
            ' direction is active.
            Me.tbxWartungsgangHorizontalBreite.Enabled = Me.cbWartungsgangHorizontal.Checked
            Me.tbxWartungsgangHorizontalAbstand.Text = CStr(w_Wartungsgang.HorizontalAbstand / 1000)
            Me.tbxWartungsgangHorizontalAbstand.Enabled = Me.cbWartungsgangHorizontal.Checked

            Me.cbWartungsgangVertikal.Checked = w_Wartungsgang.VertikalAktiv
            Me.tbxWartungsgangVertikalBreite.Text = CStr(w_Wartungsgang.VertikalBreite / 1000)
            Me.tbxWartungsgangVertikalBreite.Enabled = Me.cbWartungsgangVertikal.Checked
            Me.tbxWartungsgangVertikalAbstand.Text = CStr(w_Wartungsgang.VertikalAbstand / 1000)
            Me.tbxWartungsgangVertikalAbstand.Enabled = Me.cbWartungsgangVertikal.Checked

            w_Wartungsgang = Nothing
        Else
            ' Without a walkway object both directions are shown as inactive with empty, disabled
            ' fields.
            Me.cbWartungsgangHorizontal.Checked = False
            Me.tbxWartungsgangHorizontalBreite.Text = ""
            Me.tbxWartungsgangHorizontalBreite.Enabled = False
            Me.tbxWartungsgangHorizontalAbstand.Text = ""
            Me.tbxWartungsgangHorizontalAbstand.Enabled = False

            Me.cbWartungsgangVertikal.Checked = False
            Me.tbxWartungsgangVertikalBreite.Text = ""
            Me.tbxWartungsgangVertikalBreite.Enabled = False
            Me.tbxWartungsgangVertikalAbstand.Text = ""
            Me.tbxWartungsgangVertikalAbstand.Enabled = False
        End If

        Me.cbxVerwendeTexturFuerSchraegdach.Checked = p_TexturVerwendenSchraegdach
        ' The built-in slope texture is recognized by its Tag matching the resource's Tag.
        ' p_TexturSchraegdach must not be Nothing, since .Tag is read here. If both Tags are
        ' Nothing, Object.Equals returns True and the passed image is shown as the built-in
        ' texture.
        If Object.Equals(p_TexturSchraegdach.Tag, My.Resources.TexturSchraegdach.Tag) Then
            Me.pbxTexturFuerSchraegdach.Image = p_TexturSchraegdach
            Me.pbxEigeneTexturSchraegdach.Visible = False
            Me.pbxEigeneTexturSchraegdach.Image = Nothing
        Else
            ' For a custom texture, the standard box keeps showing the built-in resource and the
            ' custom image goes to the second picture box, which only becomes visible in this
            ' case.
            Me.pbxTexturFuerSchraegdach.Image = My.Resources.TexturSchraegdach
            Me.pbxEigeneTexturSchraegdach.Image = p_TexturSchraegdach
            Me.pbxEigeneTexturSchraegdach.Visible = True
            Me.pbxEigeneTexturSchraegdach.Refresh()
        End If

        ' The flat roof controls are only filled when FlachdachVerfuegbar() is true. Otherwise
        ' they keep their current state and p_TexturFlachdach is never read, so it may then be
        ' Nothing.
        If FlachdachVerfuegbar() Then
            Me.cbxVerwendeTexturFuerFlachdach.Checked = p_TexturVerwendenFlachdach
            If Object.Equals(p_TexturFlachdach.Tag, My.Resources.TexturFlachdach.Tag) Then
                Me.pbxTexturFuerFlachdach.Image = p_TexturFlachdach
                Me.pbxEigeneTexturFlachdach.Visible = False
                Me.pbxEigeneTexturFlachdach.Image = Nothing
            Else
                Me.pbxTexturFuerFlachdach.Image = My.Resources.TexturSchraegdach
                Me.pbxEigeneTexturFlachdach.Image = p_TexturFlachdach
                Me.pbxEigeneTexturFlachdach.Visible = True
                Me.pbxEigeneTexturFlachdach.Refresh()
            End If
        End If

        Dim w_ToolTip As ToolTip = New ToolTip()
        w_ToolTip.SetToolTip(Me.btnTexturSchraegdachWaehlen, Uebersetzen(""))
        w_ToolTip.SetToolTip(Me.btnTexturFlachdachWaehlen, Uebersetzen(""))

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

        ' The degree values are written via CStr and so use the current culture's decimal
        ' separator.
        Me.numVerschattungMinimaleElevationUeberHorizont.Text = CStr(p_VerschattungMinimaleElevationUeberHorizont_grad)
        Me.numVerschattungMinimaleElevationUeberDach.Text = CStr(p_VerschattungMinimaleElevationUeberDach_grad)

        Me.numSchrittweiteMinuten.Text = CStr(p_VerschattungSchrittweiteInMinuten)

        Me.cp_SchattenfarbeSonnenSehrHoch.SelectedColor = p_VerschattungSchattenfarbeSonnenstandSehrHoch
        Me.cp_SchattenfarbeSonnenHoch.SelectedColor = p_VerschattungSchattenfarbeSonnenstandHoch
        Me.cp_SchattenfarbeSonnenNormal.SelectedColor = p_VerschattungSchattenfarbeSonnenstandNormal
        Me.cp_SchattenfarbeSonnenNiedrig.SelectedColor = p_VerschattungSchattenfarbeSonnenstandNiedrig
        Me.cp_SchattenfarbeSonnenSehrNiedrig.SelectedColor = p_VerschattungSchattenfarbeSonnenstandSehrNiedrig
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

        Me.cbMaximalePhasenSchieflastBeachten.Checked = p_MaximalePhasenSchieflastBeachten
        Me.cbManuellMaximalePhasenSchieflast.Checked = p_MaximalePhasenSchieflastManuell
        ' The numeric fields of this page are filled regardless of their checkbox state. This
        ' method changes no Enabled flags for them.
        Me.numManuellMaximalePhasenSchieflast.Text = CStr(p_MaximalePhasenSchieflastManuellWert)

        Me.cbNutzeBenutzerdefiniertesAuslegungsverhaeltnis.Checked = p_BenutzeUserAuslegungsveraheltnis
        Me.numMinimalesAuslegungsverhaeltnis.Text = CStr(p_MinimalesAuslegungsverhaeltnis)
        Me.numMaximalesAuslegungsverhaeltnis.Text = CStr(p_MaximalesAuslegungsverhaeltnis)

        Me.cbNutzeBenutzerdefinierteModultemperatur.Checked = p_BenutzeUserModulTemperatur
        Me.numMinimaleModultemperaturUoc.Text = CStr(p_MinimaleModulTemperaturUoc)
        Me.numMinimaleModultemperaturUmpp.Text = CStr(p_MinimaleModulTemperaturUmpp)
        Me.numMaximaleModultemperatur.Text = CStr(p_MaximaleModulTemperatur)

        Me.lbxAuswahlFilterWR.Items.Clear()
        ' The list box is only enabled when a filter list exists and has at least one name.
        ' Otherwise it stays empty and disabled.
        If p_ListeFilterWechselrichter IsNot Nothing AndAlso p_ListeFilterWechselrichter.getNamen.Count > 0 Then
            For Each w_Name As String In p_ListeFilterWechselrichter.getNamen
                Me.lbxAuswahlFilterWR.Items.Add(w_Name)
            Next
            Me.lbxAuswahlFilterWR.Enabled = True

            If Me.lbxAuswahlFilterWR.Items.Count > 0 Then
                If p_FilterWechselrichterName <> String.Empty Then
                    ' In VB a Nothing string equals String.Empty, so a missing name also falls
                    ' through to index 0. A name not contained in the freshly filled list leaves
                    ' the box without a selection.
                    Me.lbxAuswahlFilterWR.SelectedItem = p_FilterWechselrichterName
                ElseIf Me.lbxAuswahlFilterWR.Items.Count > 0 Then
                    Me.lbxAuswahlFilterWR.SelectedIndex = 0
                End If
            End If
        Else
            Me.lbxAuswahlFilterWR.Enabled = False
        End If

        ' This is reached with no selection only when the stored name is not in the list or there
        ' is no list, because an empty name already selected index 0. The default flag is then
        ' cleared rather than left pointing at nothing, and the first entry is preselected if one
        ' exists.
        If p_DefaultFilterVerwendenWR AndAlso Me.lbxAuswahlFilterWR.SelectedItem Is Nothing Then
            Me.cbDefaultFilterVerwendenWR.Checked = False
            If Me.lbxAuswahlFilterWR.Items.Count > 0 Then
                Me.lbxAuswahlFilterWR.SelectedIndex = 0
            End If
        Else
            Me.cbDefaultFilterVerwendenWR.Checked = p_DefaultFilterVerwendenWR
        End If

        Me.lbxAuswahlFilterPVModule.Items.Clear()
        If p_ListeFilterPVModul IsNot Nothing AndAlso p_ListeFilterPVModul.getNamen.Count > 0 Then
            For Each w_Name As String In p_ListeFilterPVModul.getNamen
                Me.lbxAuswahlFilterPVModule.Items.Add(w_Name)
            Next
            Me.lbxAuswahlFilterPVModule.Enabled = True

            If Me.lbxAuswahlFilterPVModule.Items.Count > 0 Then
                If p_FilterPVModuleName <> String.Empty Then
                    Me.lbxAuswahlFilterPVModule.SelectedItem = p_FilterPVModuleName
                ElseIf Me.lbxAuswahlFilterPVModule.Items.Count > 0 Then
                    Me.lbxAuswahlFilterPVModule.SelectedIndex = 0
                End If
            End If
        Else
            Me.lbxAuswahlFilterPVModule.Enabled = False
        End If

        ' Same rule as for the inverter filter: the default flag is only kept when a module filter
        ' is actually selected.
        If p_DefaultFilterVerwendenPV AndAlso Me.lbxAuswahlFilterPVModule.SelectedItem Is Nothing Then
            Me.cbDefaultFilterVerwendenPV.Checked = False
            If Me.lbxAuswahlFilterPVModule.Items.Count > 0 Then
                Me.lbxAuswahlFilterPVModule.SelectedIndex = 0
            End If
        Else
            Me.cbDefaultFilterVerwendenPV.Checked = p_DefaultFilterVerwendenPV
        End If

        Me.cbAuslegungsalternativenErtrag.Checked = p_AuslegungsalternativenErtragZeigen

        Me.numMaximalerSpannungsabfall.Text = CStr(p_MaximalerSpannungsabfall)

        Me.cbModulvarianzBenutzen.Checked = p_ModulvarianzAktiv

    End Sub


#End Region

End Class
