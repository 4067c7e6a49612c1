' Keeps the PV module filter panel consistent as the user edits it. Each criterion checkbox
' enables or disables its own input: the frame and "Aktuell" combo boxes, or a pair of from/to
' text boxes for power, voltage, current, width and length. Width and length also keep both bounds
' in one display unit. The clear-filter button shows a hand cursor only while it is enabled.
#Region "Imports"

Imports Galnelio
Imports Galnelio.Controls
Imports Galnelio.Typ

#End Region

Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
    Inherits Galnelio.UserControl

#Region "Ereignisse"
    
    Private Sub cbRahmen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The frame combo box is usable exactly while its checkbox is ticked.
        Me.comboRahmen.Enabled = Me.cbRahmen.Checked

    End Sub
    
    Private Sub cbLeistungsbereich_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        ' Both bounds are enabled together so a range is never half editable, and focus moves to
        ' the lower bound so typing can start at once.
        If Me.cbLeistungsbereich.Checked Then

            Me.tbLeistungVon.Enabled = True
            Me.tbLeistungBis.Enabled = True
            Me.tbLeistungVon.Focus()

        Else

            ' Unticking only disables the bounds and does not reset their contents.
            Me.tbLeistungVon.Enabled = False
            Me.tbLeistungBis.Enabled = False

        End If

    End Sub
    
    Private Sub cbSpannungsbereich_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.cbSpannungsbereich.Checked Then

            Me.tbSpannungVon.Enabled = True
            Me.tbSpannungBis.Enabled = True
            Me.tbSpannungVon.Focus()

        Else

            Me.tbSpannungVon.Enabled = False
            Me.tbSpannungBis.Enabled = False

        End If

    End Sub
    
    Private Sub cbStrombereich_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.cbStrombereich.Checked Then

            Me.tbStromVon.Enabled = True
            Me.tbStromBis.Enabled = True
            Me.tbStromVon.Focus()

        Else

            Me.tbStromVon.Enabled = False
            Me.tbStromBis.Enabled = False

        End If

    End Sub
    
    Private Sub cbBreitebereich_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.cbBreitebereich.Checked Then

            Me.tbBreiteVon.Enabled = True
            Me.tbBreiteBis.Enabled = True
            Me.tbBreiteVon.Focus()

        Else

            Me.tbBreiteVon.Enabled = False
            Me.tbBreiteBis.Enabled = False

        End If

    End Sub
    
    Private Sub cbLaengebereich_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.cbLaengebereich.Checked Then

            Me.tbLaengeVon.Enabled = True
            Me.tbLaengeBis.Enabled = True
            Me.tbLaengeVon.Focus()

        Else

            Me.tbLaengeVon.Enabled = False
            Me.tbLaengeBis.Enabled = False

        End If

    End Sub
    
    Private Sub tbBreiteBis_UnitChanged(ByVal p_sender As Object, ByVal p_Unit As Unit)

        ' Only a unit change on the upper-bound box is copied across, so both width bounds show
        ' the same unit; a change made on the lower-bound box is not mirrored here.
        Me.tbBreiteVon.setDisplayUnit(Me.tbBreiteBis.getDisplayUnit(), False)

    End Sub
    
    Private Sub tbLaengeBis_UnitChanged(ByVal p_sender As Object, ByVal p_Unit As Unit)

        ' Mirrors the width handler so both length bounds share the upper bound's display unit.
        Me.tbLaengeVon.setDisplayUnit(Me.tbLaengeBis.getDisplayUnit(), False)

    End Sub
    
    Private Sub cbAktuell_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        If Me.cbAktuell.Checked Then

            Me.comboAktuel.Enabled = True

        Else

            Me.comboAktuel.Enabled = False

        End If

    End Sub
    
    Private Sub buFilterLoeschen_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)

        ' The hand cursor signals clickability, so it is set only while the button is enabled.
        If Me.buFilterLoeschen.Enabled = True Then

            Me.Cursor = Cursors.Hand

        End If

    End Sub
    
    Private Sub buFilterLoeschen_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)

        ' Resets unconditionally, since leaving should always restore the normal cursor.
        Me.Cursor = Cursors.Default

    End Sub
    
    Private Sub buFilterLoeschen_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Repeats the enter check on every move, so the hand cursor also appears if the button
        ' becomes enabled while the pointer is already over it.
        If Me.buFilterLoeschen.Enabled Then

            Me.Cursor = Cursors.Hand

        End If

    End Sub
    
#End Region

End Class
End Namespace
