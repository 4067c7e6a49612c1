Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung

    ' Geschrieben nach den Aufrufern (UserManuelleNachverschaltung.3/.5/.6/.7/.8/.10): die Meldungen
    ' der Seite, die sie auf dem Statusmonitor zeigt und wieder nimmt, und die Namen ihrer Felder.

    ''' <summary>Zeigt die Meldung der Seite auf dem Statusmonitor (Teil 7).</summary>
    Private Sub ZeigeMeldung(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        If p_Meldung Is Nothing Then Exit Sub
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Meldung)
    End Sub

    ''' <summary>Nimmt die Meldung der Seite vom Statusmonitor (Teil 7).</summary>
    Private Sub EntferneMeldung(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        If p_Meldung Is Nothing Then Exit Sub
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Meldung)
    End Sub

    ''' <summary>Nimmt alle Meldungen der Seite vom Statusmonitor (Teil 7, vor jedem MPP-Tracker).</summary>
    Private Sub LoescheMeldungen()
        For Each meldung As Galnelio.Controls.StatusMonitor.Objekt In New Galnelio.Controls.StatusMonitor.Objekt() {msg_KeineVerschaltung, msg_SpeicherWechselrichter, msg_FroniusStrom, msg_SolarMaxUmppMin, msg_objActensysHinweis}
            EntferneMeldung(meldung)
        Next
    End Sub

    ''' <summary>Das Feld des MPP-Trackers, dessen Werte die Seite zeigt (Teil 7; lblMPPIndex des Designers).</summary>
    Private ReadOnly Property LabelMppTracker As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblMPPIndex
        End Get
    End Property

End Class
End Namespace
