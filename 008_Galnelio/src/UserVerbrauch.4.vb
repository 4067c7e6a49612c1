' Handles the consumption page's inputs (yearly consumption, standard load profile, profile year
' and an imported load curve) and keeps project state and the chart in step with them. A changed
' consumption or profile asks the user whether to reset the current combination; declining rolls
' the control back to the value remembered in _lastValueConsumption or
' _lastSelectedLastgangProfil. An imported curve is kept in m_Lastgang, and its values are summed
' into the yearly consumption field, which then turns read-only. Every event handler marks the
' project changed, and all but the import handler end by calling refreshLastgang.
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Galnelio.Typ.Elektrik

Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.ACDC

Imports Galnelio.Controls
Imports Galnelio.Navigation

Imports Galnelio.Akku

Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

    ''' <summary>
    ''' Curve from the last import; getSelectedLastgang returns it for the measured type, and it
    ''' bounds the day picker.
    ''' </summary>
    Private m_Lastgang As Lastprofil.Lastprofil_Data
    ''' <summary>
    ''' Last accepted yearly consumption, used to detect a real change on focus loss and to restore
    ''' the field when the user declines. Every programmatic write to the field also updates it, so
    ''' those writes never trigger a prompt.
    ''' </summary>
    Private _lastValueConsumption As Double

    Private Sub tbGesamtverbauchJahr_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        ' Differences up to 0.01 are ignored. For example, 4200 to 4200.005 passes silently, while
        ' 4200 to 4250 may prompt.
        If Math.Abs(_lastValueConsumption - Me.tbGesamtverbauchJahr.getValueAsDouble(0)) > 0.01 Then
            'skip if page is not loaded/initialized
            If g_projekt.Anlagen IsNot Nothing AndAlso g_projekt.Anlagen(0) IsNot Nothing AndAlso Not _init Then
                ' Yes resets the combination built for the old consumption. No writes the old
                ' value back, so the value saved below is the restored one.
                If ModMsgBox.MsgBox(Galnelio.Sprache.Sprache.getText(209558), MsgBoxStyle.YesNo, "", 0UI, 0US, 0) = MsgBoxResult.Yes Then
                    ModPVscout.resetAktuelleKombination()
                Else
                    'write lastvalue back
                    Me.tbGesamtverbauchJahr.setValue(_lastValueConsumption)
                End If
            End If
        End If
        ' Runs even when the value did not change.
        ModPVscout.setProjektGeaendert()
        'save lastValue
        _lastValueConsumption = Me.tbGesamtverbauchJahr.getValueAsDouble(0)
        ' the chart shows the project's load curve for the consumption now entered
        Me.refreshLastgang(p_sender, e)
    End Sub

    Private Sub comboLastprofile_SelectedIndexChanged(p_sender As Object, p_e As System.EventArgs)
        'skip if Profil has not changed or page is not loaded/initialized
        If _lastSelectedLastgangProfil <> comboLastprofile.SelectedIndex AndAlso g_projekt.Anlagen IsNot Nothing AndAlso g_projekt.Anlagen(0) IsNot Nothing AndAlso Not _init Then
            If ModMsgBox.MsgBox(Galnelio.Sprache.Sprache.getText(209558), MsgBoxStyle.YesNo, "", 0UI, 0US, 0) = MsgBoxResult.Yes Then
                ModPVscout.resetAktuelleKombination()
            Else
                ' The handler is detached while the old selection is restored, so selectItem
                ' cannot re-enter this method and prompt again. The steps after this still run
                ' with the restored index.
                RemoveHandler comboLastprofile.SelectedIndexChanged, AddressOf comboLastprofile_SelectedIndexChanged
                comboLastprofile.selectItem(_lastSelectedLastgangProfil)
                AddHandler comboLastprofile.SelectedIndexChanged, AddressOf comboLastprofile_SelectedIndexChanged
            End If
        End If
        ' Saves in both branches before the chart is refreshed.
        Me.SaveMe()
        ModPVscout.setProjektGeaendert()
        Me.refreshLastgang(comboLastprofile, p_e)
        _lastSelectedLastgangProfil = comboLastprofile.SelectedIndex
    End Sub

    Private Sub comboLastgangJahr_SelectedIndexChanged(p_sender As Object, p_e As System.EventArgs)
        ' Without an imported curve, the picker bounds stay untouched. Otherwise they are set from
        ' the curve's first and last entries as dates.
        If m_Lastgang IsNot Nothing Then
            If Me.dtpLastgangTag.Value < CDate(m_Lastgang.Lastgang(0)) Then
                Me.dtpLastgangTag.MaxDate = CDate(m_Lastgang.Lastgang(0))
                Dim date1 As DateTime = Me.dtpLastgangTag.Value
                date1.Subtract(New TimeSpan(1, 0, 0, 0, 0))
            End If
            Me.dtpLastgangTag.MinDate = CDate(m_Lastgang.Lastgang(0))
            Me.dtpLastgangTag.MaxDate = CDate(m_Lastgang.Lastgang(m_Lastgang.Lastgang.Length - 1))
        End If
        ModPVscout.setProjektGeaendert()
        ' A year change resets the combination without asking.
        ModPVscout.resetAktuelleKombination()
        Me.refreshLastgang(comboLastgangJahr, p_e)
    End Sub

    Private Function getSelectedLastgang() As Lastprofil.Lastprofil_Data
        ' An imported curve (the measured kind the list offers) returns the stored data. Otherwise a
        ' standard profile is looked up by profile and year.
        If New Galnelio.Controls.ComboBoxItemLanguage(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Gemessen.ToString).Equals(Me.comboLastgangTyp.SelectedComboBoxItemLanguage) Then
            Return Me.m_Lastgang
        End If
        ' No selected profile yields Nothing, so callers must allow for a missing curve.
        If Me.comboLastprofile.SelectedItem Is Nothing Then
            Return Nothing
        End If
        Dim l_Vorlage As Lastprofil.Lastprofil_Data = ModPVscout.getLastgangAusDB(CType(Me.comboLastprofile.SelectedItem, Lastprofil.Profil), CStr(Me.comboLastgangJahr.SelectedItem))
        ' the template scaled to the yearly consumption, as the project uses it (GetLastprofil)
        Return If(l_Vorlage Is Nothing, Nothing, l_Vorlage.skalieren(CDbl(ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)))
    End Function

    Private Function getSelectedProfil() As Lastprofil.Profil
        ' For the Lastgang type, the profile comes from the imported curve's basics, and any
        ' missing link in that chain returns 0.
        If New Galnelio.Controls.ComboBoxItemLanguage(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.Lastgang.ToString).Equals(Me.comboLastgangTyp.SelectedComboBoxItemLanguage) Then
            If Me.m_Lastgang Is Nothing OrElse Me.m_Lastgang.LastprofilBasics Is Nothing OrElse Me.m_Lastgang.LastprofilBasics.Profil Is Nothing Then
                Return 0
            End If
            Return Me.m_Lastgang.LastprofilBasics.Profil.key
        End If
        If Me.comboLastprofile.SelectedItem Is Nothing Then
            Return 0
        Else
            Return CType(Me.comboLastprofile.SelectedItem, Lastprofil.Profil)
        End If

    End Function

    Private Sub buDurchsuchenImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim result As Tuple(Of Lastprofil.Lastprofil_Data, String, Boolean) = Nothing
        result = LastgangImport.startImportAndReturnLastprofil()
        ' Item3 with data stores the curve, sums it into the yearly field, shows Item2 in the
        ' import box and ticks cbLastgang. A Nothing result reloads the consumption, and any other
        ' result leaves the page as it was.
        If result IsNot Nothing AndAlso result.Item3 Then
            'lastgang automatically selected by import
            m_Lastgang = result.Item1
            Me.calcAndwriteGesamtverbrauch(m_Lastgang)
            Me.tbImportLastprofil.Text = result.Item2
            Me.cbLastgang.Checked = True
        ElseIf result Is Nothing Then
            Me.ladeVerbrauch()
        End If

        LoadProjektHardwareVerbraucher(m_Lastgang)
        ModPVscout.setProjektGeaendert()
        ' The yearly field is read-only while a curve is used, because its value is derived from
        ' that curve.
        Me.cbLastgangVerwenden.Checked = Me.cbLastgang.Checked
        Me.tbGesamtverbauchJahr.ReadOnly = Me.cbLastgang.Checked

        ' Reports an error when the import returned nothing, or claimed a selection without data.
        If result Is Nothing OrElse (result.Item1 Is Nothing AndAlso result.Item3) Then
            'error
            ModMsgBox.MsgBox(CType(getMainForm(), Form), Galnelio.Sprache.Sprache.getText(209620), MsgBoxStyle.Critical, Galnelio.Sprache.Sprache.getText(209666), 0, 0UI, 0US, 0)
        End If
    End Sub

    Private Sub writeDefaultGesamtverbrauch()
        ' Writing both the field and the remembered value keeps the next focus loss from seeing a
        ' change.
        Me.tbGesamtverbauchJahr.setValue(4200D)
        Me._lastValueConsumption = 4200.0
    End Sub

    Private Sub calcAndwriteGesamtverbrauch(ByVal p_SelectedLastgang As Lastprofil.Lastprofil_Data)
        Dim double_Gesamtverbrauch As Double = CalcGesamtverbrauch(p_SelectedLastgang)
        'Shows Gesamtverbrauch automaticalli in tbGesamtverbrauch
        Me.tbGesamtverbauchJahr.setValue(double_Gesamtverbrauch)
        Me._lastValueConsumption = double_Gesamtverbrauch
    End Sub

    ''' <summary>
    ''' Sums every non-null entry, and a missing curve or array gives 0. For example, entries 1.5,
    ''' Nothing and 2.5 give 4.0.
    ''' </summary>
    Private Function CalcGesamtverbrauch(ByVal p_SelectedLastgang As Lastprofil.Lastprofil_Data) As Double
        Dim double_Gesamtverbrauch As Double = 0.0
        If p_SelectedLastgang Is Nothing Then
            'no data
        ElseIf p_SelectedLastgang.Lastgang Is Nothing Then
            'no data
        Else
            For i As Integer = 0 To p_SelectedLastgang.Lastgang.Length - 1
                If p_SelectedLastgang.Lastgang(i) Is Nothing Then
                    'no data, not added
                Else
                    double_Gesamtverbrauch += CDbl(p_SelectedLastgang.Lastgang(i))
                End If
            Next
        End If
        Return double_Gesamtverbrauch
    End Function

    ''' <summary>
    ''' Toggles the consumption and storage controls together. The storage radio buttons stay hidden
    ''' when storage is hidden or unlicensed, whatever p_Visible says.
    ''' </summary>
    Private Sub setVisibilityLastgangUndAkku(ByVal p_Visible As Boolean)
        Me.cbLastgang.Visible = p_Visible
        Me.tbGesamtverbauchJahr.Visible = p_Visible
        Me.Label6.Visible = p_Visible
        Me.buDurchsuchenImport.Visible = p_Visible
        If isAkkuAusgeblendet() Then
            rbNoAkku.Visible = False
            rbWithAkku.Visible = False
        Else
            rbNoAkku.Visible = p_Visible
            rbWithAkku.Visible = p_Visible
        End If
        Me.cbScaleMax.Visible = p_Visible
        ' The license check runs last, so it overrides the visibility set just above.
        If Not ModPVscout.istSpeicherLizenziert() Then
            rbNoAkku.Visible = False
            rbWithAkku.Visible = False
        End If
        'change for different languages version 1.9.1273.1
        If Not isGermanLanguage() Then
            ' Hidden regardless of p_Visible.
            Me.cbScaleMax.Visible = False
        End If

    End Sub

End Class
