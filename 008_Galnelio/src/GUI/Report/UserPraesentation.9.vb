' Event handlers for a report print-selection panel, forming one part of a partial user control.
' Each check box and its copy-count numeric field share one handler, which looks at the sender's
' type to decide whether to record a count or a selection. Check boxes also enable or disable
' their numeric field. Double-clicking a group box header flips a per-group flag and passes it to
' toggleGroupBox. The selection combo switches off m_doEvent while it applies settings, and the
' date combo forwards its choice as an event.
Imports Galnelio
Imports Galnelio.Controls


Namespace GUI.Report
Partial Public Class UserPraesentation
    Inherits Galnelio.UserControl

#Region "Property Changed Events"
    ''' <summary>
    ''' One handler serves both controls of this print item. A NumericUpDown sender stores its value
    ''' as the print count, and any other sender is cast to CheckBoxLanguage, so wiring a control of
    ''' another type here throws InvalidCastException.
    ''' </summary>
    Private Sub cbWirtschaftlichkeitErfolgsplan_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan)
            ' The numeric field follows the check box state, so a count can be changed only while
            ' the item is selected.
            setNumericEnabled(Me.numWirtschaftlichkeitErfolgsplan, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch as the profitability plan handler: a numeric sender sets the count, and a
    ''' check box sender sets the selection and enables its count field.
    ''' </summary>
    Private Sub cbWirtschaftlichkeitDiagramme_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitDiagramme)
            setNumericEnabled(Me.numWirtschaftlichkeitDiagramme, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub

    ''' <summary>
    ''' Same sender-type dispatch, applied to the yield-reduction print item and its numeric field.
    ''' </summary>
    Private Sub cbErtragsminderung_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung)
            setNumericEnabled(Me.numErtragsminderung, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub

    ''' <summary>
    ''' Same sender-type dispatch, applied to the regulatory application print item and its numeric
    ''' field.
    ''' </summary>
    Private Sub cbAntragBundesnetzagentur_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur)
            setNumericEnabled(Me.numAntragBundesnetzagentur, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub

    ''' <summary>
    ''' Check für eigene Seiten
    ''' </summary>
    Private Sub checkEigeneSeiten(ByVal sender As Object, ByVal e As EventArgs)
        ' Same sender-type dispatch as the other print items, kept in its own method so that more
        ' than one handler can reuse it.
        If TypeOf sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeEigeneSeiten, DirectCast(sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(sender, DruckAuswahl.enumWasIstZuDrucken.DruckeEigeneSeiten)
            setNumericEnabled(Me.numEigeneSeiten, DirectCast(sender, CheckBoxLanguage).Checked)
        End If
    End Sub
    Private Sub cbEigeneSeiten_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)

        ' Forwards the sender unchanged, so checkEigeneSeiten still sees whether a check box or a
        ' numeric field raised the event.
        checkEigeneSeiten(p_sender, e)
    End Sub


    ''' <summary>
    ''' Same sender-type dispatch, applied to the battery diagram print item and its numeric field.
    ''' </summary>
    Private Sub cbAkkuDiagramme_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeAkkuDiagramme, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeAkkuDiagramme)
            setNumericEnabled(Me.numAkkuDiagramme, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub

    ''' <summary>
    ''' Same sender-type dispatch, applied to the EEG and NSR check print item and its numeric
    ''' field.
    ''' </summary>
    Private Sub cbEEGundNSRUEberpruefung_CheckedChanged(ByVal p_sender As Object, ByVal e As EventArgs)
        If TypeOf p_sender Is Galnelio.Controls.NumericUpDown = True Then
            setDruckAnzahl(DruckAuswahl.enumWasIstZuDrucken.DruckeEEGundNSRUEberpruefung, DirectCast(p_sender, Galnelio.Controls.NumericUpDown).Value)
        Else
            'CheckBox
            setDruckAuswahl(p_sender, DruckAuswahl.enumWasIstZuDrucken.DruckeEEGundNSRUEberpruefung)
            setNumericEnabled(Me.numEEGundNSRUEberpruefung, DirectCast(p_sender, CheckBoxLanguage).Checked)
        End If
    End Sub


#End Region

#Region "ComboAuswahl"
    'Aktionen die durchgeführt werden müssen, nachdem die Benutzereinstellungen angewendet wurden.
    Private Sub comboAuswahl_SelectedTextKeyChanged(ByVal p_sender As Object, ByVal p_TextKey As String)
        ' m_doEvent stays False while selection-driven changes are applied, so handlers that check
        ' the flag can ignore the changes made here. It is set back to True at the end, and an
        ' exception thrown in between would leave it False.
        m_doEvent = False
        ' The key "tabEigeneZeitreihen" turns own time series on, while "Akkus" turns them off.
        ' Any other key leaves that setting unchanged.
        If Me.comboAuswahl.SelectedTextKey = "tabEigeneZeitreihen" Then
            setEigeneZeitreihenAktiv(True)
        End If
        If Me.comboAuswahl.SelectedTextKey = "Akkus" Then
            setEigeneZeitreihenAktiv(False)
        End If
        If Me.comboAuswahl.SelectedTextKey = "" Then
            applyVorlage1()
        End If
        If Me.comboAuswahl.SelectedTextKey = "" Then
            applyVorlage2()
        End If
        If Me.comboAuswahl.SelectedTextKey = "" Then
            applyVorlage3()
        End If
        If Me.comboAuswahl.SelectedTextKey = "" Then
            applyVorlage4()
        End If
        m_doEvent = True
    End Sub

    Private Sub comboDatum_SelectedTextKeyChanged(ByVal p_sender As Object, ByVal p_TextKey As String)
        ' The text key is passed on as its date type, with this control as the sender.
        RaiseEvent eventDatumsTypFuerAusdruckeChanged(Me, Galnelio.Typ.ArtenVonDatum.getByTextKey(p_TextKey))
    End Sub

#End Region

#Region "GroupBoxes zusammenfassen und auseinanderklappen"
    Private Sub grpZusammenfassung_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The flag is flipped before the call, so toggleGroupBox receives the new state. Starting
        ' from False, the first double-click passes True and the second passes False.
        Me.m_ZusammenfassungChecked = Not Me.m_ZusammenfassungChecked

        ' The sender is cast to GroupBoxLanguage, so this handler works only for headers of that
        ' control type.
        toggleGroupBox(Me.m_ZusammenfassungChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub

    Private Sub grpAuslegung_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Each group box keeps its own flag, so collapsing one does not change the state of the
        ' others.
        Me.m_AuslegungChecked = Not Me.m_AuslegungChecked

        toggleGroupBox(Me.m_AuslegungChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub

    Private Sub grpPVGenerator_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Me.m_PVGeneratorChecked = Not Me.m_PVGeneratorChecked

        toggleGroupBox(Me.m_PVGeneratorChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub

    Private Sub grpStueckliste_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Same toggle pattern applied to the parts-list group box, with its flag name kept as it
        ' stands.
        Me.m_SteucklisteChecked = Not Me.m_SteucklisteChecked

        toggleGroupBox(Me.m_SteucklisteChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub

    Private Sub grpWirtschaftlichkeit_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Same toggle pattern applied to the profitability group box.
        Me.m_WirtschaftlichkeitChecked = Not Me.m_WirtschaftlichkeitChecked

        toggleGroupBox(Me.m_WirtschaftlichkeitChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub

    Private Sub grpWeitereAusdrucke_HeaderDoubleClicked(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Same toggle pattern applied to the further-printouts group box.
        Me.m_WeitereAusdruckeChecked = Not Me.m_WeitereAusdruckeChecked

        toggleGroupBox(Me.m_WeitereAusdruckeChecked, DirectCast(p_sender, Controls.GroupBoxLanguage))
    End Sub
#End Region

#Region "Zeitschritte Export"

    Private Sub buZeitschritteExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#Region "Quicktips"
    ''' <summary>
    ''' The btnHelp_Export_Ertrag_ALVAVEL_Click event handler.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
    Private Sub btnHelp_Export_Ertrag_ALVAVEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'selektirte Textarea zum Quicktip Text übergeben
        Galnelio.Controls.Quicktip.EventHandling.toogleSub(sender, e, "Enertrag-Excel-Export", False, True)
    End Sub


#End Region

End Class
End Namespace
