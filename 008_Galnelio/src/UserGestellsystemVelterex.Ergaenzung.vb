''' <summary>
''' Die Teile der Velterex-Oberfläche, die ihre Dateien aufrufen und die keine Datei hat, geschrieben aus
''' ihren Aufrufern, Namen und Kommentaren.
''' </summary>
Partial Public Class UserGestellsystemVelterex

    ''' <summary>
    ''' Übernimmt aus der Dachzeichnung, was die Oberfläche von ihr abhängig macht: die reduzierte
    ''' Windberechnung des gezeichneten Velterex-Gestells (ohne ein solches bleibt die Wahl frei).
    ''' </summary>
    Private Sub uebernehmeDachzeichnung()
        Dim gestell As PVscout.BaseGestellsystem.Velterex = TryCast(ModPVscout.getAktuellesDach().Gestellsystem, PVscout.BaseGestellsystem.Velterex)
        Me.cbReduzierteWindberechnung.Enabled = True
        If gestell IsNot Nothing Then
            Me.cbReduzierteWindberechnung.Checked = gestell.ReduzierteWindlastBerechnung
        End If
    End Sub

    ''' <summary>Ob die GEL-Höhen (VS PLUS) im Panel stehen; ein gehaltener Wert.</summary>
    Private m_GELhoehenInPanel As Boolean

    Private Sub setzeGELhoeheninPanel(ByVal p_Wert As Boolean)
        m_GELhoehenInPanel = p_Wert
    End Sub

    ''' <summary>
    ''' Das Material unter der Kreuzschiene hat sich geändert: die Befestigungsmittel, die initBefestigungsmittel
    ''' nach diesem Material wählt, neu laden.
    ''' </summary>
    Private Sub changeArtikelUnterkreuzschiene()
        Me.initBefestigungsmittel()
    End Sub

    ''' <summary>Die Schnellauslegung, wie das Projekt sie verlangt (.5, wenn Variosole gewählt wird).</summary>
    Private Sub setSchnellauslegungAusProjekt()
        Me.cbSchnellauslegung.Checked = ModPVscout.g_projekt.IstSchnellauslegung
    End Sub

    ''' <summary>Die Auswahlen, die nur Metasole hat (.2 liest sie nur bei Metasole): Schienenteilung, Farbe, Verstärkung, Kantenclip.</summary>
    Private Sub setMetaSoleOptionenVisible(ByVal p_Visible As Boolean)
        For Each c As System.Windows.Forms.Control In Me.MetaSoleOptionen()
            c.Visible = p_Visible
        Next
    End Sub

    Private Sub setMetaSoleOptionenEnabled(ByVal p_Enabled As Boolean)
        For Each c As System.Windows.Forms.Control In Me.MetaSoleOptionen()
            c.Enabled = p_Enabled
        Next
    End Sub

    Private Function MetaSoleOptionen() As System.Windows.Forms.Control()
        Return New System.Windows.Forms.Control() {Me.cbSchienenteilung, Me.cbFarbeMetasole, Me.chkVerstaerkungMetasole, Me.cbKantenClip_Metasole}
    End Function

    ''' <summary>Ob die Oberfläche ein bestehendes System bearbeitet (dann baut initStandort die Übersicht nicht neu); ein gehaltener Wert.</summary>
    Private m_edit As Boolean

    ''' <summary>Ob das Dach gezeichnete Flächen hat (initGestellsystem setzt es).</summary>
    Public Property DachzeichnungVorhanden As Boolean

    ''' <summary>Ob Eingaben seit dem Füllen geändert sind; ein gehaltener Wert.</summary>
    Public Property Geaendert As Boolean

    ''' <summary>Das Velterex-System des Auswahlrahmens.</summary>
    Private ReadOnly Property Gestell As PVscout.BaseGestellsystem.Velterex
        Get
            Return TryCast(Me.Parent.Gestellsystem, PVscout.BaseGestellsystem.Velterex)
        End Get
    End Property

    ''' <summary>Das Modul des Auswahlrahmens.</summary>
    Private ReadOnly Property Modul As Galnelio.Artikel.PVModul
        Get
            Return Me.Parent.PVModul
        End Get
    End Property

    ''' <summary>Die Topographien des Standorts (mit ihren Bildern, comboTopographie_SelectedIndexChanged) in ihre Auswahl.</summary>
    Private Sub initMapDropdown()
        Me.comboTopographie.Items.Clear()
        Me.comboTopographie.Items.AddRange(Galnelio.Standort.Typ.Topologie.getAlleBeiwerte(Me.Standort.IDLand))
    End Sub

    ''' <summary>Die Übersicht: die erste Topographie gewählt, ihr Bild vorn.</summary>
    Private Sub initMapOverview()
        If Me.comboTopographie.Items.Count > 0 Then Me.comboTopographie.SelectedIndex = 0
    End Sub

    ''' <summary>Die Befestigung am Dach: die Haken (initBefestigungsmittel).</summary>
    Private Sub initDropDownBodenbefestigung()
        Me.initBefestigungsmittel()
    End Sub

    ''' <summary>Die Neigung: die des aktuellen Daches in die Gesamtneigung.</summary>
    Private Sub initDropDownNeigungswinkel()
        Me.ucGesamtneigung.Text = CStr(ModPVscout.getAktuellesDach().DachNeigung_grad)
    End Sub

    ''' <summary>Die Modulbefestigung: die Schienen-/Klemmentypen des gewählten Systems (initSchienenKlemmenTyp).</summary>
    Private Sub initDropDownModulbefestigung()
        Me.initSchienenKlemmenTyp(Me.rbMetasole.Checked)
    End Sub

    ''' <summary>Die Velterex-Listen führen keine Schneefänger: die Auswahl bleibt verborgen.</summary>
    Private Sub initSchneefaengerErgaenzung()
        Me.SchneefaengerSichtbar = False
    End Sub

    Private Property BodenbefestigungSichtbar As Boolean
        Get
            Return Me.comboBefestigungsmittel.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.comboBefestigungsmittel.Visible = value
            Me.lblBefestigungsmittel.Visible = value
        End Set
    End Property

    Private Property ModulbefestigungSichtbar As Boolean
        Get
            Return Me.comboTypSchieneKlemme.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.comboTypSchieneKlemme.Visible = value
            Me.lblTypSchieneKlemme.Visible = value
        End Set
    End Property

    Private Property NeigungswinkelSichtbar As Boolean
        Get
            Return Me.ucGesamtneigung.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.ucGesamtneigung.Visible = value
        End Set
    End Property

    ''' <summary>Ein gehaltener Wert: die Oberfläche hat keine Schneefänger-Auswahl.</summary>
    Private Property SchneefaengerSichtbar As Boolean

    ''' <summary>Die Verfeinerung des Standorts: nach Geländekategorie, sonst nach Schneelastzone.</summary>
    Private Sub initVerfeinerung()
        If Not Me.setGKVerfeinerung() Then Me.setSzAtVerfeinerung()
    End Sub

    ''' <summary>
    ''' Die Registerkarten der Oberfläche (jede zeigt das Panel ihres Namens); die Karte der Solarbefestiger nur,
    ''' wenn sie angezeigt werden soll.
    ''' </summary>
    Private Sub initRegisterkarte(ByVal p_RegKartSolarbefestigerAnzeigen As Boolean)
        Me.userRegisterkarten.Clear()
        For Each seite As String In New String() {"Gestellart", "Standort", "Dachflaechen", "Login"}
            Me.userRegisterkarten.addRegisterkarte(seite, seite)
        Next
        If p_RegKartSolarbefestigerAnzeigen Then
            Me.userRegisterkarten.addRegisterkarte("Solarbefestiger", "Solarbefestiger")
        End If
    End Sub

    ''' <summary>
    ''' Das Aussehen des Programms (wie .7s Helfer es lesen): der Inhaltshintergrund des Designs und die Schriftfarbe
    ''' der Firmeneinstellungen für Beschreibung und Einheit der Werte-Felder.
    ''' </summary>
    Private Sub initPVscout()
        Me.BackColor = Style.Color.Allgemein.getContentBackColor()
        If ModPVscout.c_FirmenEinstellungen Is Nothing OrElse ModPVscout.c_FirmenEinstellungen.farbeinstellungen Is Nothing Then Return
        Dim farbe As System.Drawing.Color = ModPVscout.c_FirmenEinstellungen.farbeinstellungen.defaultForeColor
        For Each seite As System.Windows.Forms.Control In Me.Controls
            For Each c As System.Windows.Forms.Control In seite.Controls
                Dim feld As Galnelio.Controls.TextboxDescValueUnit = TryCast(c, Galnelio.Controls.TextboxDescValueUnit)
                If feld IsNot Nothing Then
                    feld.labDesc.ForeColor = farbe
                    feld.labUnit.ForeColor = farbe
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Die Schienenlängen: die Plus-Schiene (VS PLUS) 4200 oder verlängert 3200, die übrigen 3000 oder 3200
    ''' (wie GestellsystemAufGUISchreiben der anderen Fassung sie zeigt); die erste gewählt.
    ''' </summary>
    Private Sub initSchienenLaenge(ByVal p_istPlusSchiene As Boolean)
        Me.comboSchienenlaenge.Items.Clear()
        Me.comboSchienenlaenge.Items.Add(getText(If(p_istPlusSchiene, Me.c_KEY_SCHIENENLAENGE_4200, Me.c_KEY_SCHIENENLAENGE_3000)))
        Me.comboSchienenlaenge.Items.Add(getText(Me.c_KEY_SCHIENENLAENGE_3200))
        Me.comboSchienenlaenge.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Die Montagerichtung: Metasole und Betondächer nur längs, sonst längs oder quer (wie das Menü der Dachzeichnung
    ''' die Modulknöpfe für Velterex freigibt); längs gewählt.
    ''' </summary>
    Private Sub initMontageRichtung(ByVal p_Metasole As Boolean)
        Me.comboAusrichtungMontage.Items.Clear()
        Me.comboAusrichtungMontage.Items.Add(getText(TextID.MONTAGERICHTUNG_LAENGS))
        If Not p_Metasole AndAlso ModPVscout.getAktuellesDach().DachKonstruktion <> Galnelio.Typ.Dachkonstruktion.BETONDACH Then
            Me.comboAusrichtungMontage.Items.Add(getText(TextID.MONTAGERICHTUNG_QUER))
        End If
        Me.comboAusrichtungMontage.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Die Belegungen nach dem Abstand, den das System trägt: Metasole die Hochsicken je Modul, sonst die Sparren
    ''' oder Pfetten der Dachkonstruktion (Abstände in m, wie .7s Helfer sie rechnen); die erste gewählt.
    ''' </summary>
    Private Sub initBelegung(ByVal p_Metasole As Boolean)
        Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        Me.cbBelegung.Items.Clear()
        If p_Metasole Then
            Me.cbBelegung.Items.AddRange(Galnelio.Typ.Belegung.getBelegungen_SickenProModul(CDbl(dach.AbstandHochSicken_cm / 100D)))
        ElseIf dach.SparrenDach Then
            Me.cbBelegung.Items.AddRange(Galnelio.Typ.Belegung.getBelegungen_Sparren(CDbl(dach.AbstandDachkonstruktion_cm / 100D)))
        Else
            Me.cbBelegung.Items.AddRange(Galnelio.Typ.Belegung.getBelegungen_Pfetten(CDbl(dach.AbstandDachkonstruktion_cm / 100D)))
        End If
        If Me.cbBelegung.Items.Count > 0 Then Me.cbBelegung.SelectedIndex = 0
    End Sub

    ''' <summary>Die Schnellauslegung des Projekts.</summary>
    Private Sub initSchnellauslegung()
        Me.cbSchnellauslegung.Checked = ModPVscout.g_projekt.Schnellauslegung
    End Sub

End Class
