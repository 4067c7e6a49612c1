''' <summary>
''' Mehr von dem, was die Teile des Hauptfensters aufrufen (siehe FrmMain.Aufrufe.vb), und was sie an
''' den Klassen der Masken, die das Fenster zeigt, aufrufen: aus den Aufrufern geschrieben.
''' </summary>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>Die Fassung des Programms (Titelleiste).</summary>
    Private NotInheritable Class BuildManager
        Public Shared Function GetVersion() As String
            Return System.Windows.Forms.Application.ProductVersion
        End Function
    End Class

    ' Was die Module und Masken außerhalb des Hauptfensters an ihm aufrufen (ModPVscout.15/17/18/24/35/58/70,
    ' UserAuswahlModul.2, UserGeneratorDaten.7, Galnelio/Generator/UserGeneratorDaten), aus den Aufrufern.

    ''' <summary>Der Eigenschaftenbereich, in dem die Positionseingabe (Main_Fenster) steht.</summary>
    Friend WithEvents pnlEigenschaften As New Galnelio.Controls.Panel

    ''' <summary>Die Positionseingabe nimmt die Breite des Eigenschaftenbereichs.</summary>
    Friend Sub pnlEigenschaften_Resize(ByVal sender As Object, ByVal e As EventArgs)
        If Me.Main_Fenster IsNot Nothing Then Me.Main_Fenster.Width = Me.pnlEigenschaften.ClientSize.Width
    End Sub

    ''' <summary>Ordnet den Eigenschaftenbereich neu an.</summary>
    Friend Sub EigenschaftenAnordnen()
        Me.pnlEigenschaften.PerformLayout()
    End Sub

    ''' <summary>Die Werte der Dachzeichnung, die die Positionseingabe übernimmt (Raster in mm; 0 bis es gesetzt wird).</summary>
    Friend Class Dachzeichnungswerte
        Public Property Raster_mm As Decimal
    End Class
    Friend ReadOnly Property Dachzeichnung As New Dachzeichnungswerte

    ''' <summary>Die Dachzeichnungen des Inhaltsbereichs.</summary>
    Friend Class Dachzeichnungsliste
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        ''' <summary>Die zuletzt gezeigte Dachzeichnung (die des Inhaltsbereichs).</summary>
        Public Function getLetztesDachelement() As Object
            Return m_Fenster.navUserMainFrameUserContainer.getActiveUserDachZeichnung()
        End Function
    End Class
    Friend Function getDachzeichnungsliste() As Dachzeichnungsliste
        Return New Dachzeichnungsliste(Me)
    End Function

    ''' <summary>Die Dächer des geöffneten Projekts, die das Fenster zeigt (gehalten).</summary>
    Friend Property ProjektDaecher As Object
    Friend Sub setzeProjekt(ByVal p_Daecher As Object)
        Me.ProjektDaecher = p_Daecher
    End Sub

    ''' <summary>Meldet, dass sich Werte des Projekts geändert haben: die Statusleiste folgt.</summary>
    Friend Sub DoPropertyChanged()
        Me.aktualisiereStatusleiste()
    End Sub

    ''' <summary>Die Projektverwaltung des Fensters: das geöffnete Projekt.</summary>
    Friend Class Projektverwaltungszugang
        Public ReadOnly Property AktuellesProjekt As Object
            Get
                If ModPVscout.aktuellesProjekt Is Nothing Then Return Nothing
                Return ModPVscout.aktuellesProjekt.Projektdaten
            End Get
        End Property
    End Class
    Friend ReadOnly Property Projektverwaltung As New Projektverwaltungszugang

    ''' <summary>Das Statusfeld, das Projekt und Dächer bei mehreren Dächern nennt.</summary>
    Friend WithEvents lblStatusLabel_SoloDaecher As New Galnelio.Controls.ToolStripStatusLabel

    ''' <summary>Die Werkzeuge der Dachzeichnung.</summary>
    Friend WithEvents DachWerkzeuge As New Galnelio.Controls.ToolStrip
    Friend Sub aktualisiereDachWerkzeuge()
        Me.DachWerkzeuge.Refresh()
    End Sub

    ''' <summary>Die Auswahl der Dachzeichnungen: die gerade gezeigte.</summary>
    Friend Class Dachauswahl
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        Public ReadOnly Property SelectedItem As Object
            Get
                Return m_Fenster.navUserMainFrameUserContainer.getActiveUserDachZeichnung()
            End Get
        End Property
    End Class
    Friend ReadOnly Property UserAuswahlModultyp As Dachauswahl
        Get
            Return New Dachauswahl(Me)
        End Get
    End Property

    ''' <summary>Die Statusleiste des Fensters: Texte und Meldungen.</summary>
    Friend Class Statusleistenzugang
        Private ReadOnly m_Fenster As FrmMain
        Public Sub New(ByVal p_Fenster As FrmMain)
            m_Fenster = p_Fenster
        End Sub
        ''' <summary>Setzt die Felder Projekt, Dach und Meldung (ein leerer Text lässt sein Feld stehen).</summary>
        Public Sub SetzeStatus(ByVal p_Projekt As String, ByVal p_Dach As String, ByVal p_Meldung As String)
            If Not String.IsNullOrEmpty(p_Projekt) Then m_Fenster.LblStatus_Projekt.Text = p_Projekt
            If Not String.IsNullOrEmpty(p_Dach) Then m_Fenster.LblStatus_PVGenerator.Text = p_Dach
            If Not String.IsNullOrEmpty(p_Meldung) Then m_Fenster.LblStatus_Meldung.Text = p_Meldung
        End Sub
        Public Sub ShowMessage(ByVal p_Meldung As String)
            m_Fenster.LblStatus_Meldung.Text = p_Meldung
        End Sub
    End Class
    Friend ReadOnly Property Statusleiste As Statusleistenzugang
        Get
            Return New Statusleistenzugang(Me)
        End Get
    End Property

    ''' <summary>Zeigt das Datenblatt eines PV-Moduls (seine Werte im Statusfeld; ohne Modul nichts).</summary>
    Friend Sub zeigePVModulDatenblatt(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        If p_PVModul Is Nothing Then Return
        Me.LblStatus_Meldung.Text = p_PVModul.Hersteller & " " & p_PVModul.Typ
    End Sub

    ''' <summary>Die Druckeinträge folgen dem Stand des Projekts (das Menü wird neu gesetzt).</summary>
    Friend Sub DruckVisibleAktualisieren()
        Me.aktualisiereMenue()
    End Sub
    ''' <summary>Die Druckansicht wird neu aufgebaut: das Fenster zeichnet neu.</summary>
    Friend Sub PrintRenew()
        Me.Refresh()
    End Sub

    ''' <summary>Die Wetterdaten des Standorts: das synthetische Testreferenzjahr der Wetterdatensynthese.</summary>
    Friend Class Wetterdaten
        ''' <summary>Die Zeitschritte der Synthese (ohne Synthese leere Reihen).</summary>
        Public Function getSynhTRY() As Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe
            Dim l_Dienst As New Galnelio.WetSynService.service
            Dim l_Ergebnis As New Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe
            l_Dienst.Inject(l_Ergebnis)
            l_Dienst.GetZeitschritteFuenfZehnMinuten(Nothing)
            Return l_Ergebnis
        End Function
    End Class
    Friend ReadOnly Property Wetter As New Wetterdaten

    ''' <summary>Ob die Dokumentnummer des geöffneten Projekts angezeigt wird: ja, wenn eins geöffnet ist.</summary>
    Friend ReadOnly Property DoknummerDesAktuellenProjektesAnzeigen As Boolean
        Get
            Return ModPVscout.aktuellesProjekt IsNot Nothing
        End Get
    End Property


    ''' <summary>
    ''' Eine Anzeige des Projektverlaufs (die zuletzt geöffneten Projekte), wie reloadProjekverlauf ihn
    ''' ablegt; die des Menüs füllt dabei das Menü neu (LoadProjektVerlauf).
    ''' </summary>
    Friend Class Projektverlaufanzeige
        Private ReadOnly m_MenueLaden As Action
        Public Sub New(Optional ByVal p_MenueLaden As Action = Nothing)
            m_MenueLaden = p_MenueLaden
        End Sub
        Public ReadOnly Property Eintraege As New List(Of Galnelio.Projektverlauf)
        ''' <summary>Liest den abgelegten Verlauf neu.</summary>
        Public Sub ladeProjektverlauf(ByVal p_Personalisiert As Boolean)
            Dim pv As Galnelio.ProjektverlaufListe = Nothing
            Galnelio.Helper.XML.Serialisation(Of Galnelio.ProjektverlaufListe).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), pv, Galnelio.Helper.XML.enumSerialisationType.binary, False)
            Me.Eintraege.Clear()
            If pv IsNot Nothing Then Me.Eintraege.AddRange(pv.List)
            If m_MenueLaden IsNot Nothing Then m_MenueLaden()
        End Sub
    End Class
    Friend ReadOnly Property ProjektverlaufStartseite As New Projektverlaufanzeige
    Friend ReadOnly Property ProjektverlaufMenue As New Projektverlaufanzeige(AddressOf Me.LoadProjektVerlauf)

End Class

Namespace Galnelio.Controls.Navigation

    Partial Public Class UserMainFrame
        ''' <summary>Die Einstellung des Rahmens (= frameEinstellung).</summary>
        Public Property Einstellung As FirmenEinstellungen.UserFrameEinstellung
            Get
                Return Me.frameEinstellung
            End Get
            Set(ByVal value As FirmenEinstellungen.UserFrameEinstellung)
                Me.frameEinstellung = value
            End Set
        End Property
        ''' <summary>Verteilt die Masken des Rahmens (= initUserControls).</summary>
        Public Sub init()
            Me.initUserControls()
        End Sub
        ''' <summary>Zeichnet Kopf und Rand neu (= zeichneHeaderAndBorder).</summary>
        Public Sub refreshLayout()
            Me.zeichneHeaderAndBorder()
        End Sub
        ''' <summary>Die Hinweiszeile am Fuß des Rahmens (z. B. wie viele Einträge gewählt sind).</summary>
        Private m_HinweisLabel As System.Windows.Forms.Label
        Public Sub setMainFrameHelperLabel(ByVal p_Text As String)
            If m_HinweisLabel Is Nothing Then
                m_HinweisLabel = New System.Windows.Forms.Label() With {.Dock = DockStyle.Bottom, .Height = 20}
                ' angehalten und mit Layout fortgesetzt: Controls.Add setzt sonst (ResumeLayout(False)) die Abstände jeder
                ' verborgenen Seite aus ihrer Größe beim Anlegen neu, und jede erst danach gezeigte Seite blieb so klein
                Me.SuspendLayout()
                Me.Controls.Add(m_HinweisLabel)
                Me.ResumeLayout(True)
            End If
            m_HinweisLabel.Text = p_Text
        End Sub
        ''' <summary>Die Maske, die der Rahmen gerade zeigt.</summary>
        Public ReadOnly Property ActiveControl As Control
            Get
                Return TryCast(Me.SelectedElement, Control)
            End Get
        End Property
    End Class

    Partial Public Class RegisterkartenScrollable
        ''' <summary>Der Titel der Registerkarte p_Index.</summary>
        Public Function GetTitelVonRegisterkarteErste(ByVal p_Index As Integer) As String
            Return Me.GetTitelAllerRegisterkarte()(p_Index)
        End Function
    End Class

End Namespace

Namespace Galnelio.Controls
    Partial Public Class PVObjektPosition
        ''' <summary>Die Dokumentation der Sitzung, zu der die Position gehört (gehalten).</summary>
        Public Property Doku As Object
    End Class
End Namespace

Namespace GUI.PVGenerator
    Partial Public Class UserMenuDachzeichnung
        ''' <summary>Ob die Verschattungswerkzeuge (IShady) frei sind: es gibt verschattende Objekte (gehalten).</summary>
        Public Property IShadyEnabled As Boolean
        ''' <summary>Schaltet das Menü der Dachzeichnung frei und zeigt es (oder nicht).</summary>
        Public Sub UserDachzeichnungMenuBereich(ByVal p_Aktiv As Boolean, ByVal p_Sichtbar As Boolean)
            Me.Enabled = p_Aktiv
            Me.Visible = p_Sichtbar
        End Sub
    End Class
End Namespace

Namespace GUI.Warenkorb
    Partial Public Class UserStueckliste
        ''' <summary>Die Stückliste stößt den ERP-Export an.</summary>
        Public Event StartERPExport As EventHandler
    End Class
    Partial Public Class UserManuelleBearbeitung
        ''' <summary>Die manuelle Bearbeitung schließt die ERP-Bestellung ab.</summary>
        Public Event StartERPExport As EventHandler
    End Class
End Namespace

Namespace LANDANEX
    Partial Public Class FrmAbout
        ''' <summary>Das Info-Fenster mit Titel (leer: der des Designers) und dem Symbol des Hauptfensters.</summary>
        Public Sub New(ByVal p_Titel As String, ByVal p_Icon As System.Drawing.Icon)
            Me.New()
            If Not String.IsNullOrEmpty(p_Titel) Then Me.Text = p_Titel
            If p_Icon IsNot Nothing Then Me.Icon = p_Icon
            Me.labVersion.Text = Application.ProductVersion
        End Sub
    End Class
End Namespace

Partial Public Class UserAuswahlModul
    ''' <summary>Der Bereich der Dachbelegung, in dem die Modulauswahl arbeitet (gehalten).</summary>
    Public Property DomainModus As FrmMain.MotorDomains
    Public Sub setDomainModus(ByVal p_Modus As FrmMain.MotorDomains)
        Me.DomainModus = p_Modus
    End Sub
End Class

Partial Public Class UserModulfeld
    ''' <summary>Der Bereich der Dachbelegung, in dem das Modulfeld arbeitet (gehalten).</summary>
    Public Property DomainModus As FrmMain.MotorDomains
    Public Sub setDomainModus(ByVal p_Modus As FrmMain.MotorDomains)
        Me.DomainModus = p_Modus
    End Sub
End Class

Partial Public Class FrmStoerobjekt
    ''' <summary>Das Störobjekt, dessen Eigenschaften der Dialog zeigt.</summary>
    Public ReadOnly Property Dachobjekt As Galnelio.Dachzeichnung.Controls.Dachobjekt
    ''' <summary>Der Dialog für das Störobjekt p_Dachobjekt auf dem Hauptdach mit diesen Werten.</summary>
    Public Sub New(ByVal p_parent As System.Windows.Forms.Form, ByVal p_HauptdachFirsthoehe_m As Decimal, ByVal p_HauptdachBreite_m As Decimal, ByVal p_HauptdachTiefe_m As Decimal, ByVal p_HauptdachNeigung_grad As Decimal, ByVal p_Dachobjekt As Galnelio.Dachzeichnung.Controls.Dachobjekt)
        Me.New(p_parent, p_HauptdachFirsthoehe_m, p_HauptdachBreite_m, p_HauptdachTiefe_m, p_HauptdachNeigung_grad)
        Me._Dachobjekt = p_Dachobjekt
    End Sub
End Class

Partial Public Class Projekt
    ''' <summary>Die Segmentgruppen des Projekts (gehalten; leer, bis eine Berechnung sie anlegt).</summary>
    Public ReadOnly Property listeSegmentgruppen As New List(Of Object)
End Class

''' <summary>Ob eine Seite des Hauptfensters den Projektnamen in der Navigationszeile zeigt: jede.</summary>
Public Module IControlUserMainFrameAufrufe
    <System.Runtime.CompilerServices.Extension>
    Public Function zeigeProjektNamen(ByVal p_Seite As Galnelio.Navigation.IControlUserMainFrame) As Boolean
        Return True
    End Function
End Module

Namespace My.Resources
    Partial Friend Module Resources
        ''' <summary>Textschlüssel der Sperre der Bemaßung (halten ihren eigenen Namen, wo die Ressource fehlt).</summary>
        Friend ReadOnly Property PVBemaßung_Lock_User_Lock_start_Condition() As String
            Get
                Return If(ResourceManager.GetString("PVBemaßung_Lock_User_Lock_start_Condition", resourceCulture), "PVBemaßung_Lock_User_Lock_start_Condition")
            End Get
        End Property
        Friend ReadOnly Property PVBemaßung_Lock_Messagebox_Titel() As String
            Get
                Return If(ResourceManager.GetString("PVBemaßung_Lock_Messagebox_Titel", resourceCulture), "PVBemaßung_Lock_Messagebox_Titel")
            End Get
        End Property
    End Module
End Namespace
