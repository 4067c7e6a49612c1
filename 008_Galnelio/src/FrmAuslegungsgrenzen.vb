' A form for entering design limits. Each checkbox enables or disables the text boxes that belong
' to it. When the low-voltage directive rule is active, the cos phi entry is checked against the
' project's plant power, and a status monitor message is posted or cleared. The two AC nominal
' power boxes (from and to) are cross-checked whenever either one loses focus. The box that breaks
' the order turns red, and a valid pair resets both boxes.
Imports Galnelio
Imports Galnelio.Globals
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Helper.StringExtensions
Imports Galnelio.Forms


Imports PVscout
Imports Galnelio.Sprache.Sprache

''' <summary>
''' Frame zur Eingabe der Auslegungsgrenzen
''' </summary>
Partial Public Class FrmAuslegungsgrenzen
#Region "Properties"

#End Region

#Region "Members"

    ' Tooltips
    Private tooltip As ToolTip

    Private m_CosPhiDefaultValue As Decimal

    ''' <summary>
    ''' The same object is passed to both set and reset, so resetting removes exactly the message
    ''' that setting posted.
    ''' </summary>
    Private msg_objCosPhiZuGross As Galnelio.Controls.StatusMonitor.Objekt

#End Region

#Region "Constructor"
    Private Sub FrmAuslegungsgrenzen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub

#End Region

#Region "Functions"

#End Region

#Region "EventHandler"

    Private Sub cbBenutzeUserAuslegungsverhaeltnis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBenutzeUserAuslegungsverhaeltnis.CheckedChanged
        ' Both range boxes follow the checkbox, so the values can only be edited while it is
        ' checked.
        tbAuslegungsverhaeltnisVon_Prozent.Enabled = cbBenutzeUserAuslegungsverhaeltnis.Checked
        tbAuslegungsverhaeltnisBis_Prozent.Enabled = cbBenutzeUserAuslegungsverhaeltnis.Checked
    End Sub


    Private Sub cbBenutzeUserModulTemperatur_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBenutzeUserModulTemperatur.CheckedChanged
        tbTemperaturVonUoc_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
        tbTemperaturBis_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
        tbTemperaturVonUmpp_Grad.Enabled = cbBenutzeUserModulTemperatur.Checked
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The text is looked up on every click, so the tooltip shows whatever getText returns at
        ' that moment.
        tooltip.Show(getText("Frm_Auslegungsgrenzen_btnHelpToolTip"), btnHelp)
    End Sub

    Private Sub cbCosPhi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCosPhi.CheckedChanged
        If cbCosPhi.Checked Then
            tbCosPhi.Enabled = True
        Else
            tbCosPhi.Enabled = False
        End If
    End Sub

    Private Sub tbCosPhi_Changed(p_sender As System.Object, e As System.EventArgs) Handles tbCosPhi.Changed
        Dim leistung_kWp As Double
        Dim bCosPhiZuGross As Boolean

        ' When the directive check is inactive, nothing is set or reset, so a message posted
        ' earlier stays visible.
        If ModStyleVerwaltung.NiederSpannungsRichtlinieCosPhiAktiv() Then
            ' Variabler Cos(phi) nach Niederspannungsrichtlinie gefordert
            ' Abhängig von der Anlagenleistung
            If Not String.IsNullOrEmpty(tbCosPhi.Text) Then
                ' Empty text leaves the monitor unchanged. CDbl on non-numeric text throws instead
                ' of flagging an error.
                leistung_kWp = ModPVscout.g_projekt.Anlagenleistung_kWp
                bCosPhiZuGross = False

                ' Example: at 10 kWp, 1.05 matches this branch, and at 20 kWp it matches the next
                ' one. At 3 kWp neither branch matches, so even 1.05 resets the message. Below 4
                ' kWp nothing is ever flagged.
                If leistung_kWp >= 4 AndAlso leistung_kWp < 15 AndAlso CDbl(tbCosPhi.Text) > 1 Then
                    bCosPhiZuGross = True
                ElseIf leistung_kWp >= 15 AndAlso CDbl(tbCosPhi.Text) > 1 Then
                    bCosPhiZuGross = True
                End If

                If bCosPhiZuGross Then
                    EventHandling.setStatusMonitorSub(Me, msg_objCosPhiZuGross)
                Else
                    EventHandling.resetStatusMonitorSub(Me, msg_objCosPhiZuGross)
                End If
            End If
        End If

    End Sub

    Private Sub cbACNennLeistung_Total_CheckedChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs) Handles cbACNennLeistung_Total.CheckedChanged
        If cbACNennLeistung_Total.Checked Then
            tbACNennLeistungVon_Total.Enabled = True
            tbACNennLeistungBis_Total.Enabled = True
            ' Focus moves to the lower bound so the user can type it straight away after enabling
            ' the range.
            tbACNennLeistungVon_Total.Focus()
        Else
            tbACNennLeistungVon_Total.Enabled = False
            tbACNennLeistungBis_Total.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The check runs only when both boxes hold text, and the values are compared as Decimal.
    ''' Example: from 20, to 10 turns this box red. From 10, to 10 counts as valid.
    ''' </summary>
    Private Sub tbACNennLeistungBis_Total_LostFocus(ByVal p_sender As System.Object, ByVal e As System.EventArgs) Handles tbACNennLeistungBis_Total.LostFocus

        If Not String.IsNullOrEmpty(tbACNennLeistungBis_Total.Text) Then
            If Not String.IsNullOrEmpty(tbACNennLeistungVon_Total.Text) Then
                ' Bis-Wert zu klein (Bis-Wert kann nicht kleiner als Von-Wert sein)
                If CDec(tbACNennLeistungBis_Total.Text) < CDec(tbACNennLeistungVon_Total.Text) Then
                    tbACNennLeistungBis_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor)
                Else
                    tbACNennLeistungBis_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
                    ' The "from" box may have been turned red by its own handler for the same
                    ' pair. Once the order is valid, it is cleared here too, so neither box stays
                    ' red.
                    If tbACNennLeistungVon_Total.getBackColorTextbox = Style.Color.Textbox.getTextBoxErrorBackColor Then
                        tbACNennLeistungVon_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This mirrors the check on the "to" box. Here the lower bound is marked when it exceeds the
    ''' upper bound, and a valid pair also clears the upper bound's error colour.
    ''' </summary>
    Private Sub tbACNennLeistungVon_Total_LostFocus(ByVal p_sender As System.Object, ByVal e As System.EventArgs) Handles tbACNennLeistungVon_Total.LostFocus

        If Not String.IsNullOrEmpty(tbACNennLeistungBis_Total.Text) Then
            If Not String.IsNullOrEmpty(tbACNennLeistungVon_Total.Text) Then
                ' Von-Wert zu groß (Bis-Wert kann nicht kleiner als Von-Wert sein)
                If CDec(tbACNennLeistungVon_Total.Text) > CDec(tbACNennLeistungBis_Total.Text) Then
                    tbACNennLeistungVon_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxErrorBackColor)
                Else
                    tbACNennLeistungVon_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
                    If tbACNennLeistungBis_Total.getBackColorTextbox = Style.Color.Textbox.getTextBoxErrorBackColor Then
                        tbACNennLeistungBis_Total.setBackColorTextbox(Style.Color.Textbox.getTextBoxDefaultBackColor)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
