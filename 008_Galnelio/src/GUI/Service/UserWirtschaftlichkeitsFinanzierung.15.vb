' Lets the user edit the financing and feed-in tariff settings of the loaded project and writes
' them back into `m_Projekt.Wirtschaftlichkeit`. Changes to the commissioning year, plant size and
' specific yield all call `ReduziereErtrag` and then refresh the economics display; year changes
' also recompute the tariff through `CalcVerguetung`. Handlers that write to the project check
' `m_ByInit` first, so that filling the controls does not feed back into the model. Credit
' conditions come from several stored lists merged by `LeseKreditkonditionen`.
Imports Galnelio.Rechtschreibung.Log
Imports Galnelio.Controls
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Data
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Werkzeuge.Controls
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Lizenz

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame,
               Galnelio.Controls.IReloadable


#Region "Members"
#End Region

#Region "Events"

    Private Sub comboInbetriebnahmeJahr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' While the controls are being filled, nothing is written back to the project.
        If Not m_ByInit Then
            ' The year is stored before the tariff is computed because `CalcVerguetung` is passed
            ' `Einspeisung.Jahr`, so the new selection is used.
            m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Jahr = GetSelektiertesJahr()
            Dim myTime As DateTime = Now
            Dim aktuellesJahr As Integer = myTime.Year

            m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Verguetung =
                CalcVerguetung(m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Jahr,
                               m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Monat,
                               m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Anlagengroesse_kWp,
                               m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Anlagentyp)

            InitEinspeisungsverguetungen(True)
            ' `Verguetung2` is scaled by 100 for the manual tariff fields, for example 0.125
            ' becomes 12.5.
            InitManuelleVerguetungen(m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Verguetung2 * 100)

            ' This runs after the Init calls, so they see the computed tariff. The stored tariff
            ' is then zeroed whenever the selected year differs from the current calendar year
            ' taken from `Now`.
            If GetSelektiertesJahr() <> aktuellesJahr Then
                m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Verguetung = 0

            End If
            ReduziereErtrag()


            ' The additional return is only rebuilt when the project has it switched on.
            If Me.m_Projekt.Wirtschaftlichkeit.AktuellerPreis.ZusatzRenditeZumEEG.Benutzen = Konverter.Typ.JaNeinTyp.Ja Then
                InitZusatzrenditeZumEEG()
            End If

            ' The flag is true for 2008 and every later year, and it is recomputed on each change.
            m_Projekt.Wirtschaftlichkeit.Stromverbrauch.EEG_Anlage = GetSelektiertesJahr() >= 2008

        End If
    End Sub

#End Region

#Region "private"
#Region "Methoden"
    ''' <summary>
    ''' Returns 0 when the tariff lookup throws, because the exception is only logged. A failed
    ''' lookup therefore looks the same as a zero tariff to callers.
    ''' </summary>
    Private Function CalcVerguetung(ByVal p_Jahr As Integer, ByVal p_Monat As Integer, ByVal p_Anlagengroesse As Decimal, ByVal p_Anlagentyp As Konverter.Typ.Anlagentyp) As Decimal
        Dim verguetung As Decimal = 0

        Try
            Dim pay_eeg As New PaymentEeg(Nothing)
            Dim it As InstallationType
            Dim IsLegal As Boolean

            IsLegal = (p_Jahr = 2012 AndAlso p_Monat >= 0)
            it = Nothing

            ' A missing plant type is passed on as Nothing rather than converted.
            If p_Anlagentyp IsNot Nothing Then
                it = CType(p_Anlagentyp, InstallationType)
            End If

            verguetung = pay_eeg.get_gefoerderte_einspeisevergütung_in_ct_je_kWh(p_Jahr, p_Monat, it, p_Anlagengroesse, String.Empty)

        Catch ex As System.Exception
            Log(ex.Message)

        End Try

        Return verguetung
    End Function

    Private Sub buQuicktipLeistungsminderung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj As Galnelio.Controls.StatusMonitor.Objekt

        ' Three status texts are pushed before the tooltip object. This handler targets
        ' `objWirtschaftlichkeitsFinanzierung`, while the other quick-tip handlers target `Me`.
        setStatus(objWirtschaftlichkeitsFinanzierung, getText(506))
        setStatus(objWirtschaftlichkeitsFinanzierung, getText(507))
        setStatus(objWirtschaftlichkeitsFinanzierung, getText(508))

        ' `NOTALWAYS` and the `STANDARD` colour distinguish this hint from the EEG and
        ' operating-cost hints, which use `OK`.
        obj = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIPSLEISTUNGSMINDERUNG,
                                                              Galnelio.Controls.StatusMonitor.Farbe.STANDARD,
                                                              Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        setStatus(objWirtschaftlichkeitsFinanzierung, obj)
    End Sub
    Private Sub buQuicktipKredite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim obj As Galnelio.Controls.StatusMonitor.Objekt

        ' Same sequence as the other quick tips, with a different tooltip message.
        setStatus(Me, getText(506))
        setStatus(Me, getText(507))
        setStatus(Me, getText(508))

        obj = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIPKREDITBOSCH,
                                                              Galnelio.Controls.StatusMonitor.Farbe.STANDARD,
                                                              Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        setStatus(Me, obj)

    End Sub

    Private Sub buQuicktipEEG1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj As Galnelio.Controls.StatusMonitor.Objekt

        ' This set of texts leaves out 507, where the credit and degradation tips leave out 505.
        setStatus(Me, getText(505))
        setStatus(Me, getText(506))
        setStatus(Me, getText(508))

        obj = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIPSEEG,
                                                              Galnelio.Controls.StatusMonitor.Farbe.OK,
                                                              Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        setStatus(Me, obj)

    End Sub

    Private Sub buQuicktipBetriebskostenSteigerung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj As Galnelio.Controls.StatusMonitor.Objekt

        ' This set of texts leaves out 508.
        setStatus(Me, getText(505))
        setStatus(Me, getText(506))
        setStatus(Me, getText(507))

        obj = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIPSBETRIEBSKOSTENSTEIGERUNG,
                                                              Galnelio.Controls.StatusMonitor.Farbe.OK,
                                                              Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        setStatus(Me, obj)
    End Sub

    Private Sub labUmstatzsteuerAbzug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Clicking the label flips its boolean value, so each click alternates the state.
        setValue(labUmstatzsteuerAbzug, Not getValue(labUmstatzsteuerAbzug))
    End Sub

    Private Sub labErtragssteuern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        setValue(labErtragssteuern, Not getValue(labErtragssteuern))
    End Sub

    Private Sub labSonderabschreibung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        setValue(labSonderabschreibung, Not getValue(labSonderabschreibung))
    End Sub

#Region "Kredite"

    Private Sub buKrediteVerwalten_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The dialog receives the current credit list together with the condition and variant
        ' settings.
        Dim frm As Form = New FrmKreditkonditionen(getMain(), getBenutzeKonditionen(), getBenutzeVarianten(), m_Kreditliste)

        ' Only when the user confirms are the combo boxes rebuilt. Each credit slot i has its
        ' credit combo at index 0 and its variant combo at index 1 of `m_KreditControls(i)`, so
        ' that list needs at least `m_Credits.Count` entries.
        If frm.ShowDialog = DialogResult.OK Then
            For i As Integer = 0 To m_Credits.Count - 1
                InitComboBoxCredit(i, CType(m_KreditControls(i)(0), Galnelio.Controls.ComboBox))
                InitComboBoxVariant(i, CType(m_KreditControls(i)(1), Galnelio.Controls.ComboBox))
            Next
        End If
        ' The form is disposed whether it was confirmed or cancelled.
        frm.Dispose()

    End Sub

    Private Function LeseKreditkonditionen() As List(Of Konverter.Kreditkondition)
        ' die Liste, die der Kreditkonditionen-Editor gespeichert hat (SpeichereKreditKonditionen)
        Dim konvListe As New List(Of Kreditkondition)
        ' The binary database written by the conditions editor is tried first.
        g_SerializerDatenbanken.startDeSerialize(Of List(Of Konverter.Kreditkondition))(Galnelio.Helper.IO.CombinePathAndFileName(
                                               getPfadDatabase(), "Datenbank_Kreditkonditionen.dat"), konvListe, Galnelio.Helper.XML.enumSerialisationType.binaer)

        ' ohne sie: Bank-Konverter auslesen
        If konvListe Is Nothing OrElse konvListe.Count = 0 Then
            ' Only when that list is missing or empty does it fall back to the XML converter file.
            g_SerializerDatenbanken.startDeSerialize(Of List(Of Konverter.Kreditkondition))(Galnelio.Helper.IO.CombinePathAndFileName(
                                                   getPfadWirtschaftlichkeitDaten(), "Bank.conv"), konvListe, Galnelio.Helper.XML.enumSerialisationType.XML, ExtensionName)
        End If


        ' Bank auslesen
        Dim listeProjektcontext As New List(Of Kreditkondition)
        g_SerializerDatenbanken.startDeSerialize(Of List(Of Konverter.Kreditkondition))(Galnelio.Helper.IO.CombinePathAndFileName(
                                               getPfadWirtschaftlichkeitDaten(), "Bank.projectcontext"), listeProjektcontext, Galnelio.Helper.XML.enumSerialisationType.XML, ExtensionName)

        ' Guarantees a non-null list before merging, even if both reads produced nothing.
        If konvListe Is Nothing Then
            konvListe = New List(Of Kreditkondition)
        End If

        If listeProjektcontext IsNot Nothing Then
            For Each kondition In listeProjektcontext
                ' `Contains` relies on `Kreditkondition` equality. Because each added item is also
                ' checked, duplicates inside the project-context list are skipped as well.
                If Not konvListe.Contains(kondition) Then
                    konvListe.Add(kondition)
                End If
            Next
        End If

        ' The result is the editor or converter entries first, followed by the new project-context
        ' entries.
        Return konvListe

    End Function

#End Region

#Region "GUI - Ereignisse und Methoden"

    ''' <summary>
    ''' Handler bei Änderungen der Anlagengroesse
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tbAnlagengroesse_kWp_Changed(ByVal p_sender As Object, ByVal e As EventArgs)
        ' The yield label is updated before the economics are recomputed.
        ReduziereErtrag()
        AktualisiereWirtschaftlichkeit()
    End Sub

    Private Sub tbSpezifischerErtrag_kWh_pro_kWp_Changed(ByVal p_sender As Object, ByVal e As EventArgs)
        ReduziereErtrag()
        AktualisiereWirtschaftlichkeit()
    End Sub

    Private Sub ReduziereErtrag()
        ' `setSilent` suppresses all work here, including the reset of the maintenance label tag.
        If setSilent Then
            Exit Sub
        End If

        Me.labWartungenPMA.Tag = 0
        Dim bAnlagengroesse_kWp As Double
        Dim gewuenschteAnlagengroesse As Integer
        Dim fcHasReduzFaktor As Boolean
        Dim EigenverbrauchsFaktor As Integer

        'Anlagengroesse: Get
        '----------------------------------------------------------------------------------------------------
        Dim groesseWert As Double
        ' The method stops quietly if the plant size is not a number. It also stops for sizes that
        ' round to 0 or below, so 0.4 kWp becomes 0 and exits.
        If Not Double.TryParse(getText(tbAnlagengroesse_kWp), groesseWert) Then Exit Sub
        gewuenschteAnlagengroesse = CInt(groesseWert)

        If gewuenschteAnlagengroesse <= 0 Then Exit Sub

        fcHasReduzFaktor = cbEigenverbrauch.Checked

        'Spezifischer Ertrag: Get
        '----------------------------------------------------------------------------------------------------
        bAnlagengroesse_kWp = 0
        ' The parse result is ignored; on failure the value is left at 0.
        Double.TryParse(getText(tbSpezifischerErtrag_kWh_pro_kWp), bAnlagengroesse_kWp)

        Dim faktorWert As Double
        ' If the direct-yield percentage cannot be parsed, the label keeps its previous text.
        If Not Double.TryParse(getText(tbErtraegeDirekt), faktorWert) Then Exit Sub
        ' `CInt` rounds half to even, so 87.5 becomes 88 and 86.5 becomes 86 before the comparison
        ' with 100.
        EigenverbrauchsFaktor = CInt(faktorWert)
        If (EigenverbrauchsFaktor <> 100) Then
            ' For example, 90 shows text 346, then ": 90", then text 103. A value of exactly 100
            ' clears the label.
            setText(labErtragsprognosePMA, getText(346) & ": " & CDbl(EigenverbrauchsFaktor.ToString) & getText(103))
        Else
            setText(labErtragsprognosePMA, "")
        End If

    End Sub

    Private Sub comboInbetriebnahmeJahr_SelectedIndexChanged1(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' The degradation percentage is refreshed before the yield and the economics are.
        LeistungsminderungProzent()
        Dim auswahlJahr As Integer = Me.GetSelektiertesJahr()

        ReduziereErtrag()
        AktualisiereWirtschaftlichkeit()
        ' The label is visible for 2008 and every later year.
        Me.lbZusatzrenditeZumEEG_AfA_Neu2009.Visible = (auswahlJahr >= 2008)
    End Sub

#End Region

#End Region

#Region "Funktionen"
#Region "tt"

    Private Function GetSelektiertesJahr() As Integer
        ' Durch Importe und Konvertierungen kann ein falsches Datum vorliegen, welches nicht
        ' in der config abgebildet wird. Dann muss das Auswahljahr dem in der Einspeisungsvergütung gespeicherten Wert entsprechen.

        Dim aktuelleJahr As Integer = m_Projekt.Wirtschaftlichkeit.AktuellerPreis.Einspeisung.Jahr
        Dim auswahlWert As Integer
        ' If the selected item does not parse as an integer, the stored year is kept, so an
        ' imported year that is missing from the combo still wins.
        If Integer.TryParse(comboInbetriebnahmeJahr.SelectedItem, auswahlWert) Then aktuelleJahr = auswahlWert
        Return aktuelleJahr
    End Function

#End Region

#End Region

#End Region


End Class
End Namespace
