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

    ' Teil 5 (Liste der Verschaltungen, numModuleAnStrangValueChanged): die Schritte, unter deren Namen er die
    ' Seite neu zeigt.

    ''' <summary>Zeigt die angepasste Kombination neu: ihre Verschaltungen und ihre Werte.</summary>
    Private Sub aktualisiereAnzeige()
        fillLVVerschaltung()
        updateAnzeige()
    End Sub

    ''' <summary>Die Seite hat kein Diagramm: sie zeigt die Werte der angepassten Kombination (Teil 8).</summary>
    Private Sub aktualisiereDiagramm()
        ZeigeAngepassteKombinationsWerteAn()
    End Sub

    ''' <summary>Der Status der Seite nach einer Änderung: ihre Knöpfe Übernehmen und Löschen (Teil 9).</summary>
    Private Sub aktualisiereStatus(Optional ByVal p_NachAenderung As Boolean = False)
        ZeigeButtonUebernehmen()
        ZeigeButtonDelete()
    End Sub

    ''' <summary>Die Farben des Status: eingehalten die Grundfarbe, Warnung Gelb (wie SetzeStatus), Fehler Rot.</summary>
    Private Shared Function getFarbeOk() As System.Drawing.Color
        Return SystemColors.Window
    End Function

    Private Shared Function getFarbeWarnung() As System.Drawing.Color
        Return Color.Yellow
    End Function

    Private Shared Function getFarbeFehler() As System.Drawing.Color
        Return Color.Red
    End Function

    ''' <summary>Die Stränge der Verschaltung: die Zeilen ihrer MPP-Tracker (Teil 6); die Grenzen färbt SetzeStatus je Feld.</summary>
    Private Sub FuelleStrangListView(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Index As Integer, ByVal p_FarbeOk As System.Drawing.Color, ByVal p_FarbeWarnung As System.Drawing.Color, ByVal p_FarbeFehler As System.Drawing.Color)
        FuelleMppTrackerListView(p_Verschaltung)
    End Sub

    ''' <summary>
    ''' Das Feld der Module je Strang in der Zeile der Verschaltung p_Index (Spalte 4 der Verschaltungsliste): der Tag
    ''' nennt die Zeile, aus der numModuleAnStrangValueChanged sie liest.
    ''' </summary>
    Private Function CreateModuleAnStrangNumeric(ByVal p_Anzahl As Integer, ByVal p_Index As Integer, ByVal pOriginalVerschaltung As Boolean) As NumericUpDown
        Dim feld As New Galnelio.Controls.NumericUpDown With {.Name = name_Module & p_Index, .Tag = name_Module & p_Index, .Minimum = 0, .Maximum = 150, .HorizontalAlignment = HorizontalAlignment.Right}
        feld.Value = p_Anzahl
        AddHandler feld.ValueChanged, AddressOf Me.numModuleAnStrangValueChanged
        Return feld
    End Function

    ''' <summary>Die Seite prüft jede Verschaltung technisch (checkKombinationGueltig, Teil 8): die Prüfung ist immer aktiv.</summary>
    Private ReadOnly Property TechnischePruefungAktiv As Boolean
        Get
            Return True
        End Get
    End Property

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

    ''' <summary>
    ''' Die Seite mit ihren Feldern: der Designer legt nur die Felder einer anderen Fassung an (InitializeComponent);
    ''' die Felder, mit denen die Teile der Seite arbeiten (.2/.3.Designer, .2), legt erzeugeSteuerelemente an.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        erzeugeSteuerelemente()
    End Sub

    ''' <summary>
    ''' Die Felder der Nachverschaltung in schlichter Form: oben die Werte der Kombination des Projekts und der
    ''' angepassten nebeneinander (splitNachverschalten), darunter die Verschaltungen, die gewählte Verschaltung,
    ''' ihre MPP-Tracker und deren Werte mit den Knöpfen der Seite (pnlHauptVerschaltung/pnlVerschaltung).
    ''' </summary>
    Private Sub erzeugeSteuerelemente()
        lblProjektAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektAnzahlModule"}
        lblProjektAnzahlWechselrichter = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektAnzahlWechselrichter"}
        lblProjektPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektPR"}
        lblProjektErtrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektErtrag"}
        lblProjektLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektLeistungsverhaeltnis"}
        lblProjektPhasenschieflast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblProjektPhasenschieflast"}
        lblAngepasstAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstAnzahlModule"}
        lblAngepasstAnzahlWechselrichter = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstAnzahlWechselrichter"}
        lblAngepasstPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstPR"}
        lblAngepasstErtrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstErtrag"}
        lblAngepasstLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstLeistungsverhaeltnis"}
        lblAngepasstPhasenschieflast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblAngepasstPhasenschieflast"}
        lblMPPIndex = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblMPPIndex"}
        lblMppInfoLeerlaufspannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblMppInfoLeerlaufspannung"}
        lblMppInfoSpannungMinTemp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblMppInfoSpannungMinTemp"}
        lblMppInfoSpannungMaxTemp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblMppInfoSpannungMaxTemp"}
        lblMppInfoStromMaxTemp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblMppInfoStromMaxTemp"}
        lblLeistungsverhaeltnisVerschaltung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage With {.Name = "lblLeistungsverhaeltnisVerschaltung"}
        lblGewaehlteVerschaltung = New Galnelio.Controls.LabelLanguage With {.Name = "lblGewaehlteVerschaltung", .Dock = DockStyle.Top}
        lblAnzahlRestModule = New Galnelio.Controls.LabelLanguage With {.Name = "lblAnzahlRestModule"}
        LabelDifferenzModultext2 = New Galnelio.Controls.LabelLanguage With {.Name = "LabelDifferenzModultext2"}
        btnNew = New Galnelio.Controls.ButtonLanguage With {.Name = "btnNew"}
        btnDelete = New Galnelio.Controls.ButtonLanguage With {.Name = "btnDelete"}
        btnUebernehmen = New Galnelio.Controls.ButtonLanguage With {.Name = "btnUebernehmen"}
        btnResetKombination = New Galnelio.Controls.ButtonLanguage With {.Name = "btnResetKombination"}
        ' "<" heißt aufgeklappt (btnKlappProj_Click/btnKlappNV_Click)
        btnKlappProj = New Galnelio.Controls.ButtonLanguage With {.Name = "btnKlappProj", .Text = "<"}
        btnKlappNV = New Galnelio.Controls.ButtonLanguage With {.Name = "btnKlappNV", .Text = "<"}
        lvVerschaltung = New Galnelio.Controls.ListView With {.Name = "lvVerschaltung", .Dock = DockStyle.Top, .Height = 160}
        lvMppTracker = New Galnelio.Controls.ListView With {.Name = "lvMppTracker", .Dock = DockStyle.Fill}

        grpKombinationInfoProjekt = New Galnelio.Controls.GroupBoxLanguage With {.Name = "grpKombinationInfoProjekt", .Dock = DockStyle.Fill}
        grpKombinationInfoProjekt.Controls.Add(legeUntereinander(lblProjektAnzahlModule, lblProjektAnzahlWechselrichter, lblProjektLeistungsverhaeltnis, lblProjektErtrag, lblProjektPR, lblProjektPhasenschieflast))
        grpKombinationInfoAngepasst = New Galnelio.Controls.GroupBoxLanguage With {.Name = "grpKombinationInfoAngepasst", .Dock = DockStyle.Fill}
        grpKombinationInfoAngepasst.Controls.Add(legeUntereinander(lblAngepasstAnzahlModule, lblAngepasstAnzahlWechselrichter, lblAngepasstLeistungsverhaeltnis, lblAngepasstErtrag, lblAngepasstPR, lblAngepasstPhasenschieflast))
        splitNachverschalten = New System.Windows.Forms.SplitContainer With {.Name = "splitNachverschalten", .Dock = DockStyle.Top, .Height = 170}
        splitNachverschalten.Panel1.Controls.Add(grpKombinationInfoProjekt)
        splitNachverschalten.Panel2.Controls.Add(grpKombinationInfoAngepasst)

        Dim werte As System.Windows.Forms.FlowLayoutPanel = legeUntereinander(lblMPPIndex, lblMppInfoLeerlaufspannung, lblMppInfoSpannungMinTemp, lblMppInfoSpannungMaxTemp, lblMppInfoStromMaxTemp, lblLeistungsverhaeltnisVerschaltung)
        werte.Dock = DockStyle.Right
        werte.Width = 320
        Dim knoepfe As New System.Windows.Forms.FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36}
        knoepfe.Controls.AddRange(New System.Windows.Forms.Control() {btnNew, btnDelete, btnUebernehmen, btnResetKombination, btnKlappProj, btnKlappNV, lblAnzahlRestModule, LabelDifferenzModultext2})

        pnlVerschaltung = New System.Windows.Forms.Panel With {.Name = "pnlVerschaltung", .Dock = DockStyle.Fill, .AutoScroll = True}
        pnlVerschaltung.Controls.Add(lvMppTracker)
        pnlVerschaltung.Controls.Add(werte)
        pnlVerschaltung.Controls.Add(lblGewaehlteVerschaltung)
        pnlVerschaltung.Controls.Add(lvVerschaltung)
        pnlVerschaltung.Controls.Add(knoepfe)
        grpNachverschalten = New Galnelio.Controls.GroupBoxLanguage With {.Name = "grpNachverschalten", .Dock = DockStyle.Fill}
        grpNachverschalten.Controls.Add(pnlVerschaltung)

        pnlHauptVerschaltung = New System.Windows.Forms.Panel With {.Name = "pnlHauptVerschaltung", .Dock = DockStyle.Fill}
        pnlHauptVerschaltung.Controls.Add(grpNachverschalten)
        pnlHauptVerschaltung.Controls.Add(splitNachverschalten)
        Me.Controls.Add(pnlHauptVerschaltung)
        pnlHauptVerschaltung.BringToFront()
    End Sub

    Private Shared Function legeUntereinander(ByVal ParamArray p_Felder() As System.Windows.Forms.Control) As System.Windows.Forms.FlowLayoutPanel
        Dim spalte As New System.Windows.Forms.FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = System.Windows.Forms.FlowDirection.TopDown, .WrapContents = False}
        spalte.Controls.AddRange(p_Felder)
        Return spalte
    End Function

End Class
End Namespace
