Namespace GUI.PVGenerator
Partial Class UserDachZeichnung
    ' ---- Aus den Aufrufern geschrieben (Session 6): Prüfungen, Abstände und Zustände der Dachzeichnung ----

    ''' <summary>
    ''' Modulabstand quer zur Sparrenrichtung (mm), den das gelegte Gestellsystem für die Lage und das Modul angibt
    ''' (BaseGestellsystem.getAbstandPVModuleHorizontal_mm); aus Roof1_AbstandZwischenDenPVModulenBerechnen geschrieben.
    ''' </summary>
    Public Shared Function DatenDachzeichnungAbstandzwischenDenPVModulenBerechnen(ByVal p_Gestellsystem As Object, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Return DirectCast(p_Gestellsystem, PVscout.Dachzeichnung.BaseGestellsystem).getAbstandPVModuleHorizontal_mm(p_IstHochkant, p_PVModul)
    End Function

    ''' <summary>Modulabstand in Sparrenrichtung (mm): BaseGestellsystem.getAbstandPVModuleVertikal_mm.</summary>
    Public Shared Function DatenDachzeichnungAbstandzwischenDenPVModulenBerechnenIn_Sparrenrichtung(ByVal p_Gestellsystem As Object, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single
        Return DirectCast(p_Gestellsystem, PVscout.Dachzeichnung.BaseGestellsystem).getAbstandPVModuleVertikal_mm(p_IstHochkant, p_PVModul)
    End Function

    ''' <summary>Die Neigung, gegen die die Warnungen des Flachdachs prüfen: die Dachneigung der Zeichnung (Grad).</summary>
    Private Function getMaxNeigung(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Integer
        Return p_dz.DachNeigung_grad
    End Function

    ''' <summary>Ein Modul liegt am Rand des Feldes, wenn ihm auf einer Seite der Nachbar fehlt.</summary>
    Private Function PVModuleAmRand(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
        Return Not (p_Modul.hatLinkenNachbar AndAlso p_Modul.hatRechtenNachbar AndAlso p_Modul.hatOberenNachbar AndAlso p_Modul.hatUnterenNachbar)
    End Function

    ''' <summary>Der Schienenkopf liegt in der Breite, wenn die Schiene waagerecht läuft.</summary>
    Private Function schienenkopf_liegt_in_der_Breite(ByVal p_Schiene As Galnelio.Dachzeichnung.Controls.Rail) As Boolean
        Return p_Schiene.istHorizontal()
    End Function

    ''' <summary>Der Kragarm ist in Ordnung, wenn die Kragarmprüfung (UeberschrittenenKragarmPruefen) kein Modul markiert hat.</summary>
    Private Function IsKragarmOK(ByVal p_RoofElements As Galnelio.Dachzeichnung.RoofElemente) As Boolean
        If p_RoofElements Is Nothing OrElse p_RoofElements.ListePVModule Is Nothing Then Return True
        For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_RoofElements.ListePVModule
            If modul IsNot Nothing AndAlso modul.HasError Then Return False
        Next
        Return True
    End Function

    ''' <summary>Der Text der zuletzt gesetzten Statusmeldung der Ansicht.</summary>
    Public Property StatusText As String

    Private Sub setLabelText(ByVal p_Text As String)
        Me.StatusText = p_Text
    End Sub

    ''' <summary>Ob der Befestiger der gelegten Anlage nachgewiesen ist: gehaltener Wert, nicht nachgewiesen bis die Statik ihn setzt.</summary>
    Public Property BefestigerIstNachgewiesen As Boolean

    Private Function BefestigerNachgewiesen(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
        Return BefestigerIstNachgewiesen
    End Function

    ''' <summary>Das Fenster, in dem die Dachzeichnung steht, wenn sie nicht als eigenes Fenster gezeigt wird.</summary>
    Friend frmDachzeichnung As New System.Windows.Forms.Form

    ''' <summary>Speichert die Daten der Zeichnung (wie SaveMe).</summary>
    Private Sub SaveMyData()
        Me.SaveMe()
    End Sub

    ''' <summary>Ob die Auslegungsleiste gezeigt wird (beim Aktivieren an, beim Verlassen aus).</summary>
    Public Property AuslegungsBarAktiv As Boolean

    Private Sub setAuslegungsBar(ByVal p_Aktiv As Boolean)
        Me.AuslegungsBarAktiv = p_Aktiv
    End Sub

    ''' <summary>Der Eintrag "neues Dach" des Kontextmenüs: nur mit statischem Modulfeld freigegeben.</summary>
    Friend WithEvents contextMenu_NeuesDach As New System.Windows.Forms.ToolStripMenuItem

    ''' <summary>Die Flachdach-Ausführung des gelegten Systems gilt, wenn das Dach der Zeichnung ein Flachdach ist.</summary>
    Private Function PluginGestellIstFlachdach(ByVal p_Gestell As Object) As Boolean
        Return Me.DatenDachzeichnung IsNot Nothing AndAlso Me.DatenDachzeichnung.istFlachDach(Me.DatenDachzeichnung.Dachart)
    End Function

    ''' <summary>Ein Blechdachsystem liegt, wenn das Dach der Zeichnung ein Trapezblechdach ist.</summary>
    Private Function PluginGestellIstBlechdachsystem(ByVal p_Gestell As Object) As Boolean
        Return Me.DatenDachzeichnung IsNot Nothing AndAlso Me.DatenDachzeichnung.IstTrapezblechdach
    End Function

    ''' <summary>
    ''' Ob das gelegte System die Dachkonstruktion in seiner Logik beachtet und ob es eine doppelte Unterkonstruktion hat:
    ''' gehaltene Werte, nein bis das System sie setzt.
    ''' </summary>
    Public Property DachkonstruktionLogikseitigBeachten As Boolean
    Public Property GestellMitDoppelterUnterkonstruktion As Boolean

    Private Function PluginDachkonstruktionLogikseitigBeachten(ByVal p_Daten As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
        Return Me.DachkonstruktionLogikseitigBeachten
    End Function

    Private Function PluginGestellDoppelteUnterkonstruktion(ByVal p_Gestell As Object) As Boolean
        Return Me.GestellMitDoppelterUnterkonstruktion
    End Function

    ''' <summary>Die Bedarfsliste, die die Modulfelder beim Legen des Gestells füllen, wird die Bedarfsliste der Zeichnung.</summary>
    Private Sub uebernehmeBedarfsliste(ByVal p_Liste As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        Me.RoofComplete.Data.BedarfsListe = p_Liste
    End Sub

    ''' <summary>Beim Zurücksetzen der Ansicht verlieren die Module ihre Fehlermarkierung (RoofElemente.ResetModulError).</summary>
    Private Sub resetRoofComplete(ByVal p_RoofElements As Galnelio.Dachzeichnung.RoofElemente)
        p_RoofElements.ResetModulError()
    End Sub

    ''' <summary>Beim Verlassen der Ansicht wird die Auswahl der Module aufgehoben (RoofElemente.DeselectAllSelectedModule).</summary>
    Private Sub resetMarkersTyp(ByVal p_RoofElements As Galnelio.Dachzeichnung.RoofElemente)
        p_RoofElements.DeselectAllSelectedModule()
    End Sub

    ''' <summary>Ein statisches Modulfeld liegt, wenn das Gestellsystem der Zeichnung ein Modulfeld (IModulFeld) ist, wie die Statik der Modulfelder es liest.</summary>
    Private Function IsStatischesModul(ByVal p_dz As PVscout.Dachzeichnung.DatenDachzeichnung) As Boolean
        Return p_dz IsNot Nothing AndAlso TypeOf p_dz.Gestellsystem Is Galnelio.Interface.Berechnung.IModulFeld
    End Function

    ''' <summary>Der Verlauf der Arbeitsschritte der Zeichnung: solange IgnoriereAenderungen gesetzt ist, wird kein Schritt gemerkt (beim Umfärben).</summary>
    Public Class DachzeichnungVerlauf
        Public Property IgnoriereAenderungen As Boolean
    End Class

    Friend ReadOnly PDachzeichnungChangingListHistorieAktuell As New DachzeichnungVerlauf

    ''' <summary>
    ''' Die Meldungen der Prüfungen der Dachzeichnung: Clear verwirft sie, Browse zeigt sie im Statusmonitor der Ansicht
    ''' (aus den Aufrufern in UserDachZeichnung.24 geschrieben).
    ''' </summary>
    Public Class PruefStatus
        Public ReadOnly Meldungen As New List(Of Galnelio.Controls.StatusMonitor.Objekt)
        Private ReadOnly m_Ansicht As System.Windows.Forms.Control

        Public Sub New(ByVal p_Ansicht As System.Windows.Forms.Control)
            m_Ansicht = p_Ansicht
        End Sub

        Public Sub Clear()
            Meldungen.Clear()
        End Sub

        Public Sub Browse()
            For Each meldung As Galnelio.Controls.StatusMonitor.Objekt In Meldungen
                Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(m_Ansicht, meldung)
            Next
        End Sub
    End Class

    Private m_Status As PruefStatus

    Private ReadOnly Property Status As PruefStatus
        Get
            If m_Status Is Nothing Then m_Status = New PruefStatus(Me)
            Return m_Status
        End Get
    End Property

    ''' <summary>Nach dem Sprachwechsel werden die Meldungen der Prüfungen neu gezeigt.</summary>
    Private Sub PluginStatusBrowse(ByVal p_Ansicht As UserDachZeichnung)
        p_Ansicht.Status.Browse()
    End Sub

    ''' <summary>Das Farbschema, mit dem die Zeichnung gefärbt ist (faerbeUndStelleDachEin setzt es); die Zeichnung wird danach neu gezeichnet.</summary>
    Public Property Farbschema As Object

    Private Sub setImageBoxImageSourceAndUpdate(ByVal p_Farbschema As Object)
        Me.Farbschema = p_Farbschema
        Me.Roof1.Refresh()
    End Sub

    ''' <summary>Vor dem Platzieren von Modulen wird die Zeichnung neu gezeichnet.</summary>
    Private Sub UpdateAll()
        Me.Roof1.Refresh()
    End Sub

End Class
End Namespace
