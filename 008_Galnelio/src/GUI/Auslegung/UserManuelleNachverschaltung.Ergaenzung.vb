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

    ' Teil 8 nennt die Werte der Zusammenfassung (angepasste Kombination, mit _Projekt die des Projekts)
    ' nach dem, was sie zeigen; die Felder dafür legt der Designer als lblAngepasst…/lblProjekt… an.
    ' Die Gesamtleistung und den spezifischen Ertrag zeigt er nicht: sie sind hier in schlichter Form angelegt.

    Private ReadOnly Property Anzahl As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblAngepasstAnzahlModule
        End Get
    End Property

    Private ReadOnly Property Anzahl_Projekt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblProjektAnzahlModule
        End Get
    End Property

    Private ReadOnly Property PR_ As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblAngepasstPR
        End Get
    End Property

    Private ReadOnly Property PR_Projekt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblProjektPR
        End Get
    End Property

    ''' <summary>Der Jahresertrag (getJahresertrag_kWh).</summary>
    Private ReadOnly Property ComboProjektleistung_kWh_pro_kW As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblAngepasstErtrag
        End Get
    End Property

    Private ReadOnly Property ComboProjektleistung_kWh_pro_kW_Projekt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblProjektErtrag
        End Get
    End Property

    ''' <summary>Die Anzahl der verschalteten Wechselrichter (AnzahlVerschalteterWechselrichter).</summary>
    Private ReadOnly Property prozWRAusUberlast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblAngepasstAnzahlWechselrichter
        End Get
    End Property

    Private ReadOnly Property prozWRAusUberlast_Projekt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Get
            Return lblProjektAnzahlWechselrichter
        End Get
    End Property

    Private ReadOnly Gesamtleistung As New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private ReadOnly Gesamtleistung_Projekt As New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private ReadOnly SpezErtrag_kWh_kWp As New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private ReadOnly SpezErtrag_kWh_kWp_Projekt As New Galnelio.Controls.LabelDescriptionValueUnitLanguage

    ' Teil 8 liest die Auswahlfelder der Zeilen unter den Namen, die Teil 10 ihnen gibt (Name_Zeile):
    ' den Wechselrichter der Verschaltung, Stränge und Module je Strang eines Trackers; das Dach eines
    ' Trackers heißt in Teil 11 nur nach seiner Zeile.
    Private ReadOnly name_ID As String = Steuerelement.Wechselrichter.ToString & "_"
    Private ReadOnly name_Strings As String = Steuerelement.Anzahl_An_Strang.ToString & "_"
    Private ReadOnly name_Module As String = Steuerelement.Anzahl_An_String.ToString & "_"
    Private ReadOnly name_Dach As String = String.Empty

    ''' <summary>
    ''' Ob checkKombinationGueltig (Teil 8) die Leistung nach einer Korrektur prüft: die Seite bietet keine
    ''' Korrektur der Leistung an, also nein.
    ''' </summary>
    Private Function LeistungskorrekturPruefen() As Boolean
        Return False
    End Function

    ''' <summary>Die Strommeter-Warnung gilt, wenn Fronius-Wechselrichter die Kombination dominieren (wie auf der Auslegungsseite).</summary>
    Private Function HatFroniusStromWarnung(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean
        Return UserAuslegung.FroniusWRDominiert(p_Kombination)
    End Function

    ''' <summary>
    ''' Teil 8 zeichnet vor dem Vergleich der Modulanzahlen die gewählte Verschaltung neu; die Seite hat keine
    ''' Dachzeichnung, sie zeigt die Verschaltung in der Liste ihrer MPP-Tracker.
    ''' </summary>
    Private Sub ZeichneDach(ByVal p_VerschaltungsIndex As Integer)
        fillMppTrackerListView(p_VerschaltungsIndex)
    End Sub

End Class
End Namespace
