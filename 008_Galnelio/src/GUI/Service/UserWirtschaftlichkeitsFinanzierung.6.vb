' Backs part of a financing/economics page: it syncs the VAT option with the project, compares the
' stored yield and plant size against freshly computed design values, tears down dynamic controls
' when the page is left, and moves tiered feed-in tariffs between cent text fields and euro values
' in the project. Two project references are used: m_Projekt for the page data and
' ModPVscout.g_projekt for the design check. m_WSErtrag and m_WSAnlagengroeße hold the last
' accepted yield/size baseline that checkAuslegung compares against. On deactivation the data is
' saved and the event raised before the credit state and controls are cleared.
#Region "Imports"

Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Sprache

#End Region ' Imports

Namespace GUI.Service

Partial Public Class UserWirtschaftlichkeitsFinanzierung : Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Fields"

#End Region

    ''' <summary>
    ''' Füllt die MWST Readio Buttons und setzt zugehörigen Werte aus dem Projekt
    ''' </summary>
    Private Sub initUmsatzsteuer()

        ' Each level of the chain is tested, so missing economics, investment or VAT data leaves
        ' the radio buttons untouched.
        If Not m_Projekt.Wirtschaftlichkeitsdaten Is Nothing AndAlso Not m_Projekt.Wirtschaftlichkeitsdaten.Investitionen Is Nothing AndAlso Not m_Projekt.Wirtschaftlichkeitsdaten.Investitionen.Umsatzsteuer Is Nothing Then

            ' Exact decimal comparison with the application's configured rate. A match only ever
            ' sets Checked to True; a mismatch does not uncheck, so the earlier selection remains.
            If m_Projekt.Wirtschaftlichkeitsdaten.Investitionen.Umsatzsteuer.Satz = CDec(ModPVscout.g_SettingsApplication.getUmsatzsteuersatz) Then
                rdbUmsMwstEnthalten.Checked = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Prüft ob sich WS-Ertrag und WS-Anlagengröße geändert haben und übernimmt sie gegebenenfalls
    ''' </summary>
    Private Sub checkAuslegung()

        Dim anlagengroeße As Decimal = 0
        Dim ertrag As Decimal = 0
        Dim auslegung As Galnelio.Auslegung.Kombination.Data

        ' Without design or economics base data the else branch resets the baseline to 0/0.
        If Not ModPVscout.g_projekt.Auslegung Is Nothing AndAlso Not ModPVscout.g_projekt.Wirtschaftlichkeitsdaten Is Nothing AndAlso Not ModPVscout.g_projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten Is Nothing Then

            ' Only the first entry of Auslegung is evaluated.
            auslegung = CType(ModPVscout.g_projekt.Auslegung.Item(0), Galnelio.Auslegung.Kombination.Data)

            ' Specific yield in kWh per kW from the combination, irradiance frequencies,
            ' temperatures and curtailment factor.
            ertrag = CDec(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(auslegung, ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()))

            anlagengroeße = CDec(ModPVscout.g_projekt.getDcAnlagengroesse)

            ' A zero in either stored value means no baseline exists yet, so the new values are
            ' adopted silently without a prompt.
            If ((Me.m_WSErtrag = 0) Or (Me.m_WSAnlagengroeße = 0)) Then

                Me.setWSAnlagendaten(ertrag, anlagengroeße)
            ElseIf (Me.m_WSErtrag <> ertrag) OrElse (Me.m_WSAnlagengroeße <> anlagengroeße) Then

                ' Only on Yes are the text fields overwritten and the baseline moved. On No the
                ' old baseline stays, so the same question returns on the next check. Example:
                ' stored 950/10 and computed 980/10 differ and trigger the prompt.
                If (Me.showMsgBoxGeanderteAuslegung()) Then

                    Me.ctrnumFinanzWirtschaftlichkeitsanlageErtrag.Text = CStr(ertrag)
                    Me.ctrnumUserControlWirtschaftlichkeitsanlageLeistung.Text = CStr(anlagengroeße)
                    Me.setWSAnlagendaten(ertrag, anlagengroeße)
                    Me.m_WriteErtrag = False
                End If
            End If

        Else

            ' Resetting to 0/0 makes the next call with data adopt its values without asking.
            Me.setWSAnlagendaten(0, 0)

        End If
    End Sub

    ''' <summary>
    ''' Setzt den WS-Ertrag und die WS-Anlagengröße
    ''' </summary>
    Private Sub setWSAnlagendaten(ByVal p_Ertrag As Decimal, ByVal p_Anlagengroeße As Decimal)

        Me.m_WSErtrag = p_Ertrag
        Me.m_WSAnlagengroeße = p_Anlagengroeße

    End Sub

    ''' <summary>
    ''' Fragt per MessageBox nach, ob die geänderte Auslegung übernommen werden soll
    ''' </summary>
    ''' <returns>if yes => true; if no => false</returns>
    Private Function showMsgBoxGeanderteAuslegung() As Boolean

        Dim yesNo As DialogResult

        ' Title and message come from localized text keys.
        yesNo = MessageBox.Show(Galnelio.Sprache.Sprache.getText("KREDITE_AUSLEGUNG_GEAENDERT"), Galnelio.Sprache.Sprache.getText("HINWEIS"), MessageBoxButtons.YesNo)

        If yesNo = Windows.Forms.DialogResult.Yes Then

            Return True
        Else

            Return False
        End If


    End Function

    ''' <summary>
    ''' Entfernt alle dynamischen Controls des Kredittreffpunktes
    ''' </summary>
    Private Sub removeCreditControls()
        ' Children are first copied into a separate list, because removing from
        ' pnlNebenkosten.Controls while enumerating it would change the collection under the
        ' running loop. Every child of the panel is removed and disposed.
        m_ZuentfernendenControls = New List(Of Control)
        For Each ctrl As Control In pnlNebenkosten.Controls
            m_ZuentfernendenControls.Add(ctrl)
        Next

        For Each ctrl As Control In m_ZuentfernendenControls
            pnlNebenkosten.Controls.Remove(ctrl)
            ctrl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Saving and raising the event happen before any state is cleared, so listeners receive
    ''' complete data. removeCreditControls assigns a fresh list to m_ZuentfernendenControls,
    ''' overriding the Nothing set just before. Layout is suspended so the removals do not trigger
    ''' repeated relayouts.
    ''' </summary>
    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        SaveMe()
        RaiseEvent wirtschaftlichkeitsDatenSpeichern(Me, m_Projekt.Wirtschaftlichkeitsdaten)
        m_AnzahlKredite = 0
        m_KreditControls = Nothing
        m_Credits = Nothing
        m_ZuentfernendenControls = Nothing
        removeCreditControls()

        Me.ResumeLayout(False)
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Navigation away from this page is never blocked.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription

        Return Galnelio.Controls.StatusMonitor.Message.DESCWIRTSCHAFTLICHKEITSFINANZIERUNG
    End Function

    ''' <summary>
    ''' Berechnet den eigentlichen Umsatzsteuersatz unabhängig davon ob der Eintrag inkl. oder exkl. ist.
    ''' </summary>
    Private Sub calcUmsatzsteuerZzgl()

        ' With VAT included, the VAT field is 0 and gross equals the entered amount. Otherwise VAT
        ' = amount × rate / 100 and gross = amount × (1 + rate / 100). Example: 1000 at 19 gives
        ' 190 and 1190.
        If (Me.rdbUmsMwstEnthalten.Checked) Then

            Me.ctrnumWirtschaftlichkeitsinvestitionenUmsatzsteuer.setValue(0)
            Me.ctrnumWirtschaftlichkeitsinvestitionenBrutto.setValue(Me.ctrnumWirtschaftlichkeitsverguetungeinspeiseverguetungBetrag.getValue)

        Else
            Me.ctrnumWirtschaftlichkeitsinvestitionenUmsatzsteuer.setValue(CDec(CDbl(Me.ctrnumWirtschaftlichkeitsverguetungeinspeiseverguetungBetrag.getValue) * CDbl(Me.ctrcmbwirtschaftlichkeitinvestitionenUmsatzsteuer.getValue) / 100))
            Me.ctrnumWirtschaftlichkeitsinvestitionenBrutto.setValue(CDec(CDbl(Me.ctrnumWirtschaftlichkeitsverguetungeinspeiseverguetungBetrag.getValue) * CDbl(1 + Me.ctrcmbwirtschaftlichkeitinvestitionenUmsatzsteuer.getValue / 100)))
        End If

    End Sub


    ''' <summary>
    ''' Sichert die im Wirtschaftlichkeitscontrol übergebene Menge an Einspeiseverguetungen
    ''' </summary>
    ''' <param name="p_duration">Anzahl der Jahre, für die eine Vergütung eingetragen wird</param>
    Private Sub SaveEinspeiseverguetungen(ByVal p_duration As Integer)

        Dim projektdaten As Projektdaten
        Dim bet As Decimal

        ' CInt on non-numeric text throws, so these fields must hold whole numbers.
        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe1 = CInt(Me.ctrnumVerguetungJahreStufe1.Text)
        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe2 = CInt(Me.ctrnumVerguetungJahreStufe2.Text)
        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe3 = CInt(Me.ctrnumVerguetungJahreStufe3.Text)

        ' Each tier is reset to 0, parsed from cent text with the current culture, then divided by
        ' 100 to store euros. A failed TryParse sets bet to 0, so the value seeded into bet before
        ' the call never survives. Example: "8,5" under a German culture gives 8.5 cent, stored as
        ' 0.085.
        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe1 = 0
        Dim str As Object = Me.ctrnumVerguetungCentStufe1.Text
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        bet = projektdaten.VerguetungStufe1
        Decimal.TryParse(CType(str, String), bet)
        projektdaten.VerguetungStufe1 = bet
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        projektdaten.VerguetungStufe1 = projektdaten.VerguetungStufe1 / 100

        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe2 = 0
        Dim str2 As Object = Me.ctrnumVerguetungCentStufe2.Text
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        bet = projektdaten.VerguetungStufe2
        Decimal.TryParse(CType(str2, String), bet)
        projektdaten.VerguetungStufe2 = bet
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        projektdaten.VerguetungStufe2 = projektdaten.VerguetungStufe2 / 100

        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe3 = 0
        Dim str3 As Object = Me.ctrnumVerguetungCentStufe3.Text
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        bet = projektdaten.VerguetungStufe3
        Decimal.TryParse(CType(str3, String), bet)
        projektdaten.VerguetungStufe3 = bet
        projektdaten = CType(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten, Projektdaten)
        projektdaten.VerguetungStufe3 = projektdaten.VerguetungStufe3 / 100

        ' The map is rebuilt from scratch with keys 0 through p_duration inclusive, giving
        ' p_duration + 1 entries; a negative duration leaves it empty. JahreStufe values act as
        ' cumulative upper year bounds, not durations. Example: tiers 10/20/0 with duration 25 map
        ' years 0–10 to tier 1, 11–20 to tier 2 and 21–25 to 0. A third bound not above the second
        ' is never reached.
        Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.EinspeiseverguetungenInEuroBisXJahr.Clear()

        For counter As Integer = 0 To p_duration

            If counter <= Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe1 Then

                Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.EinspeiseverguetungenInEuroBisXJahr.Add(counter, Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe1)

            ElseIf counter <= Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe2 Then

                Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.EinspeiseverguetungenInEuroBisXJahr.Add(counter, Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe2)

            ElseIf counter <= Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe3 Then

                Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.EinspeiseverguetungenInEuroBisXJahr.Add(counter, Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe3)

            Else

                Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.EinspeiseverguetungenInEuroBisXJahr.Add(counter, 0)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Reverse of the save path: euro values × 100 are shown as cent text. With werteAendern False
    ''' the fields keep their current contents. Only m_Projekt itself is checked for Nothing; the
    ''' nested data is assumed present.
    ''' </summary>
    Private Sub InitEinspeisungsverguetungen(Optional ByVal werteAendern As Boolean = True)

        If Not m_Projekt Is Nothing Then

            If werteAendern Then
                Me.ctrnumVerguetungJahreStufe1.setValue(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe1)
                Me.ctrnumVerguetungJahreStufe2.setValue(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe2)
                Me.ctrnumVerguetungJahreStufe3.setValue(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.JahreStufe3)

                ' Example: a stored 0.085 appears as "8.5" (formatted by CStr with the current
                ' culture), which SaveEinspeiseverguetungen parses back to 0.085.
                Me.ctrnumVerguetungCentStufe1.Text = CStr(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe1 * 100)
                Me.ctrnumVerguetungCentStufe2.Text = CStr(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe2 * 100)
                Me.ctrnumVerguetungCentStufe3.Text = CStr(Me.m_Projekt.Wirtschaftlichkeitsdaten.SolarCheckBasisdaten.VerguetungStufe3 * 100)
            End If

        End If

    End Sub

End Class

End Namespace
