' Handles toggling of the special-depreciation checkbox on the investment and financing panel of
' the economic-feasibility view. Ticking it shows and enables the block of special-depreciation
' inputs, pushes the depreciation-period, depreciation-type, residual-value and tax-rate controls
' below it down by the block's height, grows the investment group box and moves the financing
' group box down. It then fills in the special-depreciation amount from the entered rate and the
' project's depreciation base. Unticking hides and disables the block and undoes the same shift.
Imports Galnelio.Configuration
Imports Galnelio.Language
Imports GUI.Forms.Auslegung
Imports ReportPrintingFramework
Imports Galnelio.Serialisation
Imports Galnelio.Mounting
Imports Galnelio.Controls
Imports Galnelio.Navigation
Imports Galnelio.Interface
Imports Galnelio.Forms.Settings
Imports Galnelio.FensterTueren
Imports Galnelio.Forms
Imports Galnelio.Fachwerk
Imports Galnelio.Typ
Imports Galnelio.Macros
Imports Galnelio.Book
Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports Galnelio.Berechnung

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

#Region "Objekte"
#End Region

#Region "Komponenten"
#End Region

#Region "Variablen"
#End Region

#Region "Standart/System"
#End Region

    Private Sub CheckBoxSonderabschreibung_CheckedChanged(sender As Object, e As System.EventArgs)
        ' While m_ByInit is set the handler does nothing, so neither the layout nor the computed
        ' amount is touched during initialization.
        If m_ByInit Then Return

        ' The depreciation base starts as the project's acquisition cost, converted to Decimal so
        ' the arithmetic below stays in Decimal.
        Dim bemessungsgrundlage As Decimal = CDec(m_Projekt.Wirtschaftlichkeit.Investition.Anschaffungskosten)
        If m_Projekt.Wirtschaftlichkeit.Investition.InvestitionsabzugsbetragGenutzt Then
            ' When the investment deduction was used, the base is cut by its percentage; for
            ' example, 10000 at 40 percent gives 10000 × 0.6 = 6000.
            bemessungsgrundlage = CDec(m_Projekt.Wirtschaftlichkeit.Investition.Anschaffungskosten) * (1D - m_Projekt.Wirtschaftlichkeit.Investition.InvestitionsabzugsbetragProzent / 100D)
        End If

        ' The shift below is applied relative to current positions with += and -=. The layout
        ' therefore stays consistent only if shows and hides alternate, one per real change of the
        ' checkbox.
        If CheckBoxSonderabschreibung.Checked Then
            'Sonderabschreibung einblenden
            LabelSonderabschreibungSatz.Visible = True
            NumericUpDownSonderabschreibungSatz.Visible = True
            NumericUpDownSonderabschreibungBetrag.Visible = True
            LabelSonderabschreibungBetrag.Visible = True
            LabelSonderabschreibungBetragEinheit.Visible = True
            LabelSonderabschreibungJahre.Visible = True
            NumericUpDownSonderabschreibungJahre.Visible = True
            LabelSonderabschreibungJahreEinheit.Visible = True
            LabelSonderabschreibungHinweis.Visible = True
            LabelSonderabschreibungVerteilung.Visible = True
            LabelSonderabschreibungVerteilungInfo.Visible = True
            ComboBoxSonderabschreibungVerteilung.Visible = True
            LabelSonderabschreibungBeginn.Visible = True
            NumericUpDownSonderabschreibungBeginn.Visible = True
            LabelSonderabschreibungBeginnEinheit.Visible = True

            ' Enabled is set alongside Visible so the hidden inputs are both shown and editable
            ' again.
            LabelSonderabschreibungSatz.Enabled = True
            NumericUpDownSonderabschreibungSatz.Enabled = True
            NumericUpDownSonderabschreibungBetrag.Enabled = True
            LabelSonderabschreibungBetrag.Enabled = True
            LabelSonderabschreibungBetragEinheit.Enabled = True
            LabelSonderabschreibungJahre.Enabled = True
            NumericUpDownSonderabschreibungJahre.Enabled = True
            LabelSonderabschreibungJahreEinheit.Enabled = True
            LabelSonderabschreibungHinweis.Enabled = True
            LabelSonderabschreibungVerteilung.Enabled = True
            LabelSonderabschreibungVerteilungInfo.Enabled = True
            ComboBoxSonderabschreibungVerteilung.Enabled = True
            LabelSonderabschreibungBeginn.Enabled = True
            NumericUpDownSonderabschreibungBeginn.Enabled = True
            LabelSonderabschreibungBeginnEinheit.Enabled = True

            'Nachfolgende Steuerelemente nach unten verschieben
            Dim verschiebung As Integer
            ' The shift equals the block's own height, from the top of the rate label to the
            ' bottom of the start-unit label. Top and Bottom do not depend on Visible, so the hide
            ' branch computes the same value.
            verschiebung += LabelSonderabschreibungBeginnEinheit.Bottom - LabelSonderabschreibungSatz.Top

            ' These controls sit below the special-depreciation block and must move by its height
            ' to avoid overlapping it.
            LabelAbschreibungsdauer.Top += verschiebung
            ComboBoxAbschreibungsart.Top += verschiebung
            LabelAbschreibungsart.Top += verschiebung
            NumericUpDownAbschreibungsdauer.Top += verschiebung
            LabelAbschreibungsdauerEinheit.Top += verschiebung
            LabelRestwert.Top += verschiebung
            NumericUpDownRestwert.Top += verschiebung
            LabelRestwertEinheit.Top += verschiebung
            LabelSteuersatz.Top += verschiebung
            NumericUpDownSteuersatz.Top += verschiebung
            LabelSteuersatzEinheit.Top += verschiebung

            ' The group box grows by the same amount so the moved controls stay inside it, and the
            ' financing box below moves down to keep clear of it.
            GroupBoxInvestition.Height = GroupBoxInvestition.Height + verschiebung
            GroupBoxFinanzierung.Top = GroupBoxFinanzierung.Top + verschiebung

            ' Amount = rate / 100 × base, rounded to a whole number with Decimal Math.Round's
            ' default round-half-to-even. For example, 20 percent of 6000 gives 1200. Assigning a
            ' result outside the amount control's Minimum and Maximum raises
            ' ArgumentOutOfRangeException.
            NumericUpDownSonderabschreibungBetrag.Value = Math.Round(NumericUpDownSonderabschreibungSatz.Value / 100D * bemessungsgrundlage)
        Else
            'Sonderabschreibung ausblenden
            LabelSonderabschreibungSatz.Visible = False
            NumericUpDownSonderabschreibungSatz.Visible = False
            NumericUpDownSonderabschreibungBetrag.Visible = False
            LabelSonderabschreibungBetrag.Visible = False
            LabelSonderabschreibungBetragEinheit.Visible = False
            LabelSonderabschreibungJahre.Visible = False
            NumericUpDownSonderabschreibungJahre.Visible = False
            LabelSonderabschreibungJahreEinheit.Visible = False
            LabelSonderabschreibungHinweis.Visible = False
            LabelSonderabschreibungVerteilung.Visible = False
            LabelSonderabschreibungVerteilungInfo.Visible = False
            ComboBoxSonderabschreibungVerteilung.Visible = False
            LabelSonderabschreibungBeginn.Visible = False
            NumericUpDownSonderabschreibungBeginn.Visible = False
            LabelSonderabschreibungBeginnEinheit.Visible = False

            LabelSonderabschreibungSatz.Enabled = False
            NumericUpDownSonderabschreibungSatz.Enabled = False
            NumericUpDownSonderabschreibungBetrag.Enabled = False
            LabelSonderabschreibungBetrag.Enabled = False
            LabelSonderabschreibungBetragEinheit.Enabled = False
            LabelSonderabschreibungJahre.Enabled = False
            NumericUpDownSonderabschreibungJahre.Enabled = False
            LabelSonderabschreibungJahreEinheit.Enabled = False
            LabelSonderabschreibungHinweis.Enabled = False
            LabelSonderabschreibungVerteilung.Enabled = False
            LabelSonderabschreibungVerteilungInfo.Enabled = False
            ComboBoxSonderabschreibungVerteilung.Enabled = False
            LabelSonderabschreibungBeginn.Enabled = False
            NumericUpDownSonderabschreibungBeginn.Enabled = False
            LabelSonderabschreibungBeginnEinheit.Enabled = False

            'Nachfolgende Steuerelemente nach oben verschieben
            Dim verschiebung As Integer
            ' Recomputed from the same two controls, so this branch moves everything back by
            ' exactly the amount the show branch added.
            verschiebung += LabelSonderabschreibungBeginnEinheit.Bottom - LabelSonderabschreibungSatz.Top

            ' The group box shrinks by the block's height and the controls below move up by the
            ' same amount, restoring the layout from before the block was shown.
            GroupBoxInvestition.Height -= verschiebung

            LabelAbschreibungsdauer.Top -= verschiebung
            ComboBoxAbschreibungsart.Top -= verschiebung
            LabelAbschreibungsart.Top -= verschiebung
            NumericUpDownAbschreibungsdauer.Top -= verschiebung
            LabelAbschreibungsdauerEinheit.Top -= verschiebung
            LabelRestwert.Top -= verschiebung
            NumericUpDownRestwert.Top -= verschiebung
            LabelRestwertEinheit.Top -= verschiebung
            LabelSteuersatz.Top -= verschiebung
            NumericUpDownSteuersatz.Top -= verschiebung
            LabelSteuersatzEinheit.Top -= verschiebung

            ' The financing box moves up last, matching its downward move in the show branch.
            GroupBoxFinanzierung.Top -= verschiebung
        End If
    End Sub

#Region "Browsing"
#End Region

End Class
End Namespace
