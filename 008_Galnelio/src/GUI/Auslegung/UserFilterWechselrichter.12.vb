' Lays out the inverter filter control at fixed sizes and warns through the status monitor when a
' transformerless or unknown inverter technology is chosen while any roof uses a thin-film module.
' The layout method and the selection handler share no state. The handler reads the roof list
' fresh on every selection change.
Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Berechnung.ZellKomponentenANDWR
Imports Galnelio.DB.Interface
Imports Galnelio.Controls.StatusMonitor

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

#Region "Eigene Methoden"
#Region "setWRFilterSize"
    ''' <summary>
    ''' Suspends layout on the control and every nested filter panel, applies fixed sizes and
    ''' positions, then resumes them all. The changes are therefore applied as one batch rather than
    ''' relaid after each assignment.
    ''' </summary>
    Private Sub setWRFilterSize()
        Me.SplitContainer_UserFilterWR.Panel1.SuspendLayout()
        Me.SplitContainer_UserFilterWR.Panel2.SuspendLayout()
        Me.SplitContainer_UserFilterWR.SuspendLayout()
        Me.panFilterManuell.SuspendLayout()
        Me.panFilterZeilen.SuspendLayout()
        Me.panDCNennLeistung.SuspendLayout()
        Me.panACNennLeistung.SuspendLayout()
        Me.panDCFreischalter.SuspendLayout()
        Me.panIndoorOutdoor.SuspendLayout()
        Me.panTechnologie.SuspendLayout()
        Me.panAkkukompatibel.SuspendLayout()
        Me.panZenlalioWechselrichter.SuspendLayout()
        Me.panDCOptimizer.SuspendLayout()
        Me.panWrMitAkku.SuspendLayout()
        Me.panDatenbank.SuspendLayout()
        Me.panHerstellerWr.SuspendLayout()
        Me.panEinspeiseregelung.SuspendLayout()
        Me.panFilterButtons.SuspendLayout()
        Me.panFilterWaehlen.SuspendLayout()
        Me.panListe.SuspendLayout()
        Me.panFilter.SuspendLayout()
        Me.SuspendLayout()
        Me.Size = New Size(1050, 842)
        Me.panFilter.Size = New Size(1050, 42)
        Me.panFilterZeilen.Size = New Size(1044, 253)
        Me.panFilterManuell.Size = New Size(1050, 331)
        Me.SplitContainer_UserFilterWR.Size = New Size(1050, 797)
        ' The label spans x 315 to 830 (315 + 515), so the button at x 861 sits 31 pixels to its
        ' right without overlapping.
        Me.btn_FilterAnpassen.Location = New Point(861, 10)
        Me.labArtdesFilters.Location = New Point(315, 2)
        Me.labArtdesFilters.Size = New Size(515, 40)
        ' ResumeLayout(False) ends the suspension without forcing an immediate layout pass. Each
        ' SuspendLayout above needs its matching call here, or that panel stays suspended.
        Me.SplitContainer_UserFilterWR.Panel1.ResumeLayout(False)
        Me.SplitContainer_UserFilterWR.Panel2.ResumeLayout(False)
        Me.SplitContainer_UserFilterWR.ResumeLayout(False)
        Me.panFilterManuell.ResumeLayout(False)
        Me.panFilterZeilen.ResumeLayout(False)
        Me.panDCNennLeistung.ResumeLayout(False)
        Me.panACNennLeistung.ResumeLayout(False)
        Me.panDCFreischalter.ResumeLayout(False)
        Me.panIndoorOutdoor.ResumeLayout(False)
        Me.panTechnologie.ResumeLayout(False)
        Me.panAkkukompatibel.ResumeLayout(False)
        Me.panDCOptimizer.ResumeLayout(False)
        Me.panWrMitAkku.ResumeLayout(False)
        Me.panDatenbank.ResumeLayout(False)
        Me.panHerstellerWr.ResumeLayout(False)
        Me.panZenlalioWechselrichter.ResumeLayout(False)
        Me.panEinspeiseregelung.ResumeLayout(False)
        Me.panFilterButtons.ResumeLayout(False)
        Me.panFilterWaehlen.ResumeLayout(False)
        Me.panListe.ResumeLayout(False)
        Me.panFilter.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region "comboTechnologie_SelectedIndexChanged"
    Private Sub comboTechnologie_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        ' A single status object is built once and passed to both set and reset, so both calls
        ' refer to the same message.
        Dim status As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.TRAFOLOS_PRUEFEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        ' With an empty roof list the loop body never runs, so the status is neither set nor reset
        ' and keeps its previous state.
        For i As Integer = 0 To ModPVscout.getDachInfoListe.Count - 1
            ' The combo value is re-read on every pass. Example: TRAFOLOS with roofs [crystalline,
            ' DUENNFILM] resets the status on the first roof, then sets it on the second and
            ' exits.
            If (Me.comboTechnologie.getENUMValue(Of Typ.WechselrichterTechnologie)() = Typ.WechselrichterTechnologie.TRAFOLOS OrElse Me.comboTechnologie.getENUMValue(Of Typ.WechselrichterTechnologie)() = Typ.WechselrichterTechnologie.UNBEKANNT) AndAlso ModPVscout.getDachInfoListe(i).Modul.Technologie = Typ.Zellen.DUENNFILM Then
                Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, status)
                ' Leaving on the first match keeps later roofs from resetting the warning that was
                ' just set.
                Exit For
            Else
                ' Runs for each non-matching roof before a match. If no roof matches, or the
                ' technology is neither TRAFOLOS nor UNBEKANNT, the warning ends up cleared.
                Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, status)
            End If
        Next
    End Sub
#End Region
#End Region
End Class
End Namespace
