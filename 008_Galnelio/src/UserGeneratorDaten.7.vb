' Adapts the generator data input form to the selected roof type. It shows localized quick tips
' for the chosen roof type and mounting mode, and keeps the two mounting radio buttons in step
' with the roof type. It also rearranges the panels for different numbers of input rows. Each
' layout method places pnlWirtschaftlichkeitsdaten and moves pnlOptionGeneric1Layout vertically to
' a fixed base plus p_Offset. The methods differ only in which option panels they show and in
' those base values. The facade layout also hides the roof-specific panels and disables the roof
' workflow buttons.
#Region "Imports"

Imports System.Drawing
Imports System.Xml.Serialization
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Druck
Imports Galnelio.Interface
Imports Galnelio.Localisation
Imports Galnelio.Typ

Imports Galnelio.Verschattung


#End Region
Partial Public Class UserGeneratorDaten
	Inherits Galnelio.UserControl

#Region "ehemals Splitter.panMainView Rechtsklick"

#End Region

#Region "Quicktips"

	''' <summary>
	''' Zeigt den Quicktip zur gewählten Dachart an.
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub rbpDachart_OnClick(sender As Object, e As EventArgs)

		' Stays empty when no branch matches, for example when only rbpFreiflaeche is checked, so
		' the quick tip then receives an empty text.
		Dim lcText As String = String.Empty
		If (Me.rbpSchraegdach.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_SCHRAEGDACH)
		ElseIf (Me.rbpFlachdach.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_FLACHDACH)
		ElseIf (Me.rbpPVFlachdach.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_PV_FLACHDACH)
		ElseIf (Me.rbpPVAbgehaengt.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_PV_ABGEHAENGT)
		ElseIf (Me.rbpPVAufgestaendert.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_PV_AUFGESTAENDERT)
		ElseIf (Me.rbpPVMast.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_PV_MAST)
		ElseIf (Me.rbpFassade.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_FASSADE)
		ElseIf (Not Me.rbpMontageSchraegdach.Checked AndAlso Not Me.rbpFassade.Checked AndAlso Not Me.rbpSchraegdach.Checked AndAlso Not Me.rbpFreiflaeche.Checked AndAlso Not Me.rbpPVMast.Checked AndAlso Not Me.rbpPVFlachdach.Checked AndAlso Not Me.rbpFlachdach.Checked AndAlso Not Me.rbpPVAufgestaendert.Checked AndAlso Not Me.rbpPVAbgehaengt.Checked) Then
			lcText = MLH.getHValue(MultiLanguageString.id.QUICKTIP_DACHARTEN_KEINE)
		End If

		' The sender is passed as the control the quick tip belongs to, so the same call serves
		' every roof type button.
		Quicktip.EventHandling.toogleSub(sender, Nothing, lcText, True, True)

	End Sub
#End Region

	''' <summary>
	''' Wählt das Befestigungssystem passend zur Dachart aus
	''' </summary>
	''' <remarks></remarks>
	Private Sub befestigungsSystemAktivieren(ByVal p_isSchraegesdach As Boolean)
		' Both buttons are always set as complements, so exactly one mounting option is checked:
		' True selects the pitched roof mounting, False selects the elevated one.
		Me.rbpMontageSchraegdach.Checked = p_isSchraegesdach
		Me.rbpAufstaendert.Checked = Not p_isSchraegesdach
	End Sub

	''' <summary>
	''' This layout is for two and a half rows and is the only one that shows pnlGenerator2Layout.
	''' The generic panel lands at 347 + p_Offset, so an offset of 10 gives y = 357.
	''' </summary>
	Private Sub anzeigeZweiEinHalbEingabeZeilen(Optional p_Offset As Int32 = 0)
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 124)
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = True
		Me.pnlOptionSchraeg2.Visible = True
		Me.pnlGenerator2Layout.Visible = True
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 347 + p_Offset)
	End Sub


	''' <summary>
	''' This layout is for two rows: both pitched-roof option panels are shown, the economic panel
	''' sits at y = 91 and the generic panel at 297 + p_Offset.
	''' </summary>
	Private Sub anzeigeZweiEingabeZeilen(Optional p_Offset As Int32 = 0)
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 91)
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = True
		Me.pnlOptionSchraeg2.Visible = True
		Me.pnlGenerator2Layout.Visible = False
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 297 + p_Offset)
	End Sub

	''' <summary>
	''' The positions match the two-row layout (91 and 297), but the second pitched-roof option
	''' panel is hidden, which leaves a half row free.
	''' </summary>
	Private Sub anzeigeEinEinHalbEingabeZeilen(Optional p_Offset As Int32 = 0)
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 91)
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = True
		Me.pnlOptionSchraeg2.Visible = False
		Me.pnlGenerator2Layout.Visible = False
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 297 + p_Offset)
	End Sub


	''' <summary>
	''' This layout is for a single row: both pitched-roof option panels are hidden and everything
	''' moves up, with the economic panel at 58 and the generic panel at 267 + p_Offset.
	''' </summary>
	Private Sub anzeigeEineEingabeZeile(Optional p_Offset As Int32 = 0)
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 58)
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = False
		Me.pnlOptionSchraeg2.Visible = False
		Me.pnlGenerator2Layout.Visible = False
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 267 + p_Offset)
	End Sub


	 ''' <summary>
	 ''' This is identical to the single-row layout, except the generic panel sits 5 pixels higher
	 ''' (262 + p_Offset) for flat roofs.
	 ''' </summary>
	 Private Sub anzeigeEineEingabeZeileFlachdach(Optional p_Offset As Int32 = 0)
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 58)
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = False
		Me.pnlOptionSchraeg2.Visible = False
		Me.pnlGenerator2Layout.Visible = False
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 262 + p_Offset)
	End Sub
	''' <summary>
	''' versteckt Panels mit Dach-Optionen und setzt Startbuttons
	''' </summary>
	''' <remarks></remarks>
	Private Sub anzeigeFassade(Optional p_Offset As Int32 = 0)
		' Uses the same single-row base positions as anzeigeEineEingabeZeile, 58 and 267 +
		' p_Offset.
		Me.pnlWirtschaftlichkeitsdaten.Location = New Point(0, 58)
		' The status monitor and the scroll control take over the places of the update button and
		' the column-width panel, which are disabled or hidden below.
		Me.statusMonitorDach.Location = Me.buDachAktuallisieren.Location
		Me.scrMainframeAnteil.Location = Me.panSpaltenbreite.Location
		Me.scrMainframeAnteil.BringToFront()
		Me.lbModulAusrichtung.Visible = True
		Me.panModulausrichtung.Visible = True
		Me.pnlOptionSchraeg1.Visible = False
		Me.pnlOptionSchraeg2.Visible = False
		Me.pnlGenerator2Layout.Visible = False
		' Disables the update, shading, module placement, design and calculation steps, so none of
		' the roof workflow can be started for a facade.
		Me.buDachAktuallisieren.Enabled = False
		Me.pnlDachOptionen.Visible = False
		Me.buVerschattung.Enabled = False
		Me.buModuleBelegen.Enabled = False
		Me.buAuslegungStarten.Enabled = False
		Me.pnlErgebnis.Visible = False
		Me.panSpaltenbreite.Visible = False
		Me.buBerechnungStarten.Enabled = False
		' The generic panel is brought to front last, so it lies above the economic panel wherever
		' the two overlap.
		Me.pnlWirtschaftlichkeitsdaten.BringToFront()
		Me.pnlOptionGeneric1Layout.BringToFront()
		Me.pnlOptionGeneric1Layout.Location = New Point(Me.pnlOptionGeneric1Layout.Location.X, 267 + p_Offset)
	End Sub


	''' <summary>
	''' Meldet im Hauptfenster den Abbruch der Dachgenerierung, wenn eine Nummer fehlt
	''' </summary>
	''' <remarks></remarks>
	Private Sub buDachAktuallisieren_Click(sender As Object, e As EventArgs)

		' Nothing happens unless the status monitor currently holds the missing-number message.
		' The cast requires the control to be hosted in a FrmMain.
		If (Me.statusMonitorDach.HasMessage(StatusMonitor.Message.FALSCHEEINGABE_NUMMER_MISSED_STD)) Then
			CType(Me.ParentForm, FrmMain).Statusleiste.ShowMessage(MLH.getHValue(MultiLanguageString.id.MELDUNG_DACH_GENERIEREN_ABGEBROCHEN))
		End If
	End Sub

	Private Sub rbpMontage_CheckedChanged(sender As System.Object, e As System.EventArgs)

		' The tip follows whichever mounting button is checked; when neither is checked, no quick
		' tip is toggled.
		If (Me.rbpMontageSchraegdach.Checked) Then

			Quicktip.EventHandling.toogleSub(sender, Nothing, MLH.getHValue(MultiLanguageString.id.QUICKTIP_MONTAGEMODE_2), True, True)

		ElseIf (Me.rbpAufstaendert.Checked) Then
			Quicktip.EventHandling.toogleSub(sender, Nothing, MLH.getHValue(MultiLanguageString.id.QUICKTIP_MONTAGEMODE_4), True, True)
		End If
	End Sub


#Region "EVENTHANDLER DACHEINGABE I"


#End Region
End Class
