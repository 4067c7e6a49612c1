' Keeps the financing section of the economics screen in step with the project's CostFunding data.
' The investment sum is the base for each credit row's expected sum and for the financed capital
' label; it is reduced by the own-share percentage when EigenanteilAbziehen is set.
' RefreshControls writes these figures into m_Credits and into the rows of m_KreditControls, and
' it expects the two to be parallel lists indexed by row. The check box handlers switch groups of
' fields on and off and store their flags in the model. They then trigger the recalculation: the
' sales tax handler through aktualisiere_Investitionskosten_und_Kredite, and the income tax
' handler directly through RefreshControls.
Imports Galnelio.Controls
Imports Galnelio.Navigation
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.cls
Imports Galnelio.Wirtschaftlichkeit.Finanzierung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.PortableDevice
Imports Galnelio.Wirtschaftlichkeit.Abschreibung
Imports Galnelio.Wirtschaftlichkeit.Serialisation
Imports Galnelio.Wirtschaftlichkeit.Ertragssteuer
Imports Galnelio.Auslegung.Bauteil
Imports Galnelio.Wirtschaftlichkeit.HelperTypes
Imports Galnelio.Controls.Live
Imports GUI.Control.ProductTree
Imports GUI.Service
Imports Galnelio.Wirtschaftlichkeit.Helper
Imports Galnelio.Wirtschaftlichkeit.NK
Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Refreshes the controls that show the credit data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshControls()

        ' Without credit rows there is nothing to refresh, and the financed capital label is left
        ' unchanged as well.
        If m_KreditControls Is Nothing Then Return

        Dim InvestitionsKosten_aus_Liste As Decimal = CDec(m_Projekt.Wirtschaftlichkeit.CostFunding.Investitionssumme)

        ' Worked example: Investitionssumme 10000 and Eigenanteil 20 give a base of 10000 * (1 -
        ' 20 / 100) = 8000. Without the flag the base stays 10000.
        If m_Projekt.Wirtschaftlichkeit.CostFunding.EigenanteilAbziehen Then
            InvestitionsKosten_aus_Liste = CDec(m_Projekt.Wirtschaftlichkeit.CostFunding.Investitionssumme) * (1 - m_Projekt.Wirtschaftlichkeit.CostFunding.Eigenanteil / 100)
        End If

        ' Row i of m_KreditControls belongs to m_Credits(i), so m_Credits needs at least as many
        ' entries as there are rows.
        For i As Integer = 0 To m_KreditControls.Count - 1

            ' Control 4 of a row holds the credit's percentage of the base, so a base of 8000 and
            ' 25 percent give 2000. Formatting with ".0" and parsing back with CDec rounds the sum
            ' to one decimal place in the current culture.
            m_Credits(i).VoraussichtlicheKreditsumme = CDec((DirectCast(m_KreditControls(i)(4), NumericUpDown).Value / 100 * InvestitionsKosten_aus_Liste).ToString(".0"))

            ' Control 3 of each row shows the credit's payout amount.
            DirectCast(m_KreditControls(i)(3), TextBoxDescValueUnitLanguage).Value = CStr(m_Credits(i).Auszahlungsbetrag)

        Next

        ' Uses the same base with the overall financing percentage; for example, 50 percent of
        ' 8000 gives 4000.
        Me.LabelEN_Kapital.Text = CStr(Me.NumericUpDownAnteilFinanzierung.Value / 100 * InvestitionsKosten_aus_Liste)

    End Sub

    ''' <summary>
    ''' Stores the value of NumericUpDownAnteilFinanzierung as Fremdfinanzierung.Anteil and
    ''' recomputes the financed capital label with the same base rule as RefreshControls, without
    ''' touching the credit rows.
    ''' </summary>
    Private Sub NumericUpDownSonderabschreibungssatz_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Nothing happens while no project is loaded.
        If m_Projekt IsNot Nothing Then

            m_Projekt.Wirtschaftlichkeit.CostFunding.Fremdfinanzierung.Anteil = Me.NumericUpDownAnteilFinanzierung.Value

            Dim Kosten_Solarstromanlage As Decimal = CDec(m_Projekt.Wirtschaftlichkeit.CostFunding.Investitionssumme)

            If m_Projekt.Wirtschaftlichkeit.CostFunding.EigenanteilAbziehen Then
                Kosten_Solarstromanlage = CDec(m_Projekt.Wirtschaftlichkeit.CostFunding.Investitionssumme) * (1 - m_Projekt.Wirtschaftlichkeit.CostFunding.Eigenanteil / 100)
            End If

            Me.LabelEN_Kapital.Text = CStr(Me.NumericUpDownAnteilFinanzierung.Value / 100 * Kosten_Solarstromanlage)

        End If
    End Sub

    ''' <summary>
    ''' Shows the VAT number and rate fields when sales tax is to be refunded from electricity
    ''' revenue, and otherwise shows the alternative label and the LeistungsIndex check box.
    ''' m_Projekt must be set when this runs, because it is used without a check.
    ''' </summary>
    Private Sub CheckBoxUmstatzsteuer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me.CheckBoxUmstatzsteuer.Checked = True Then

            Me.LabelNK_MWStNr.Visible = True
            Me.TextBoxNK_MWStNr.Visible = True
            Me.NumericUpDownSatz.Visible = True
            Me.LabelNK_Steuermert.Visible = False
            Me.CheckBoxNK_LeistungsIndex.Visible = False
            ' The option is unchecked as it is hidden, so no hidden option stays active.
            Me.CheckBoxNK_LeistungsIndex.Checked = False

        Else

            Me.LabelNK_MWStNr.Visible = False
            Me.TextBoxNK_MWStNr.Visible = False
            Me.NumericUpDownSatz.Visible = False
            ' The rate is reset to 0 as its field disappears, so an earlier rate does not carry
            ' over.
            Me.NumericUpDownSatz.Value = 0D
            Me.LabelNK_Steuermert.Visible = True
            Me.CheckBoxNK_LeistungsIndex.Visible = True
        End If

        ' This is written before the recalculation below, so that the recalculation runs with the
        ' current check state in the model.
        m_Projekt.Wirtschaftlichkeit.CostFunding.Fremdfinanzierung.UmsatzsteuerDurchStromerloesErstatten = Me.CheckBoxUmstatzsteuer.Checked

        aktualisiere_Investitionskosten_und_Kredite()
    End Sub

    ''' <summary>
    ''' Aktualisiere_Investitionskosten_und_Kredite
    ''' </summary>
    Private Function aktualisiere_Investitionskosten_und_Kredite() As Boolean
        ' RefreshAuslegungInvestition runs first, and the credit rows are touched only afterwards.
        RefreshAuslegungInvestition(Me)
        If m_KreditControls IsNot Nothing Then
            For Each list As List(Of Control) In Me.m_KreditControls

                ' Only rows whose control 4 is a NumericUpDown are touched; other rows keep their
                ' text.
                If TypeOf list(4) Is NumericUpDown Then

                    ' The text must parse as a number, or CDbl throws.
                    Dim WertKredit As Double = CDbl(list(4).Text)

                    ' Writing 0 and then the old value back makes the field change twice instead
                    ' of being set to the text it already holds, so whatever reacts to changes of
                    ' that field runs again after the refresh.
                    list(4).Text = CStr(0)

                    list(4).Text = CStr(WertKredit)

                End If

            Next

        End If
    End Function

    ''' <summary>
    ''' Shows and enables the income tax fields when the box is checked and hides and disables them
    ''' otherwise. GroupBoxErtragsseuern is resized by the height those fields cover, and then
    ''' RefreshControls recalculates the credit figures.
    ''' </summary>
    Private Sub CheckBoxErtragsseuern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim HoeheEingeblendet As Integer
        Dim HoeheAusgeblendet As Integer

        ' Unchecking also clears the recognition check box, and this happens even during
        ' initialisation because it comes before the m_ByInit guard.
        If Not Me.CheckBoxErtragsseuern.Checked Then Me.CheckBoxAnerkennungEmpfaenger.Checked = False

        ' While m_ByInit is set, the layout is left alone and RefreshControls is not called
        ' either.
        If m_ByInit Then Return

        If Me.CheckBoxErtragsseuern.Checked Then

            Me.LabelErtragsseuer_Anerkennung_Empfaenger.Visible = True
            Me.NumericUpDown_Kostenerstattung.Visible = True
            Me.ComboBoxErtragsseuern_Rechtsform.Visible = True
            Me.NumericUpDownErtragsseuern_MwSt_basis.Visible = True
            Me.NumericUpDown_Betrag_Netto.Visible = True
            Me.NumericUpDown_Betrag_brutto.Visible = True

            ' The six extra amount fields apply only when a Rechtsform after the first entry is
            ' selected. With index 0 or no selection (-1) they stay hidden.
            If Me.ComboBoxErtragsseuern_Rechtsform IsNot Nothing AndAlso Me.ComboBoxErtragsseuern_Rechtsform.SelectedIndex > 0 Then
                Me.NumericUpDownErtragsseuern_MwSt_Betrag.Visible = True
                Me.NumericUpDown_Kirchensteuer_Euro.Visible = True
                Me.NumericUpDown_Solidaritaetszuschlag_Euro.Visible = True
                Me.NumericUpDownErtragsseuern_KStSoli_EmpfanegerErst.Visible = True
                Me.NumericUpDown_Gewerbesteuer_Euro_kStpfl_Erstatt.Visible = True
                Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Visible = True
            End If

            Me.LabelErtragsseuer_Anerkennung_Empfaenger.Enabled = True
            Me.NumericUpDown_Kostenerstattung.Enabled = True
            Me.ComboBoxErtragsseuern_Rechtsform.Enabled = True
            Me.NumericUpDownErtragsseuern_MwSt_basis.Enabled = True
            Me.NumericUpDown_Betrag_Netto.Enabled = True
            Me.NumericUpDown_Betrag_brutto.Enabled = True

            If Me.ComboBoxErtragsseuern_Rechtsform IsNot Nothing AndAlso Me.ComboBoxErtragsseuern_Rechtsform.SelectedIndex > 0 Then
                Me.NumericUpDownErtragsseuern_MwSt_Betrag.Enabled = True
                Me.NumericUpDown_Kirchensteuer_Euro.Enabled = True
                Me.NumericUpDown_Solidaritaetszuschlag_Euro.Enabled = True
                Me.NumericUpDownErtragsseuern_KStSoli_EmpfanegerErst.Enabled = True
                Me.NumericUpDown_Gewerbesteuer_Euro_kStpfl_Erstatt.Enabled = True
                Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Enabled = True
            End If

            ' The growth runs from the top of the last control shown, minus the label height.
            ' Any index above 0 shows down to the Kapitalertrag control. For example, Top 200 and label
            ' height 20 add 180.
            If Me.ComboBoxErtragsseuern_Rechtsform.SelectedIndex > 0 Then
                HoeheEingeblendet += Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Top - Me.LabelErtragsseuer_Anerkennung_Empfaenger.Height
            Else
                ' With index 0, a NumericUpDown_Betrag_brutto.Top of 120 and a label height of 20,
                ' the group box grows by 100.
                HoeheEingeblendet += Me.NumericUpDown_Betrag_brutto.Top - Me.LabelErtragsseuer_Anerkennung_Empfaenger.Height
            End If

            ' HoeheEingeblendet starts at 0, so it holds exactly the delta computed above.
            Me.GroupBoxErtragsseuern.Height = Me.GroupBoxErtragsseuern.Height + HoeheEingeblendet

        Else

            ' All twelve fields are hidden and disabled whatever the Rechtsform, so none stays
            ' visible from an earlier selection.
            Me.LabelErtragsseuer_Anerkennung_Empfaenger.Visible = False
            Me.NumericUpDown_Kostenerstattung.Visible = False
            Me.ComboBoxErtragsseuern_Rechtsform.Visible = False
            Me.NumericUpDownErtragsseuern_MwSt_basis.Visible = False
            Me.NumericUpDown_Betrag_Netto.Visible = False
            Me.NumericUpDown_Betrag_brutto.Visible = False
            Me.NumericUpDownErtragsseuern_MwSt_Betrag.Visible = False
            Me.NumericUpDown_Kirchensteuer_Euro.Visible = False
            Me.NumericUpDown_Solidaritaetszuschlag_Euro.Visible = False
            Me.NumericUpDownErtragsseuern_KStSoli_EmpfanegerErst.Visible = False
            Me.NumericUpDown_Gewerbesteuer_Euro_kStpfl_Erstatt.Visible = False
            Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Visible = False

            Me.LabelErtragsseuer_Anerkennung_Empfaenger.Enabled = False
            Me.NumericUpDown_Kostenerstattung.Enabled = False
            Me.ComboBoxErtragsseuern_Rechtsform.Enabled = False
            Me.NumericUpDownErtragsseuern_MwSt_basis.Enabled = False
            Me.NumericUpDown_Betrag_Netto.Enabled = False
            Me.NumericUpDown_Betrag_brutto.Enabled = False
            Me.NumericUpDownErtragsseuern_MwSt_Betrag.Enabled = False
            Me.NumericUpDown_Kirchensteuer_Euro.Enabled = False
            Me.NumericUpDown_Solidaritaetszuschlag_Euro.Enabled = False
            Me.NumericUpDownErtragsseuern_KStSoli_EmpfanegerErst.Enabled = False
            Me.NumericUpDown_Gewerbesteuer_Euro_kStpfl_Erstatt.Enabled = False
            Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Enabled = False

            ' The shrink follows the same rule as the growth. The original height comes back only
            ' if SelectedIndex and the control positions have not changed since the box was
            ' checked.
            If Me.ComboBoxErtragsseuern_Rechtsform.SelectedIndex > 0 Then
                HoeheAusgeblendet += Me.NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt.Top - Me.LabelErtragsseuer_Anerkennung_Empfaenger.Height
            Else
                HoeheAusgeblendet += Me.NumericUpDown_Betrag_brutto.Top - Me.LabelErtragsseuer_Anerkennung_Empfaenger.Height
            End If

            Me.GroupBoxErtragsseuern.Height -= HoeheAusgeblendet

        End If

        ' Recalculates the credit sums and the financed capital label after the layout change in
        ' either branch.
        RefreshControls()

    End Sub

#End Region 'Methods

End Class
End Namespace
