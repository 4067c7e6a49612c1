' Connects the self-consumption and feed-in section of the economic-efficiency form to an
' Eigenstromnutzung object. SchreibeWerteGrpEigenverbrauch fills the controls from a project, and
' LeseWerteGrpEigenverbrauch builds a new object from them. Shares that the object stores as
' fractions appear ×100 in the text boxes and are divided by 100 when read back. The start-year
' combo must be filled by SetzeComboStartJahr before a stored year can be selected in it. The
' quicktip buttons push tooltip messages to the status monitor, and the lost-focus handlers stop
' the two quotas from summing past 100.
Imports Galnelio.Typ
Imports Galnelio.Forms
Imports Galnelio.Lizenz
Imports Galnelio.Sprache
Imports Galnelio.Auslegung

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


    Private Sub buQuicktipErtragssteuer_Click(sender As System.Object, e As System.EventArgs)
        AttachToMonitor(New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIP_WS_BOSCH_ERTRAGSSTEUER, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub

    ''' <summary>
    ''' Turns the zero-based combo index into a month number, so index 0 gives 1; with no selection
    ''' the index is -1 and the result is 0.
    ''' </summary>
    Private Function GetSelektierterMonat() As Integer
        Return cboReparaturuecklageJahresmonat.SelectedIndex + 1
    End Function


    Private Sub buQuicktipBetriebskostenIxdalin_Click(sender As System.Object, e As System.EventArgs)
        AttachToMonitor(New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIP_WS_BOSCH_BETRIEBSKOSTEN, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub
    Private Sub buQuicktipReparaturueckstellungIxdalin_Click(sender As System.Object, e As System.EventArgs)
        AttachToMonitor(New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIP_WS_BOSCH_REPARATURRUECKSTELLUNG, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub


    Private Sub nudDirektverbrauchsquote_LostFocus(sender As Object, e As System.EventArgs)
        ValidiereQuotenVerteilung(nudDirektverbrauchsquote)
    End Sub

    Private Sub nudDirektvermarktungsquote_LostFocus(sender As Object, e As System.EventArgs)
        ValidiereQuotenVerteilung(nudDirektvermarktungsquote)
    End Sub

    ''' <summary>
    ''' prüft, dass die Summe aus Eigenverbrauch und Direktvermarktung maximal 100% ergibt, wenn einer der beiden Werte geändert wurde
    ''' </summary>
    Private Sub ValidiereQuotenVerteilung(p_Sender As Galnelio.Controls.NumericUpDown)

        ' The sum is taken from both controls, so the check sees the value the user just left as
        ' well as the other quota.
        Dim ges = nudDirektverbrauchsquote.Value + nudDirektvermarktungsquote.Value


        ' Only the other quota is lowered, so the edited field wins: consumption 70 and marketing
        ' 40 give 110, and editing consumption sets marketing to 30. A sum of exactly 100 enters
        ' the branch but reassigns the same value.
        If ges >= 100 Then
            If p_Sender Is nudDirektverbrauchsquote Then
                nudDirektvermarktungsquote.Value = 100 - nudDirektverbrauchsquote.Value
            End If

            If p_Sender Is nudDirektvermarktungsquote Then
                nudDirektverbrauchsquote.Value = 100 - nudDirektvermarktungsquote.Value
            End If
        End If


    End Sub

    ''' <summary>
    ''' Any text that cannot be parsed gives 0. The argument must be a String or Nothing for the
    ''' DirectCast to succeed.
    ''' </summary>
    Private Shared Function ToDecimal(p_String As Object) As Decimal
        Dim result As Decimal = 0
        Decimal.TryParse(DirectCast(p_String, String), result)
        Return result
    End Function

    Private Sub buQuicktipNetzbezugsstrom_Click(sender As System.Object, e As System.EventArgs)
        AttachToMonitor(New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TOOLTIP_WS_PREISSTEIGERUNG_INFO, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub

#Region "Eigenverbrauch & Einspeisung"

    ''' <summary>
    ''' Clicking the control itself refreshes the investment sum.
    ''' </summary>
    Private Sub UserWirtschaftlichkeitsFinanzierung_Click(sender As System.Object, e As System.EventArgs)
        Me.AktualisierenInvestitionssumme()
    End Sub

    Private Sub btnInvestRefresh_Click(sender As System.Object, e As System.EventArgs)
        ' Overwrites whatever the user typed with the recomputed sum, formatted by CStr.
        txtInvest.Text = CStr(BerechneInvestitionssumme(True, True))
    End Sub

#End Region

#Region "Form"

    Public Sub SetzeComboStartJahr(p_InebtriebnahmeJahr As Integer, p_Nutzungsdauer As Integer)

        ' A year of 0 or less leaves the combo and its selection unchanged.
        If p_InebtriebnahmeJahr > 0 Then

            ' Keeps the year the user already chose; the commissioning year is used only when
            ' nothing is selected.
            Dim selectYear = CInt(IIf(cboProjektzinsenProjektBeginn.SelectedItem = Nothing, p_InebtriebnahmeJahr, cboProjektzinsenProjektBeginn.SelectedItem))

            ' A lifetime of 0 or less falls back to 20 years.
            Dim Nutzungsdauer = CInt(IIf(p_Nutzungsdauer > 0, p_Nutzungsdauer, 20))

            cboProjektzinsenProjektBeginn.Items.Clear()

            ' The range is inclusive, so commissioning year 2020 with lifetime 20 gives 2020 to
            ' 2040, which is 21 entries.
            For i = p_InebtriebnahmeJahr To p_InebtriebnahmeJahr + Nutzungsdauer
                cboProjektzinsenProjektBeginn.Items.Add(i)
            Next

            cboProjektzinsenProjektBeginn.SelectedItem = selectYear

            ' If the remembered year lies outside the new range, nothing ends up selected, so the
            ' first year is chosen instead.
            If cboProjektzinsenProjektBeginn.SelectedIndex < 0 Then
                If cboProjektzinsenProjektBeginn.Items.Count > 0 Then
                    cboProjektzinsenProjektBeginn.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

    Public Sub SetzeComboPersonenidentitaet(ByVal p_bestehtPersonenIdentitaet As Boolean)

        ' The list is rebuilt on every call, always with JA first and NEIN second.
        cboBauherrPersonenidentitaet.Items.Clear()
        cboBauherrPersonenidentitaet.Items.Add(Galnelio.Typ.Entscheidung.JA)
        cboBauherrPersonenidentitaet.Items.Add(Galnelio.Typ.Entscheidung.NEIN)

        If p_bestehtPersonenIdentitaet Then

            cboBauherrPersonenidentitaet.SelectedItem = Galnelio.Typ.Entscheidung.JA
        Else

            cboBauherrPersonenidentitaet.SelectedItem = Galnelio.Typ.Entscheidung.NEIN

        End If

        If cboBauherrPersonenidentitaet.SelectedIndex < 0 Then
            If cboBauherrPersonenidentitaet.Items.Count > 0 Then
                cboBauherrPersonenidentitaet.SelectedIndex = 0
            End If
        End If
    End Sub




    Public Sub SetzeEigenverbrauchGrpAktiv(p_Enabled As Boolean)
        pnlEinspeisung.Enabled = p_Enabled
    End Sub

    Public Function LeseWerteGrpEigenverbrauch() As Galnelio.Wirtschaftlichkeit.Konverter.Eigenstromnutzung
        Dim tmp = New Galnelio.Wirtschaftlichkeit.Konverter.Eigenstromnutzung

        ' Because QuotenAktiv is set True here, both IIf calls below always take the control
        ' values and never 0.
        tmp.QuotenAktiv = True
        ' With no year selected, CInt of Nothing yields 0.
        tmp.ProjektBeginn = CInt(cboProjektzinsenProjektBeginn.SelectedItem)

        tmp.Direktverbrauchsquote = CDec(IIf(tmp.QuotenAktiv, nudDirektverbrauchsquote.Value, 0))

        tmp.Strompreis = ToDecimal(txtStrompreis.Text)
        tmp.Grundpreis = ToDecimal(txtGrundpreis.Text)
        ' A typed 30 becomes 0.3; unparsable text becomes 0.
        tmp.Eigenverbrauchsanteil = ToDecimal(txtEigenverbrauchsanteil.Text) / 100

        tmp.EEGUmlageProzent = nudEigenverbrauchProzent.Value

        tmp.Direktvermarktungsabschlag = ToDecimal(txtDirektvermarktungsabschlag.Text) / 100

        tmp.NetzbezugsstromKostensteigerung = nudNetzbezugsstromKostensteigerung.Value

        tmp.Direktvermarktung = CDec(IIf(tmp.QuotenAktiv, nudDirektvermarktungsquote.Value, 0))

        ' Only a JA selection marks self-consumption as active; NEIN or no selection gives Nein.
        If CType(cboBauherrPersonenidentitaet.SelectedItem, Galnelio.Typ.Base) = Galnelio.Typ.Entscheidung.JA Then
            tmp.Aktiv = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Ja
        Else
            tmp.Aktiv = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Nein
        End If

        tmp.Jahresverbrauch = ToDecimal(txtJahresverbrauch.Text)

        Return tmp
    End Function

    ''' <summary>
    ''' übertrage Werte aus Projekt in die Oberfläche
    ''' </summary>
    Public Sub SchreibeWerteGrpEigenverbrauch(p_Projekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)

        ' Must run first so the year range exists before the stored ProjektBeginn is selected
        ' further down.
        SetzeComboStartJahr(p_Projekt.Anlage.InbetriebnahmeJahr, p_Projekt.Anlage.Nutzungsdauer)

        If p_Projekt.Eigenstromnutzung.Aktiv = Galnelio.Wirtschaftlichkeit.Konverter.Typ.JaNeinTyp.Ja Then
            SetzeEigenverbrauchGrpAktiv(True)
        Else
            SetzeEigenverbrauchGrpAktiv(False)
        End If

        ' A stored year of 0 or less means none was saved, so the first year in the range is
        ' selected.
        If p_Projekt.Eigenstromnutzung.ProjektBeginn > 0 Then
            cboProjektzinsenProjektBeginn.SelectedItem = p_Projekt.Eigenstromnutzung.ProjektBeginn
        ElseIf cboProjektzinsenProjektBeginn.Items.Count > 0 Then
            cboProjektzinsenProjektBeginn.SelectedIndex = 0
        End If

        txtStrompreis.Text = CStr(p_Projekt.Eigenstromnutzung.Strompreis)
        txtGrundpreis.Text = CStr(p_Projekt.Eigenstromnutzung.Grundpreis)
        ' The stored fraction is shown as a percentage, so 0.3 appears as 30, mirroring the
        ' division in LeseWerteGrpEigenverbrauch.
        txtEigenverbrauchsanteil.Text = CStr(p_Projekt.Eigenstromnutzung.Eigenverbrauchsanteil * 100)

        ' Values set here do not pass through the lost-focus check, so the quota pair is shown as
        ' stored.
        nudDirektverbrauchsquote.Value = p_Projekt.Eigenstromnutzung.Direktverbrauchsquote

        txtJahresverbrauch.Text = CStr(p_Projekt.Eigenstromnutzung.Jahresverbrauch)

        Me.nudEigenverbrauchProzent.Value = p_Projekt.Eigenstromnutzung.EEGUmlageProzent

        ' Stored as a fraction and shown ×100, the same way as the self-consumption share.
        txtDirektvermarktungsabschlag.Text = CStr(p_Projekt.Eigenstromnutzung.Direktvermarktungsabschlag * 100)

        nudNetzbezugsstromKostensteigerung.Value = p_Projekt.Eigenstromnutzung.NetzbezugsstromKostensteigerung

        nudDirektvermarktungsquote.Value = p_Projekt.Eigenstromnutzung.Direktvermarktung

    End Sub


#End Region
End Class
End Namespace
