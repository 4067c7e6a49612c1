Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter

    ' Geschrieben nach den Aufrufern (UserFilterWechselrichter.vb, .3, .4, .6.vb).

    ''' <summary>True, wenn das Projekt ein Einspeisemanagement hat (dann ist es als Regelung wählbar).</summary>
    Private ReadOnly Property EinspeiseManagement As Boolean
        Get
            Return ModPVscout.g_projekt IsNot Nothing AndAlso ModPVscout.g_projekt.Einspeisemanagement IsNot Nothing AndAlso ModPVscout.g_projekt.Einspeisemanagement.Aktiv
        End Get
    End Property

    ''' <summary>Richtet eine Auswahlliste (die Herstellerliste) zum Ankreuzen ein.</summary>
    Private Sub initListview(ByVal p_ListView As System.Windows.Forms.ListView)
        If p_ListView Is Nothing Then Exit Sub
        p_ListView.CheckBoxes = True
        p_ListView.View = System.Windows.Forms.View.List
    End Sub

    ''' <summary>Die gewählte Einspeiseregelung (keine, wenn nichts gewählt ist).</summary>
    Private Function getEinspeiseregelung() As Galnelio.Typ.Einspeiseregelung
        Dim regelung As Galnelio.Typ.Einspeiseregelung = TryCast(Me.cbxBeschraenkung.SelectedItem, Galnelio.Typ.Einspeiseregelung)
        If regelung Is Nothing Then Return Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG
        Return regelung
    End Function

    ''' <summary>Der Regler der Performance Ratio; PositionResults ist die Farbe der Ergebnismarke.</summary>
    Public Class Schieberegler
        Inherits System.Windows.Forms.TrackBar
        Public Property PositionResults As System.Drawing.Color
    End Class

    Friend WithEvents m_tbarPerformanceRatio As New Schieberegler With {.Name = "m_tbarPerformanceRatio", .Visible = False}

    ''' <summary>Die Liste der Wechselrichter hat sich geändert: die Zahl der gewählten Wechselrichter neu zeigen.</summary>
    Private Sub invalidate_ResultTableCache()
        aktualisiereAnzeige()
    End Sub

    ''' <summary>Die Netz- und Anlagenschutzprüfung (NSR) ist zu beachten (aus dem Filter oder dem Projekt).</summary>
    Private Function NSRPruefungAktiv() As Boolean
        Return m_NSRBeachten
    End Function

    ''' <summary>Die NSR-Auswahl ist wählbar, wenn die Auswahlliste Einträge hat.</summary>
    Private Function NSRAuswahlAktiv() As Boolean
        Return Me.cobNSR IsNot Nothing AndAlso Me.cobNSR.Items.Count > 0
    End Function

    ''' <summary>Zeigt die NSR-Auswahl, wenn die Prüfung zu beachten ist.</summary>
    Private Sub updateNSRAnzeige()
        If Me.cobNSR IsNot Nothing Then Me.cobNSR.Enabled = NSRPruefungAktiv()
    End Sub

    ''' <summary>
    ''' Ein Wechselrichter passt zum Dimensionierungsfaktor, wenn seine AC-Nennleistung mindestens
    ''' der mit dem Faktor verkleinerten Anlagenleistung entspricht (ohne Faktor passt jeder).
    ''' </summary>
    Private Function passtZumFaktor(ByVal p_Wechselrichter As PVscout.Artikel.Wechselrichter, ByVal p_Faktor As Double) As Boolean
        If p_Wechselrichter Is Nothing Then Return False
        If p_Faktor <= 0 Then Return True
        Return p_Wechselrichter.PacNenn_VA >= getAnlagenleistung() * 1000 * p_Faktor
    End Function

    ''' <summary>Die Seite ist aktiv (für die Kennzahlen der Auswahl) bzw. wird aktualisiert.</summary>
    Private m_Aktiv4ct As Boolean
    Private m_UpdateAktiv As Boolean

    Private Sub setAktiv4ct(ByVal p_Aktiv As Boolean)
        m_Aktiv4ct = p_Aktiv
    End Sub

    Private Sub setUpdateAktiv(ByVal p_Aktiv As Boolean)
        m_UpdateAktiv = p_Aktiv
    End Sub

    ''' <summary>Die Auswahl des DC-Optimierers (Typ und Artikel), die die SolarEdge-Wahl vorbelegt.</summary>
    Public Class DCOptimiererAuswahl
        Inherits Galnelio.Controls.Panel
        Public Property OptimizerTyp As Galnelio.Typ.SolarEdgeDCOptimizertyp
        Public Property ArtikelId As Integer
    End Class

    Friend WithEvents UserDCOptimizer As New DCOptimiererAuswahl With {.Name = "UserDCOptimizer", .Visible = False}

    ''' <summary>Die Entscheidung „akkukompatibel“ (Ja, Nein, Egal), die ohne Vollzugriff auf Nein festgelegt wird.</summary>
    Public Class EntscheidungsAuswahl
        Inherits Galnelio.Controls.Panel
        Public Property Entscheidung As Galnelio.Typ.EntscheidungErweitert
    End Class

    Friend WithEvents entsAkkukompatibel As New EntscheidungsAuswahl With {.Name = "entsAkkukompatibel", .Visible = False}

    ''' <summary>Nach einer Änderung der Herstellerauswahl: der Tooltip der gewählten Hersteller neu.</summary>
    Private Sub HerstellerAuswahlGeaendert()
        resetToolTipGewaehlteHersteller()
    End Sub

    ''' <summary>Füllt die Liste nach dem Filter neu (die gewählten Hersteller liest der Filter aus der Herstellerliste).</summary>
    Private Sub FillFilter(ByVal p_Hersteller As List(Of String))
        filtern()
    End Sub

    ' Spannungsgrenzen der Auslegung, die der Tooltip nennt; 0, bis die Auslegungsgrenzen sie setzen.
    Public Property GenMinEinspeise_V As Decimal
    Public Property AC_Nennspannung_V As Decimal

    Private Function getGenMinEinspeise() As Decimal
        Return GenMinEinspeise_V
    End Function

    Private Function getAC_NennspannungV() As Decimal
        Return AC_Nennspannung_V
    End Function

    ''' <summary>Die Speicherplanung ist aktiv, wenn der Speicher lizenziert ist.</summary>
    Private Function isAkkuPlanungAktiv() As Boolean
        Return ModPVscout.istSpeicherLizenziert()
    End Function

    ''' <summary>Die Wechselrichter der Datenbank mit Speicher (Nothing, wenn es keinen gibt).</summary>
    Private Function getAkkuWechselrichter(ByVal p_NurVerfuegbare As Boolean) As List(Of PVscout.Artikel.Wechselrichter)
        Dim liste As List(Of PVscout.Artikel.Wechselrichter) = ModPVscout.getWechselrichterDatabase()
        If liste Is Nothing Then Return Nothing
        Dim mitSpeicher As List(Of PVscout.Artikel.Wechselrichter) = liste.Where(Function(wr) wr IsNot Nothing AndAlso wr.IstSpeicherWechselrichter).ToList()
        If mitSpeicher.Count = 0 Then Return Nothing
        Return mitSpeicher
    End Function

    ' Die Speicher-Auswahl als Text statt als Entscheidung, und ob „gemischt“ wählbar ist; gesetzt
    ' von der Seite, sonst False.
    Public Property AuswahlAlsText As Boolean
    Public Property GemischteAuswahlErlaubt As Boolean

    Private Function isAuswahlAlsText() As Boolean
        Return AuswahlAlsText
    End Function

    Private Function isGemischteAuswahlErlaubt() As Boolean
        Return GemischteAuswahlErlaubt
    End Function

    ''' <summary>Der Demomodus ist nur ohne Vollversion erlaubt.</summary>
    Private Function istDemomodusErlaubt() As Boolean
        Return Not Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Die Wechselrichter des Demomodus; Nothing, solange keine gesetzt sind.</summary>
    Public Property DemomodusListe As List(Of PVscout.Artikel.Wechselrichter)

    Private Function getDemomodusListe(ByVal p_NurVerfuegbare As Boolean) As List(Of PVscout.Artikel.Wechselrichter)
        Return DemomodusListe
    End Function

    ''' <summary>Der cos-phi-Filter ist wählbar, wenn die Seite sein Feld hat.</summary>
    Private Function istCosPhiFilterVerfuegbar() As Boolean
        Return Me.m_CosPhiAktiv IsNot Nothing
    End Function

    ''' <summary>Prüft die Filtereinstellungen: zeigt die Zahl der passenden Wechselrichter neu.</summary>
    Private Sub pruefeFilterEinstellungen()
        aktualisiereAnzeige()
    End Sub

    ''' <summary>Der Projektmonitor (der Statusmonitor des Projekts).</summary>
    Private Function getProjektmonitor() As Projektmonitor
        Return New Projektmonitor()
    End Function

    ''' <summary>Die Anzeige „x von y Artikeln“ der Liste.</summary>
    Public Property AnzahlArtikelText As String = String.Empty

    Private Sub Zeige_Anzahl_Artikel(ByVal p_Artikel As String, ByVal p_Gewaehlt As Integer, ByVal p_Gesamt As Integer)
        Me.AnzahlArtikelText = p_Gewaehlt.ToString() & " / " & p_Gesamt.ToString() & " " & p_Artikel
    End Sub

End Class

    ''' <summary>Meldungen einer Seite im Projektmonitor (dem Statusmonitor).</summary>
    Friend NotInheritable Class Projektmonitor
        Public Sub InfoAdd(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Meldung)
        End Sub

        Public Sub InfoDelete(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Meldung)
        End Sub
    End Class

    ''' <summary>Zeigt und nimmt Meldungen einer Seite im Statusmonitor.</summary>
    Friend NotInheritable Class Navigator
        Public Shared Sub hideMessage(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(p_Sender, p_Meldung)
        End Sub

        Public Shared Sub showMessageWithThread(ByVal p_Sender As Object, ByVal p_Meldung As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(p_Sender, p_Meldung)
        End Sub
    End Class

End Namespace

Namespace GUI.Auslegung
    ''' <summary>Die Sprache der Masken: setzt die Texte eines Steuerelements in der eingestellten Sprache.</summary>
    Friend NotInheritable Class Dic
        Public NotInheritable Class MultiLanguage
            Public Shared Sub setSystemOption(ByVal p_Control As System.Windows.Forms.Control)
                Language.setControlTexts(p_Control)
            End Sub
        End Class
    End Class
End Namespace
