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

    ''' <summary>
    ''' Die Zeichenfläche der Ansicht (die RoofElemente des Dachs, wie ModPVscout.GetZeichenflaeche sie nimmt) mit den Arbeiten,
    ''' die die Störobjekte und das Platzieren aufrufen (aus den Aufrufern in UserDachzeichnung.7 geschrieben): die Störobjekte
    ''' werden neu gezeichnet, das Palettieren füllt die Dachfläche mit Modulen der gewählten Lage und des gewählten Abstands.
    ''' </summary>
    Public Class ZeichenflaecheZugang
        Private ReadOnly m_Elemente As Galnelio.Dachzeichnung.RoofElemente

        Public Sub New(ByVal p_Elemente As Galnelio.Dachzeichnung.RoofElemente)
            m_Elemente = p_Elemente
        End Sub

        Public ReadOnly Property RField As ZeichenflaecheZugang
            Get
                Return Me
            End Get
        End Property

        Public Sub UpdateSktopStoerObjekt(ByVal p_Daten As Object, ByVal p_a As Boolean, ByVal p_b As Boolean, ByVal p_c As Boolean)
            m_Elemente.Invalidate()
        End Sub

        Public Sub DachFlaecheEineckigePalettierung(ByVal p_X_cm As Single, ByVal p_Y_cm As Single, ByVal p_Reihen As Integer, ByVal p_Spalten As Integer, ByVal p_IstHochkant As Boolean, ByVal p_ModulVertikalAbstand_mm As Single, ByVal p_d As Boolean)
            m_Elemente.AddModulVoll(p_IstHochkant, Nothing, p_ModulVertikalAbstand_mm)
        End Sub
    End Class

    Private ReadOnly Property Zeichenflaeche As ZeichenflaecheZugang
        Get
            Return New ZeichenflaecheZugang(Me.Roof1.RoofElemente)
        End Get
    End Property

    ''' <summary>Die Liste der Störobjekte wird neu gemeldet: wer sie zeigt, bekommt ihre Anzahl (eventDachobjektAnzahlChanged).</summary>
    Private Sub reloadListeDachobjekte()
        Dim anzahl As Integer = 0
        If Me.Roof1.RoofElemente.ListeStoerObjekte IsNot Nothing Then anzahl = Me.Roof1.RoofElemente.ListeStoerObjekte.Count
        RaiseEvent eventDachobjektAnzahlChanged(anzahl)
    End Sub

    ''' <summary>Nach einer Änderung der Modulanzahl werden die Meldungen der Prüfungen neu gezeigt.</summary>
    Private Sub SuchePrüfungenDieEinenORSETZEndenStatusHaben()
        Me.Status.Browse()
    End Sub

    ''' <summary>Beim Verlassen der Ansicht werden die Meldungen der Prüfungen verworfen.</summary>
    Private Sub resetMarkersGenerator()
        Me.Status.Clear()
    End Sub

    ''' <summary>Vor dem Platzieren von Modulen wird die Zeichnung neu gezeichnet.</summary>
    Private Sub UpdateAll()
        Me.Roof1.Refresh()
    End Sub

    ' ---- Aus den Aufrufern geschrieben (pvgen14) ----

    ''' <summary>
    ''' Berechnet das Gestell des gelegten Systems (Modus GalnelioGestellsystemDll, aus UserDachZeichnung.10 geschrieben):
    ''' das System setzt seine Statik und verteilt die Dachhaken gleichmäßig auf der Zeichnung.
    ''' </summary>
    Private Sub berechneGestellsystem(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem)
        p_Gestellsystem.berechneUndSetzeStatik()
        p_Gestellsystem.vereinheitlicheDachhackenVerteilung(Me.Roof1.RoofElemente)
    End Sub

    ''' <summary>
    ''' Modus ExterneDLLVelterex (aus UserDachZeichnung.10 geschrieben): die externe Berechnung gibt es hier nicht;
    ''' das Gestell wird gesetzt (setzeGestellVelterex) und die Zeichnung neu dargestellt.
    ''' </summary>
    Private Sub berechneGestellsystemVelterex()
        Me.setzeGestellVelterex()
        Me.aktualisiereDarstellung()
    End Sub

    ''' <summary>
    ''' Die Aufständerungen der Zeichnung (Modus AufstaenderungBerechnenAlt, aus UserDachZeichnung.10 geschrieben): die
    ''' Module je Reihe (gleiche Unterkante) bekommen ihre Stützen als Querschienen (erzeugeBodenschienenFrei, im Abstand
    ''' und in der Breite der Stützen des Systems); die Zeichnung liest die Schienen ein, ihre Anzahl geht mit den Dachhaken
    ''' in die Bedarfsliste der Aufständerung (erstelleBedarfsListeAufstaenderung).
    ''' </summary>
    Private Sub setAufstaenderungenVonPVGenerator(ByVal p_DatenZ As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        Dim anzStuetzen As Integer = 0
        Dim gestell = CType(CType(p_DatenZ, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.Dachzeichnung.BaseGestellsystem)
        Dim modulReihen As New SortedDictionary(Of String, List(Of Galnelio.Dachzeichnung.Data.PVModul))
        For Each modul As Galnelio.Dachzeichnung.Data.PVModul In p_DatenZ.ListePVModule
            Dim reihe As String = modul.GetGraphicsPath_mm.GetBounds.Top.ToString("0000000000")
            If Not modulReihen.ContainsKey(reihe) Then modulReihen.Add(reihe, New List(Of Galnelio.Dachzeichnung.Data.PVModul))
            modulReihen(reihe).Add(modul)
        Next
        p_DatenZ.ListeSchienen = New List(Of Galnelio.Dachzeichnung.Data.Rail)
        p_DatenZ.ListeSchienen.AddRange(Me.erzeugeBodenschienenFrei(p_DatenZ, modulReihen, CDec(gestell.StuetzenAbstand_m * 1000), CDec(gestell.StuetzenBreite_m * 1000), anzStuetzen))
        For Each schiene As Galnelio.Dachzeichnung.Data.Rail In p_DatenZ.ListeSchienen
            schiene.Size = schiene.GetGraphicsPath_mm.GetBounds.Size
        Next
        Me.Roof1.RoofElemente.LeseSchienenEin(p_DatenZ)
        Me.erstelleBedarfsListeAufstaenderung(p_DatenZ, anzStuetzen)
    End Sub

    ''' <summary>
    ''' Prüft die Spannweiten der Schienen (SchienenspannweitenHerstellerUebergreifendPruefen, aus Roof1_eventSpannWeitenPruefen
    ''' geschrieben); die Meldungen gehen in den Status der Ansicht und werden gezeigt.
    ''' </summary>
    Private Function PluginStatischeSpannweiteOk(ByVal p_Ansicht As UserDachZeichnung, ByVal p_Elemente As Galnelio.Dachzeichnung.RoofElemente) As Boolean
        Dim ret As Boolean = True
        Dim meldungen As New List(Of Galnelio.Controls.StatusMonitor.Objekt)
        p_Ansicht.SchienenspannweitenHerstellerUebergreifendPruefen(ret, meldungen, p_Elemente)
        p_Ansicht.Status.Meldungen.AddRange(meldungen)
        p_Ansicht.Status.Browse()
        Return ret
    End Function

    ''' <summary>
    ''' Haken pro m² für Welvotia Garleren (aus WelvotiaAufDachmodusAenderungReagiert geschrieben), wie die Prüfung für
    ''' Zenlalio: die gültigen Befestigungspunkte durch die Fläche der statischen Modulfelder gegen die Haken pro m² des
    ''' Systems (Garleren.HakenProQm); mit Dialog werden die Meldungen gezeigt.
    ''' </summary>
    Private Function PluginHakenProQmPruefenWelvotia(ByVal p_Ansicht As UserDachZeichnung, ByVal p_Daten As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_mitDlgAnzeigen As Boolean) As Boolean
        Dim ret As Boolean = True
        Dim modulflaecheQm As Double = 0
        Dim anzahlHaken As Integer = 0
        If p_Ansicht.StatikModulfelder IsNot Nothing Then
            For Each statikfeld As PVscout.Gestellsystem.StatischesModulfeld In p_Ansicht.StatikModulfelder
                modulflaecheQm += statikfeld.GeneratorFlaeche_m2
            Next
        End If
        For Each rafter As Galnelio.Dachzeichnung.Controls.RafterPoint In p_Ansicht.Roof1.RoofElemente.RafterPoints
            If rafter.BefestigungspunktGueltig Then anzahlHaken += 1
        Next
        Dim hakenProQm As Double = anzahlHaken / modulflaecheQm
        Dim gui_bis As Double = CDbl(DirectCast(p_Daten.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren).HakenProQm)
        If gui_bis > hakenProQm Then
            Dim msg As New Galnelio.Controls.StatusMonitor.Message(My.Resources.Namen.Warnung, String.Format(My.Resources.Namen.hakenProQmMax, gui_bis, Math.Round(hakenProQm, 2)), My.Resources.Namen.PluginProjekt, True, My.Resources.Namen.MehrInformationen)
            p_Ansicht.Status.Meldungen.Add(New Galnelio.Controls.StatusMonitor.Objekt(msg, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
            ret = False
        End If
        If p_mitDlgAnzeigen Then p_Ansicht.Status.Browse()
        Return ret
    End Function

    ''' <summary>Nach dem Sprachwechsel wird die Zeichnung mit ihren Platzierungsangaben neu gezeichnet (aus dem Aufrufer geschrieben).</summary>
    Private Sub PluginModulplazierungsParameterAnpassen(ByVal p_Roof As Galnelio.Dachzeichnung.UserRoofComplete)
        p_Roof.Refresh()
    End Sub

    ''' <summary>Beim Verlassen der Ansicht wird die Auswahl der Störobjekte aufgehoben (wie resetMarkersTyp die der Module).</summary>
    Private Sub resetComponentsTypeDachobjekt(ByVal p_RoofElements As Galnelio.Dachzeichnung.RoofElemente)
        If p_RoofElements.ListeStoerObjekte Is Nothing Then Return
        For Each objekt As Galnelio.Dachzeichnung.Controls.Dachobjekt In p_RoofElements.ListeStoerObjekte
            objekt.Selected = False
        Next
        p_RoofElements.Invalidate()
    End Sub

    ''' <summary>
    ''' Die Eingabeelemente der Ansicht, die nur mit geladener Zeichnung bearbeitbar sind (aus schreibeWerteAufGui geschrieben):
    ''' reloadListeisEditable schaltet sie nach dem Laden frei oder sperrt sie.
    ''' </summary>
    Friend ReadOnly ListeUserControlDachzeichnung As New List(Of System.Windows.Forms.Control)

    Private Sub reloadListeisEditable(ByVal p_Liste As List(Of System.Windows.Forms.Control))
        For Each element As System.Windows.Forms.Control In p_Liste
            element.Enabled = Me.PDatenDachzeichnung IsNot Nothing
        Next
    End Sub

End Class
End Namespace

Namespace GUI.PVGenerator
    ''' <summary>
    ''' Die Auflistungen der Zeichnung, die ein Raster zeigt (Pfeile, Modulfelder des AluGrid), werden vor dem Legen des Gestells
    ''' neu aufgebaut (aus UserDachZeichnung.14 geschrieben): sie werden geleert; die des AluGrid füllt zusaetzlicheInformationenSpeichern nach dem Legen wieder.
    ''' </summary>
    Public Module DachzeichnungAuflistungen
        <System.Runtime.CompilerServices.Extension()>
        Public Sub UpdateGrid(ByVal p_Liste As List(Of Galnelio.Dachzeichnung.Data.Item))
            If p_Liste IsNot Nothing Then p_Liste.Clear()
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AktualisiereGrid(ByVal p_Liste As List(Of Galnelio.Dachzeichnung.Data.Modulfield))
            If p_Liste IsNot Nothing Then p_Liste.Clear()
        End Sub

        Private ReadOnly s_KlemmungKurzeSeite As New System.Runtime.CompilerServices.ConditionalWeakTable(Of Galnelio.[Interface].Gestellsystem.IGestellsystem, Object)

        ''' <summary>
        ''' Ob das Gestellsystem die Module an der kurzen Seite klemmt (aus UserDachZeichnung.13 geschrieben): gehaltener Wert je
        ''' System, nein bis setKlemmungKurzeSeite ihn setzt; kein System dieses Codes gibt ihn an.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function KlemmungKurzeSeite(ByVal p_Gestell As Galnelio.[Interface].Gestellsystem.IGestellsystem) As Boolean
            Dim wert As Object = Nothing
            Return s_KlemmungKurzeSeite.TryGetValue(p_Gestell, wert) AndAlso CBool(wert)
        End Function

        ''' <summary>Ob die SingleFix-Art die H-Variante ist (UserDachZeichnung.12).</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function IstH(ByVal p_Art As PVscout.Gestellsystem.Calnovia.SingleFix.Art) As Boolean
            Return p_Art = PVscout.Gestellsystem.Calnovia.SingleFix.Art.SingleFixH
        End Function

        <System.Runtime.CompilerServices.Extension()>
        Public Sub setKlemmungKurzeSeite(ByVal p_Gestell As Galnelio.[Interface].Gestellsystem.IGestellsystem, ByVal p_Wert As Boolean)
            s_KlemmungKurzeSeite.Remove(p_Gestell)
            s_KlemmungKurzeSeite.Add(p_Gestell, p_Wert)
        End Sub
    End Module
End Namespace
