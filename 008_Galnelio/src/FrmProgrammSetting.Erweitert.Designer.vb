''' <summary>
''' Designer-Teil des Dialogs Programmeinstellungen: die Felder der übrigen Werte, die
''' readApplicationSettings übernimmt (Kollaboration, Vorgaben, Prüfort, Lohn- und Preisangaben),
''' schlicht als Zeilen aus Name und Feld im Register Allgemein.
''' </summary>
Partial Class FrmProgrammSetting

    ''' <summary>Ein Auswahleintrag: angezeigter Text und der Wert dahinter.</summary>
    Friend Class ComboBoxItem
        Public Property Text As String
        Public Property InnerTag As Object

        Public Sub New(ByVal p_Text As String, ByVal p_InnerTag As Object)
            Me.Text = p_Text
            Me.InnerTag = p_InnerTag
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class

    ''' <summary>Eine Auswahl, die den gewählten Eintrag selbst liefert.</summary>
    Friend Class ComboBoxEintrag
        Inherits Galnelio.Controls.ComboBox

        Public Function getSelectedTypedItem() As Object
            Return Me.SelectedItem
        End Function
    End Class

    ''' <summary>Ein Feld für einen Wirkungsgrad des Moduls.</summary>
    Friend Class TextBoxModulwert
        Inherits Galnelio.Controls.TextBox

        Public Function getDecimalWertModul() As Decimal
            Return Galnelio.Werkzeuge.EinheitenKonverter.getDecimalWertZuUI(Me.Text)
        End Function
    End Class

    Friend WithEvents checkCollaborationRole As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents checkCollaborationOptions As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents checkCollaborationAutoLogin As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents checkCollaborationArtifactDownload As New Galnelio.Controls.CheckBoxLanguage()
    Friend WithEvents textCollaborationUser As New Galnelio.Controls.TextBox()
    Friend WithEvents textCollaborationPropellant As New Galnelio.Controls.TextBox()
    Friend WithEvents textCollaborationEndpointURI As New Galnelio.Controls.TextBox()
    Friend WithEvents textGUIPreference As New Galnelio.Controls.TextBox()
    Friend WithEvents textDefault_TaschenPlatzierung As New Galnelio.Controls.TextBox()
    Friend WithEvents cmbNostalgieEmpfindlichkeit As New ComboBoxEintrag()
    Friend WithEvents textDachflaechenNeigungMax As New Galnelio.Controls.TextBox()
    Friend WithEvents textdefaultDachAusrichtung As New Galnelio.Controls.TextBox()
    Friend WithEvents textdefaultVerschattung As New Galnelio.Controls.TextBox()
    Friend WithEvents textInitialpreishalten As New Galnelio.Controls.TextBox()
    Friend WithEvents textDefaultEDV_Buchhaltung As New Galnelio.Controls.TextBox()
    Friend WithEvents setSolarzellenWirkungsgrad As New TextBoxModulwert()
    Friend WithEvents textAnzahlPVModuleInReihe_min As New Galnelio.Controls.TextBox()
    Friend WithEvents textAnzahlPVModuleInReihe_max As New Galnelio.Controls.TextBox()
    Friend WithEvents textPreviewReportNames As New Galnelio.Controls.TextBox()
    Friend WithEvents textPfad43TIT As New Galnelio.Controls.TextBox()
    Friend WithEvents boxAusgangsZustandGebaeude As New ComboBoxEintrag()
    Friend WithEvents boxPruefortOrientierung As New ComboBoxEintrag()
    Friend WithEvents boxComboPruefortOrientierungWert As New ComboBoxEintrag()
    Friend WithEvents boxComboPruefortOrientierungTuningFaktor As New ComboBoxEintrag()
    Friend WithEvents boxPruefortNeigung As New ComboBoxEintrag()
    Friend WithEvents boxComboPruefortNeigungWert As New ComboBoxEintrag()
    Friend WithEvents boxComboPruefortNeigungTuningFaktor As New ComboBoxEintrag()
    Friend WithEvents textLohnkosten As New Galnelio.Controls.TextBox()
    Friend WithEvents textLohnkostenSolar As New Galnelio.Controls.TextBox()
    Friend WithEvents textLohnkostenLoehne As New Galnelio.Controls.TextBox()
    Friend WithEvents textMehrwertsteuer As New Galnelio.Controls.TextBox()
    Friend WithEvents textZwischenraumModule As New Galnelio.Controls.TextBox()
    Friend WithEvents textModulrahmen As New Galnelio.Controls.TextBox()
    Friend WithEvents textKabellaenge As New Galnelio.Controls.TextBox()

    ''' <summary>Die zuletzt gehaltene Planung und das eigene Logo: unverändert weitergegeben.</summary>
    Private LetzterleKurzzeitigePlanung As Object
    Private EigenesLogo As Object

    ''' <summary>
    ''' Legt die Felder als Zeilen (Name, Feld) in die Spalte des Registers Allgemein.
    ''' </summary>
    Private Sub initErweiterteSteuerelemente(ByVal p_Flow As System.Windows.Forms.FlowLayoutPanel)
        Dim felder As System.Windows.Forms.Control() = {checkCollaborationRole, checkCollaborationOptions, checkCollaborationAutoLogin, checkCollaborationArtifactDownload,
            textCollaborationUser, textCollaborationPropellant, textCollaborationEndpointURI, textGUIPreference, textDefault_TaschenPlatzierung,
            cmbNostalgieEmpfindlichkeit, textDachflaechenNeigungMax, textdefaultDachAusrichtung, textdefaultVerschattung, textInitialpreishalten,
            textDefaultEDV_Buchhaltung, setSolarzellenWirkungsgrad, textAnzahlPVModuleInReihe_min, textAnzahlPVModuleInReihe_max,
            textPreviewReportNames, textPfad43TIT, boxAusgangsZustandGebaeude, boxPruefortOrientierung, boxComboPruefortOrientierungWert,
            boxComboPruefortOrientierungTuningFaktor, boxPruefortNeigung, boxComboPruefortNeigungWert, boxComboPruefortNeigungTuningFaktor,
            textLohnkosten, textLohnkostenSolar, textLohnkostenLoehne, textMehrwertsteuer, textZwischenraumModule, textModulrahmen, textKabellaenge}
        Dim namen As String() = {"checkCollaborationRole", "checkCollaborationOptions", "checkCollaborationAutoLogin", "checkCollaborationArtifactDownload",
            "textCollaborationUser", "textCollaborationPropellant", "textCollaborationEndpointURI", "textGUIPreference", "textDefault_TaschenPlatzierung",
            "cmbNostalgieEmpfindlichkeit", "textDachflaechenNeigungMax", "textdefaultDachAusrichtung", "textdefaultVerschattung", "textInitialpreishalten",
            "textDefaultEDV_Buchhaltung", "setSolarzellenWirkungsgrad", "textAnzahlPVModuleInReihe_min", "textAnzahlPVModuleInReihe_max",
            "textPreviewReportNames", "textPfad43TIT", "boxAusgangsZustandGebaeude", "boxPruefortOrientierung", "boxComboPruefortOrientierungWert",
            "boxComboPruefortOrientierungTuningFaktor", "boxPruefortNeigung", "boxComboPruefortNeigungWert", "boxComboPruefortNeigungTuningFaktor",
            "textLohnkosten", "textLohnkostenSolar", "textLohnkostenLoehne", "textMehrwertsteuer", "textZwischenraumModule", "textModulrahmen", "textKabellaenge"}
        Dim tabelle As New System.Windows.Forms.TableLayoutPanel()
        tabelle.ColumnCount = 2
        tabelle.AutoSize = True
        For i As Integer = 0 To felder.Length - 1
            felder(i).Name = namen(i)
            Dim lab As New System.Windows.Forms.Label()
            lab.Text = namen(i)
            lab.AutoSize = True
            tabelle.Controls.Add(lab, 0, i)
            tabelle.Controls.Add(felder(i), 1, i)
        Next
        p_Flow.Controls.Add(tabelle)
    End Sub

    ''' <summary>
    ''' Zeigt die übrigen Werte der Einstellungen in ihren Feldern; jede Auswahl hält den
    ''' gespeicherten Wert als gewählten Eintrag.
    ''' </summary>
    Private Sub writeValuesErweitert(ByVal p_Settings As Galnelio.Settings)
        If p_Settings Is Nothing Then
            p_Settings = New Galnelio.Settings()
        End If
        checkCollaborationRole.Checked = p_Settings.CollaborationRoleSelection
        checkCollaborationOptions.Checked = p_Settings.CollaborationActivated
        checkCollaborationAutoLogin.Checked = p_Settings.CollaborationAutoLogin
        checkCollaborationArtifactDownload.Checked = p_Settings.CollaborationArtifactDownload
        textCollaborationUser.Text = p_Settings.CollaborationUser
        textCollaborationPropellant.Text = p_Settings.CollaborationPropellant
        textCollaborationEndpointURI.Text = p_Settings.CollaborationEndpointURI
        textGUIPreference.Text = p_Settings.GUIPreference
        textDefault_TaschenPlatzierung.Text = p_Settings.DefaultTaschenPlatzierung.ToString()
        setzeEintrag(cmbNostalgieEmpfindlichkeit, p_Settings.MaximaleNostalgieEmpfindlickeit)
        textDachflaechenNeigungMax.Text = p_Settings.DachflaechenNeigungMax
        textdefaultDachAusrichtung.Text = p_Settings.defaultDachAusrichtung
        textdefaultVerschattung.Text = p_Settings.defaultVerschattung
        textInitialpreishalten.Text = p_Settings.Initialpreishalten.ToString()
        textDefaultEDV_Buchhaltung.Text = p_Settings.EDV_Buchhaltung
        setSolarzellenWirkungsgrad.Text = p_Settings.SolarzellenWirkungsgrad.ToString()
        textAnzahlPVModuleInReihe_min.Text = p_Settings.AnzahlPVModuleInReiheMin.ToString()
        textAnzahlPVModuleInReihe_max.Text = p_Settings.AnzahlPVModuleInReiheMax.ToString()
        textPreviewReportNames.Text = p_Settings.PreviewedReportNames
        textPfad43TIT.Text = p_Settings.PlanAbgabePfadFuer43TIT
        setzeEintrag(boxAusgangsZustandGebaeude, p_Settings.AusgangsZustandGebaeude)
        setzeEintrag(boxPruefortOrientierung, p_Settings.PruefortOrientierung)
        setzeEintrag(boxComboPruefortOrientierungWert, p_Settings.PruefortOrientierungWert.ToString())
        setzeEintrag(boxComboPruefortOrientierungTuningFaktor, p_Settings.PruefortOrientierungTuningFaktor.ToString())
        setzeEintrag(boxPruefortNeigung, p_Settings.PruefortNeigung)
        setzeEintrag(boxComboPruefortNeigungWert, p_Settings.PruefortNeigungWert.ToString())
        setzeEintrag(boxComboPruefortNeigungTuningFaktor, p_Settings.PruefortNeigungTuningFaktor.ToString())
        LetzterleKurzzeitigePlanung = p_Settings.LetztePlanung
        EigenesLogo = p_Settings.EigenesLogo
        textLohnkosten.Text = p_Settings.Lohnkosten.ToString()
        textLohnkostenSolar.Text = p_Settings.LohnkostenSolar.ToString()
        textLohnkostenLoehne.Text = p_Settings.LohnkostenLoehne.ToString()
        textMehrwertsteuer.Text = p_Settings.Mehrwertsteuer_prozent.ToString()
        textZwischenraumModule.Text = p_Settings.PreisAbstandZwischenModulInMM.ToString()
        textModulrahmen.Text = p_Settings.PreisModulrahmenInMM.ToString()
        textKabellaenge.Text = p_Settings.PreisKabelInMeterProEinheit.ToString()
    End Sub

    ''' <summary>Eine Auswahl mit dem einen Wert als gewähltem Eintrag (Zahlen als Text, sonst ein ComboBoxItem).</summary>
    Private Sub setzeEintrag(ByVal p_Box As ComboBoxEintrag, ByVal p_Wert As Object)
        p_Box.Items.Clear()
        If TypeOf p_Wert Is String Then
            p_Box.Items.Add(p_Wert)
        Else
            p_Box.Items.Add(New ComboBoxItem(Convert.ToString(p_Wert), p_Wert))
        End If
        p_Box.SelectedIndex = 0
    End Sub

    ''' <summary>Neue Einstellungen mit ihren Vorgaben, wenn readApplicationSettings keine erhält.</summary>
    Private Function getNewSettings() As Galnelio.Settings
        Return New Galnelio.Settings()
    End Function

End Class
