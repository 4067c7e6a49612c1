Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung

    ' Geschrieben nach den Aufrufern (UserManuelleNachverschaltung.2/.4.vb): die Schritte der
    ' Nachverschaltung unter den Namen, unter denen die Seite sie aufruft. Die Listen und Werte
    ' füllen sie selbst aus der angepassten Kombination (die Routinen der Teile .5-.8/.10 gehören
    ' einer anderen Fassung der Seite an).

    ' Die Änderung kommt aus einem Indexwechsel, einem Herstellerwechsel oder einem Typwechsel.
    Private mOnIndexChange As Boolean
    Private mOnWrHerstellertChange As Boolean
    Private mOnWrTypChange As Boolean

    ''' <summary>Übernimmt die Kombination des Projekts (p_AusProjekt) oder eine neue als Ausgang.</summary>
    Private Sub initKombination(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_AusProjekt As Boolean)
        If p_Kombination Is Nothing Then Exit Sub
        If m_AngepassteKombination Is Nothing Then m_AngepassteKombination = p_Kombination.getKopie()
    End Sub

    Private Function aktuelleVerschaltung(ByVal p_Index As Integer) As Galnelio.Auslegung.Verschaltung
        If m_AngepassteKombination Is Nothing Then Return Nothing
        Dim liste As List(Of Galnelio.Auslegung.Verschaltung) = m_AngepassteKombination.getVerschaltungen(False)
        If liste Is Nothing OrElse p_Index < 0 OrElse p_Index >= liste.Count Then Return Nothing
        Return liste(p_Index)
    End Function

    Private Sub fillLVMPPTracker()
        fillMppTrackerListView(m_AktuelleGewählterVerschaltungsIndex)
    End Sub

    ''' <summary>Eine Zeile je Verschaltung der angepassten Kombination (Text der Verschaltung, Tag die Verschaltung).</summary>
    Private Sub fillLVVerschaltung()
        Me.lvVerschaltung.Items.Clear()
        If m_AngepassteKombination Is Nothing Then Exit Sub
        For Each v As Galnelio.Auslegung.Verschaltung In m_AngepassteKombination.getVerschaltungen(False)
            If v Is Nothing Then Continue For
            Dim zeile As New System.Windows.Forms.ListViewItem(v.getLVText())
            zeile.Tag = v
            Me.lvVerschaltung.Items.Add(zeile)
        Next
    End Sub

    ''' <summary>Die Zeilen der MPP-Tracker der Verschaltung mit ihren Feldern für Stränge und Module je Strang (Teil 6).</summary>
    Private Sub fillMppTrackerListView(ByVal p_VerschaltungsIndex As Integer)
        FuelleMppTrackerListView(aktuelleVerschaltung(p_VerschaltungsIndex))
    End Sub

    ''' <summary>Eine Zeile je Anschlussklemme der Verschaltung: Tracker, Stränge x Module je Strang (Tag die Verschaltung).</summary>
    Private Sub updateAnschlussklemmenAuswahl(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        Me.lvMppTracker.Items.Clear()
        If p_Verschaltung Is Nothing OrElse p_Verschaltung.getAnschlussklemmen() Is Nothing OrElse p_Verschaltung.getAnschlussklemmen().ArrAnschlussklemmen Is Nothing Then Exit Sub
        For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In p_Verschaltung.getAnschlussklemmen().ArrAnschlussklemmen
            If klemme Is Nothing Then Continue For
            Dim zeile As New System.Windows.Forms.ListViewItem("MPPT " & (klemme.MPPT + 1).ToString() & ": " & klemme.getBeschreibung())
            zeile.Tag = p_Verschaltung
            Me.lvMppTracker.Items.Add(zeile)
        Next
    End Sub

    Private Sub updateAufSelectedVerschaltung(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer,
                                              ByVal p_OnIndexChange As Boolean, ByVal p_OnHerstellerChange As Boolean, ByVal p_OnTypChange As Boolean)
        If p_Verschaltung Is Nothing Then Exit Sub
        Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = p_Verschaltung.getModulfeld(p_MPPIndex)
        Dim modul As Galnelio.Artikel.PVModul = If(klemme Is Nothing, Nothing, TryCast(klemme.PVModul, Galnelio.Artikel.PVModul))
        If modul Is Nothing Then modul = p_Verschaltung.PVModul
        If klemme Is Nothing OrElse modul Is Nothing Then Exit Sub
        ' Strangwerte des Trackers: Leerlaufspannung bei der tiefsten, MPP-Spannung bei der
        ' tiefsten und höchsten Modultemperatur, Strom bei der höchsten.
        lblMPPIndex.Value = (klemme.MPPT + 1).ToString()
        lblMppInfoLeerlaufspannung.Value = Math.Round(modul.getUoc_V(m_TemperaturMinUoc, 1000D) * klemme.AnzModuleProString, 1).ToString()
        lblMppInfoSpannungMinTemp.Value = Math.Round(modul.getUmpp_V(m_TemperaturMinUmpp, 1000D) * klemme.AnzModuleProString, 1).ToString()
        lblMppInfoSpannungMaxTemp.Value = Math.Round(modul.getUmpp_V(m_TemperaturMax, 1000D) * klemme.AnzModuleProString, 1).ToString()
        lblMppInfoStromMaxTemp.Value = Math.Round(modul.getIsc_A(m_TemperaturMax, 1000D) * klemme.AnzStrings, 2).ToString()
    End Sub

    ''' <summary>Zeigt Modul- und Wechselrichteranzahl der Projekt- und der angepassten Kombination.</summary>
    Private Sub updateAnzeige()
        If m_GewaehlteKombination IsNot Nothing Then
            lblProjektAnzahlModule.Value = m_GewaehlteKombination.getAnzahlPVModule(False).ToString()
            lblProjektAnzahlWechselrichter.Value = m_GewaehlteKombination.getAnzahlWechselrichter().ToString()
        End If
        If m_AngepassteKombination IsNot Nothing Then
            lblAngepasstAnzahlModule.Value = m_AngepassteKombination.getAnzahlPVModule(False).ToString()
            lblAngepasstAnzahlWechselrichter.Value = m_AngepassteKombination.getAnzahlWechselrichter().ToString()
        End If
    End Sub

    ''' <summary>Das Leistungsverhältnis der gewählten Verschaltung in Prozent.</summary>
    Private Sub updateLeistungsverhaeltnis()
        Dim v As Galnelio.Auslegung.Verschaltung = aktuelleVerschaltung(m_AktuelleGewählterVerschaltungsIndex)
        If v Is Nothing Then Exit Sub
        lblLeistungsverhaeltnisVerschaltung.Value = Math.Round(v.getLeistungsverhaeltnis_prozent(False, False), 1).ToString()
    End Sub

    ''' <summary>Hängt die Auswahl-Handler der beiden Listen an (p_An) oder ab.</summary>
    Private Sub setEventHandler(ByVal p_An As Boolean)
        RemoveHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged
        RemoveHandler Me.lvMppTracker.SelectedIndexChanged, AddressOf lvMppTracker_SelectedIndexChanged
        If p_An Then
            AddHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf lvVerschaltung_SelectedIndexChanged
            AddHandler Me.lvMppTracker.SelectedIndexChanged, AddressOf lvMppTracker_SelectedIndexChanged
        End If
    End Sub

    ''' <summary>Die Meldung der Seite, die der Statusmonitor zeigt, wenn er aktiv ist.</summary>
    Private m_MonitorStatus As Galnelio.Controls.StatusMonitor.Objekt

    Private Sub setMonitorStatus(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        m_MonitorStatus = p_Meldung
    End Sub

    Private Sub showMonitorStatus(ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Meldung)
    End Sub

    ''' <summary>Nach einem Herstellerwechsel in einer Zeile: die Verschaltungen neu zeigen.</summary>
    Private Sub onWechselrichterHerstellerChanged(ByVal p_Name As String, ByVal p_Index As Integer, ByVal p_OriginalVerschaltung As Boolean)
        mOnWrHerstellertChange = True
        fillLVVerschaltung()
        mOnWrHerstellertChange = False
    End Sub

    ''' <summary>Gruppiert die angepasste Kombination (gleiche Verschaltungen zusammen) und zeigt sie neu.</summary>
    Private Sub gruppieren(ByVal p_Gruppieren As Boolean)
        If m_AngepassteKombination Is Nothing Then Exit Sub
        If p_Gruppieren AndAlso Not m_AngepassteKombination.isgruppiert() Then m_AngepassteKombination.gruppieren()
        fillLVVerschaltung()
        updateAnzeige()
    End Sub

    ''' <summary>Setzt p_Verschaltung an die Stelle p_Index der angepassten Kombination und zeigt sie neu.</summary>
    Private Sub ersetzeVerschaltung(ByVal p_Index As Integer, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        If m_AngepassteKombination Is Nothing OrElse p_Verschaltung Is Nothing Then Exit Sub
        Dim liste As List(Of Galnelio.Auslegung.Verschaltung) = m_AngepassteKombination.getVerschaltungen(False)
        If p_Index < 0 OrElse p_Index >= liste.Count Then Exit Sub
        liste(p_Index) = p_Verschaltung
        m_ÄnderungEigeneVerschaltung = True
        fillLVVerschaltung()
        updateAnzeige()
    End Sub

    ''' <summary>Hebt die Auswahl der Verschaltungsliste auf.</summary>
    Private Sub resetAuswahl()
        Me.lvVerschaltung.SelectedItems.Clear()
    End Sub

    ''' <summary>Nimmt die Stränge des MPP-Trackers p_Index aus der gewählten Verschaltung.</summary>
    Private Sub removeMppTracker(ByVal p_Index As Integer)
        Dim v As Galnelio.Auslegung.Verschaltung = eigeneVerschaltung()
        If v Is Nothing OrElse v.getAnschlussklemmen() Is Nothing OrElse v.getAnschlussklemmen().ArrAnschlussklemmen Is Nothing Then Exit Sub
        Dim klemmen As Galnelio.Auslegung.Anschlussklemme.Data() = v.getAnschlussklemmen().ArrAnschlussklemmen
        If p_Index >= 0 AndAlso p_Index < klemmen.Length AndAlso klemmen(p_Index) IsNot Nothing Then klemmen(p_Index).AnzStrings = 0
    End Sub

    ''' <summary>
    ''' Die gewählte Verschaltung der angepassten Kombination als ihre eigene: die Kopie der Kombination (getKopie)
    ''' teilt ihre Verschaltungen mit der des Projekts; vor der ersten Änderung tritt eine Kopie mit eigenen Klemmen
    ''' an ihre Stelle, so bleibt die Kombination des Projekts, wie die Auslegung sie fand.
    ''' </summary>
    Private Function eigeneVerschaltung() As Galnelio.Auslegung.Verschaltung
        Dim v As Galnelio.Auslegung.Verschaltung = aktuelleVerschaltung(m_AktuelleGewählterVerschaltungsIndex)
        If v Is Nothing OrElse m_GewaehlteKombination Is Nothing OrElse Not m_GewaehlteKombination.getVerschaltungen(False).Contains(v) Then Return v
        Dim neu As Galnelio.Auslegung.Verschaltung = v.copy()
        If v.getAnschlussklemmen() IsNot Nothing AndAlso v.getAnschlussklemmen().ArrAnschlussklemmen IsNot Nothing Then
            Dim klemmen As New Galnelio.Auslegung.Anschlussklemme.DataList
            klemmen.ArrAnschlussklemmen = Array.ConvertAll(v.getAnschlussklemmen().ArrAnschlussklemmen,
                Function(k) If(k Is Nothing, Nothing, New Galnelio.Auslegung.Anschlussklemme.Data With {
                    .AnzModuleProString = k.AnzModuleProString, .AnzStrings = k.AnzStrings, .Ausrichtung = k.Ausrichtung, .Neigung = k.Neigung,
                    .InterneVerschaltungsIndex = k.InterneVerschaltungsIndex, .MPPT = k.MPPT, .PVModul = k.PVModul, .ToolTippText = k.ToolTippText,
                    .Spannungsabfall = k.Spannungsabfall, .Wirkwiederstand = k.Wirkwiederstand}))
            neu.setAnschlussklemmen(klemmen)
        End If
        m_AngepassteKombination.getVerschaltungen(False)(m_AktuelleGewählterVerschaltungsIndex) = neu
        Return neu
    End Function

    ''' <summary>
    ''' Nach einer Änderung der Klemmen: die Klemmen der gewählten Verschaltung übernehmen Stränge und Module je
    ''' Strang aus den Feldern ihrer Tracker-Zeilen (Teil 8: GetSettedAnzahlStrings/GetSettedAnzahlModule); die
    ''' angepasste Kombination gilt als geändert und wird neu gezeigt.
    ''' </summary>
    Private Sub updateAnschlussklemmen()
        Dim v As Galnelio.Auslegung.Verschaltung = eigeneVerschaltung()
        If v IsNot Nothing AndAlso v.getAnschlussklemmen() IsNot Nothing AndAlso v.getAnschlussklemmen().ArrAnschlussklemmen IsNot Nothing Then
            For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In v.getAnschlussklemmen().ArrAnschlussklemmen
                If klemme Is Nothing Then Continue For
                If TypeOf Me.LVMpp.GetEmbeddedControl(name_Strings & klemme.MPPT).Control Is NumericUpDown Then klemme.AnzStrings = GetSettedAnzahlStrings(klemme.MPPT)
                If TypeOf Me.LVMpp.GetEmbeddedControl(name_Module & klemme.MPPT).Control Is NumericUpDown Then klemme.AnzModuleProString = GetSettedAnzahlModule(klemme.MPPT)
            Next
        End If
        m_ÄnderungEigeneVerschaltung = True
        updateAnzeige()
    End Sub

End Class

    ''' <summary>Meldungen an den Anwender.</summary>
    Friend NotInheritable Class UserMessages
        Public Shared Sub showError(ByVal p_Text As String)
            System.Windows.Forms.MessageBox.Show(p_Text, String.Empty, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Sub
    End Class

End Namespace
