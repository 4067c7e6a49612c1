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

    ''' <summary>Die Meldung als Fehler der Seite zeigen bzw. nehmen (Teil 10).</summary>
    Private Sub showErrorMsg(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        ZeigeMeldung(p_Meldung)
    End Sub

    Private Sub hideErrorMsg(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        EntferneMeldung(p_Meldung)
    End Sub

    ''' <summary>
    ''' Die Namen der Auswahlfelder, die Teil 10 in die Zeilen der Listen setzt (Name &amp; "_" &amp; Zeile);
    ''' setIndexVonName liest die Zeile wieder aus dem Namen.
    ''' </summary>
    Private Enum Steuerelement
        Wechselrichter
        Anzahl_An_Strang
        Anzahl_An_String
    End Enum

    ''' <summary>
    ''' Die Hersteller, die die Auswahl einer Zeile anbietet (Teil 10): die der Wechselrichter der Projekt-
    ''' Kombination (p_OriginalVerschaltung), sonst die aller aktiven Wechselrichter der Datenbank.
    ''' </summary>
    Private Function GetWechselrichterHersteller(ByVal p_OriginalVerschaltung As Boolean) As List(Of String)
        Dim hersteller As New List(Of String)
        For Each wr As Galnelio.Artikel.Wechselrichter In angeboteneWechselrichter(p_OriginalVerschaltung)
            If Not hersteller.Contains(wr.Hersteller) Then hersteller.Add(wr.Hersteller)
        Next
        Return hersteller
    End Function

    ''' <summary>Die angebotenen Wechselrichter dieses Herstellers (Teil 10).</summary>
    Private Function GetWechselrichterTypen(ByVal p_Hersteller As String, ByVal p_OriginalVerschaltung As Boolean) As List(Of Galnelio.Artikel.Wechselrichter)
        Return angeboteneWechselrichter(p_OriginalVerschaltung).FindAll(Function(wr) wr.Hersteller = p_Hersteller)
    End Function

    Private Function angeboteneWechselrichter(ByVal p_OriginalVerschaltung As Boolean) As List(Of Galnelio.Artikel.Wechselrichter)
        Dim liste As New List(Of Galnelio.Artikel.Wechselrichter)
        If p_OriginalVerschaltung Then
            If m_GewaehlteKombination IsNot Nothing Then
                For Each v As Galnelio.Auslegung.Verschaltung In m_GewaehlteKombination.getVerschaltungen(False)
                    If v IsNot Nothing AndAlso v.Wechselrichter IsNot Nothing Then liste.Add(v.Wechselrichter)
                Next
            End If
        ElseIf ModPVscout.getWechselrichterDatabase() IsNot Nothing Then
            For Each wr As PVscout.Artikel.Wechselrichter In ModPVscout.getWechselrichterDatabase()
                If wr IsNot Nothing AndAlso wr.Aktiv Then liste.Add(wr)
            Next
        End If
        Return liste
    End Function

    ''' <summary>
    ''' Die Module je Strang eines MPP-Trackers wurden geändert (Teil 10 hängt es an das Feld der Zeile): die
    ''' Klemme des Trackers der gewählten Verschaltung bekommt die neue Anzahl, die Seite zeigt sie neu (wie
    ''' numStrangAnMppValueChanged für die Stränge).
    ''' </summary>
    Private Sub numModuleAnStrangValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim changedIndex As Integer = 0
        If Not setIndexVonName(DirectCast(sender, System.Windows.Forms.Control).Name, changedIndex) Then Exit Sub
        Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = getModulfeld(getKlemmenIndex(changedIndex))
        If klemme Is Nothing Then Exit Sub
        klemme.AnzModuleProString = CInt(DirectCast(sender, System.Windows.Forms.NumericUpDown).Value)
        Me.updateAnschlussklemmen()
        fillMppTrackerListView(Me.m_AktuelleGewählterVerschaltungsIndex)
    End Sub

    ''' <summary>
    ''' Die Strangzahl je MPP-Tracker ist auf die Höchstzahl des Trackers begrenzt (Teil 6); die Seite
    ''' bietet keinen Schalter, der die Grenze aufhebt.
    ''' </summary>
    Private Function MaxStringsBegrenzen() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Das Feld der Detailspalte einer Tracker-Zeile (Teil 6, nur in der erweiterten Ansicht): die
    ''' Belegung der Klemme des Trackers (Stränge x Module je Strang).
    ''' </summary>
    Private Function ErstelleDetailControl(ByVal p_MppIndex As Integer, ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As System.Windows.Forms.Control
        Dim feld As New Galnelio.Controls.Label
        feld.Name = "LabelDetail" & p_MppIndex
        Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = p_Verschaltung.getModulfeld(getKlemmenIndex(p_MppIndex))
        If klemme IsNot Nothing Then feld.Text = klemme.getBeschreibung()
        Return feld
    End Function

End Class
End Namespace
