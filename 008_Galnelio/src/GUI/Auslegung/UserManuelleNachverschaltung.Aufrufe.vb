Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung

    ' Geschrieben nach den Aufrufern (UserManuelleNachverschaltung.2/.4.vb): die Schritte der
    ' Nachverschaltung unter den Namen, unter denen die Seite sie aufruft; gefüllt und gezeigt wird
    ' mit den Routinen der Seite (FuelleVerschaltungsListView, FuelleMppTrackerListView,
    ' ZeigeMppTrackerWerteAn, Zeige...KombinationsWerteAn, setKombinationNachAenderung).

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

    Private Sub fillLVVerschaltung()
        If m_AngepassteKombination IsNot Nothing Then FuelleVerschaltungsListView(m_AngepassteKombination, False)
    End Sub

    Private Sub fillMppTrackerListView(ByVal p_VerschaltungsIndex As Integer)
        Dim v As Galnelio.Auslegung.Verschaltung = aktuelleVerschaltung(p_VerschaltungsIndex)
        If v IsNot Nothing Then FuelleMppTrackerListView(v)
    End Sub

    Private Sub updateAnschlussklemmenAuswahl(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        If p_Verschaltung IsNot Nothing Then FuelleMppTrackerListView(p_Verschaltung)
    End Sub

    Private Sub updateAufSelectedVerschaltung(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_MPPIndex As Integer,
                                              ByVal p_OnIndexChange As Boolean, ByVal p_OnHerstellerChange As Boolean, ByVal p_OnTypChange As Boolean)
        If p_Verschaltung Is Nothing Then Exit Sub
        ZeigeMppTrackerWerteAn(p_Verschaltung, p_MPPIndex, m_TemperaturMax, m_TemperaturMinUoc, m_TemperaturMinUmpp)
    End Sub

    ''' <summary>Zeigt die Werte der Projekt- und der angepassten Kombination.</summary>
    Private Sub updateAnzeige()
        ZeigeProjektKombinationsWerteAn()
        ZeigeAngepassteKombinationsWerteAn()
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

    ''' <summary>Füllt nach einem Herstellerwechsel die Typen dieses Herstellers in die Typauswahl der Zeile.</summary>
    Private Sub onWechselrichterHerstellerChanged(ByVal p_Name As String, ByVal p_Index As Integer, ByVal p_OriginalVerschaltung As Boolean)
        Dim zeile As Integer = 0
        If Not setIndexVonName(p_Name, zeile) Then Exit Sub
        mOnWrHerstellertChange = True
        FuelleWechselrichterTypCombo(p_Name, GetSelectedHersteller(zeile), p_OriginalVerschaltung)
        mOnWrHerstellertChange = False
    End Sub

    ''' <summary>Gruppiert die angepasste Kombination (gleiche Verschaltungen zusammen) und zeigt sie neu.</summary>
    Private Sub gruppieren(ByVal p_Gruppieren As Boolean)
        If m_AngepassteKombination Is Nothing Then Exit Sub
        If p_Gruppieren AndAlso Not m_AngepassteKombination.isgruppiert() Then m_AngepassteKombination.gruppieren()
        fillLVVerschaltung()
        updateAnzeige()
    End Sub

    Private Sub ersetzeVerschaltung(ByVal p_Index As Integer, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        setKombinationNachAenderung(p_Index, p_Kombination, p_Verschaltung)
    End Sub

    ''' <summary>Hebt die Auswahl der Verschaltungsliste auf.</summary>
    Private Sub resetAuswahl()
        Me.lvVerschaltung.SelectedItems.Clear()
    End Sub

    ''' <summary>Nimmt die Stränge des MPP-Trackers p_Index aus der gewählten Verschaltung.</summary>
    Private Sub removeMppTracker(ByVal p_Index As Integer)
        Dim v As Galnelio.Auslegung.Verschaltung = aktuelleVerschaltung(m_AktuelleGewählterVerschaltungsIndex)
        If v Is Nothing OrElse v.getAnschlussklemmen() Is Nothing OrElse v.getAnschlussklemmen().ArrAnschlussklemmen Is Nothing Then Exit Sub
        Dim klemmen As Galnelio.Auslegung.Anschlussklemme.Data() = v.getAnschlussklemmen().ArrAnschlussklemmen
        If p_Index >= 0 AndAlso p_Index < klemmen.Length AndAlso klemmen(p_Index) IsNot Nothing Then klemmen(p_Index).AnzStrings = 0
    End Sub

    ''' <summary>Übernimmt die Eingaben der Zeilen in die angepasste Kombination.</summary>
    Private Sub updateAnschlussklemmen()
        Nachverschalten()
    End Sub

End Class

    ''' <summary>Meldungen an den Anwender.</summary>
    Friend NotInheritable Class UserMessages
        Public Shared Sub showError(ByVal p_Text As String)
            System.Windows.Forms.MessageBox.Show(p_Text, String.Empty, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Sub
    End Class

End Namespace

Namespace Galnelio.Auslegung
    Partial Public Class Verschaltung
        ''' <summary>Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.4.vb): die Klemme p_KlemmenIndex (ihr Modulfeld: Ausrichtung, Neigung, Modul).</summary>
        Public Function getModulfeld(ByVal p_KlemmenIndex As Integer) As Galnelio.Auslegung.Anschlussklemme.Data
            Dim klemmen As Galnelio.Auslegung.Anschlussklemme.DataList = getAnschlussklemmen()
            If klemmen Is Nothing OrElse klemmen.ArrAnschlussklemmen Is Nothing Then Return Nothing
            If p_KlemmenIndex < 0 OrElse p_KlemmenIndex >= klemmen.ArrAnschlussklemmen.Length Then Return Nothing
            Return klemmen.ArrAnschlussklemmen(p_KlemmenIndex)
        End Function

        ''' <summary>Die Stranglänge (Module je Strang) an der Klemme p_KlemmenIndex (0 ohne sie).</summary>
        Public Function getStrangLaenge(ByVal p_KlemmenIndex As Integer) As Integer
            Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = getModulfeld(p_KlemmenIndex)
            If klemme Is Nothing Then Return 0
            Return klemme.AnzModuleProString
        End Function
    End Class
End Namespace

Namespace Galnelio.Artikel
    Partial Public Class Artikel
        ''' <summary>Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.2.vb): ein Artikel ohne Artikelnummer ist unbekannt.</summary>
        Public Shared Function IsUnbekannt(ByVal p_Artikel As Object) As Boolean
            Dim artikel As Artikel = TryCast(p_Artikel, Artikel)
            Return artikel Is Nothing OrElse String.IsNullOrEmpty(artikel.Artikelnummer)
        End Function
    End Class
End Namespace
