' Hosts the site-selection block and the manual snow and wind load inputs, turning their
' focus-loss and check changes into events for subscribers. The manual-load checkbox handler reads
' the project's manual weather data, when present, to refresh the display before
' setManulleWetterbearbeitung runs. setVisibleManuelleLasteingabe switches between zone-combo
' input and the two manual value fields. Both manual value handlers raise the same
' LasteingabeChanged event carrying both current values.
Namespace Galnelio
Partial Class UserStandort

    Inherits UserControl
    Implements Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Event LasteingabeChanged As LasteingabeChangedEventHandler
    Public Event TieflandChanged As TieflandChangedEventHandler
    Public Event StadtabstandChanged As StadtabstandChangedEventHandler
    Public Event KuestenabstandChanged As KuestenabstandChangedEventHandler

    ''' <summary>
    ''' Status-monitor entry for manual load input; it is reported OK whenever manual input is
    ''' switched off.
    ''' </summary>
    Private obj_manuelleLasteingabe As Galnelio.Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' Builds the site-selection control as two columns of combos at x 100 and 410 in rows at y 0,
    ''' 27 and 53, then places it in pnlStandort.
    ''' </summary>
    Private Sub init_userStandortAuswahl()
        Me.UserStandort = New Galnelio.Controls.UserStandortAuswahl
        Me.UserStandort.AutoLayout = True
        Me.UserStandort.Combo1Location = New System.Drawing.Point(100, 0)
        Me.UserStandort.Combo2Location = New System.Drawing.Point(410, 0)
        Me.UserStandort.Combo3Location = New System.Drawing.Point(410, 27)
        Me.UserStandort.Combo4Location = New System.Drawing.Point(100, 27)
        Me.UserStandort.ComboSize = New System.Drawing.Size(185, 23)
        Me.UserStandort.DescriptionVisible = False
        Me.UserStandort.LabelSize = New System.Drawing.Size(80, 23)
        Me.UserStandort.Label2Location = New System.Drawing.Point(310, 0)
        Me.UserStandort.Label3Location = New System.Drawing.Point(310, 27)
        Me.UserStandort.Label4Location = New System.Drawing.Point(0, 27)
        Me.UserStandort.Label5Visible = False
        Me.UserStandort.Combo5Location = New System.Drawing.Point(100, 53)
        Me.UserStandort.Label5Location = New System.Drawing.Point(0, 53)
        Me.UserStandort.Line5Visible = False
        Me.UserStandort.Location = New System.Drawing.Point(20, 21)
        Me.UserStandort.Name = ""
        Me.UserStandort.ShowBorder = False
        Me.UserStandort.ShowTitle = False
        Me.UserStandort.Size = New System.Drawing.Size(645, 77)
        Me.UserStandort.TabIndex = 0
        Me.UserStandort.Tag = Nothing
        Me.pnlStandort.Controls.Add(Me.UserStandort)
    End Sub
#Region "Registry Para"
    Private Sub labStadtrand_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        RaiseEvent StadtabstandChanged(CDbl(labStadtabstand.getValueAsDouble(0)))
    End Sub
    Private Sub labKuestenabstand_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        RaiseEvent KuestenabstandChanged(CDbl(labKuestenabstand.getValueAsDouble(0)))
    End Sub
    ''' <summary>
    ''' When the project has no manual weather data, the display refresh is skipped, because the
    ''' class and load-input IDs are read from that object. Either way setManulleWetterbearbeitung
    ''' runs, and it runs after the refresh.
    ''' </summary>
    Private Sub cbLasteingabe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If g_projekt.getWetterdaten_manuell() Is Nothing Then
            Call Me.setManulleWetterbearbeitung()
            Exit Sub
        End If
        Call Me.anzeigeManuellAendern(g_projekt.getWetterdaten_manuell.getKlasseID, g_projekt.getWetterdaten_manuell.getLasteingabeID)
        Call Me.setManulleWetterbearbeitung()

    End Sub
    ''' <summary>
    ''' When checked, both zone combos are reset to their first entry and locked, so the manual snow
    ''' and wind values are the active input. When unchecked, the manual fields are hidden, the zone
    ''' combos are unlocked and the monitor entry is cleared to OK.
    ''' </summary>
    Private Sub setVisibleManuelleLasteingabe(ByVal p_kID As String, ByVal p_lID As String)
        Select Case cbLasteingabe.Checked
            Case True
                labSchneelastAmBoden.setVisible(True)
                lab_windgeschwindigkeit.setVisible(True)
                Call Me.anzeigeManuellAendern(False, p_kID, p_lID)
                cboSchneelastzone.SelectedIndex = 0
                cboSchneelastzone.Enabled = False
                cboWindzone.SelectedIndex = 0
                cboWindzone.Enabled = False
            Case Else
                labSchneelastAmBoden.setVisible(False)
                lab_windgeschwindigkeit.setVisible(False)
                Call Me.anzeigeManuellAendern(False, p_kID, p_lID)
                Call Me.setMonitorOk(obj_manuelleLasteingabe)
                cboSchneelastzone.Enabled = True
                cboWindzone.Enabled = True
        End Select
    End Sub

    Private Sub cbTiefland_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent TieflandChanged(sender, cbTiefland.Checked)
    End Sub
    ''' <summary>
    ''' An emptied field is refilled with the class default before the event fires, so subscribers
    ''' never receive a blank value for this field.
    ''' </summary>
    Private Sub labWindgeschwindigkeit_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If lab_windgeschwindigkeit.isEmpty Then
            lab_windgeschwindigkeit.setValue(clsWetterdaten_manuell.DEFAULT_WINDGESCHWINDIGKEIT)
        End If
        RaiseEvent LasteingabeChanged(p_sender, cbLasteingabe.Checked,
                                      CDbl(lab_windgeschwindigkeit.getValueAsDouble(0)),
                                      CDbl(labSchneelastAmBoden.getValueAsDouble(0)))
    End Sub
    ''' <summary>
    ''' Like the wind handler, this one reports both values and the checkbox state, so a change to
    ''' either field delivers the complete manual input.
    ''' </summary>
    Private Sub labSchneelastAmBoden_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If labSchneelastAmBoden.isEmpty = True Then
            labSchneelastAmBoden.setValue(clsWetterdaten_manuell.DEFAULT_SCHNEELAST)
        End If
        RaiseEvent LasteingabeChanged(p_sender, cbLasteingabe.Checked,
                                      CDbl(lab_windgeschwindigkeit.getValueAsDouble(0)),
                                      CDbl(labSchneelastAmBoden.getValueAsDouble(0)))
    End Sub
#End Region
End Class
End Namespace
