Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Zeigt p_Objekt im Statusmonitor des Programms.
    ''' </summary>
    Private Sub setStatus(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

    ' Aus den Aufrufern in UserPVSpeicherFilter.5 geschrieben (Filter anpassen und ausblenden, gespeicherte
    ' Filter, Kontextmenü der Ergebnisliste).

    ''' <summary>Sperrt (True) eine Liste der Seite, solange der Filter bearbeitet wird, oder gibt sie wieder frei.</summary>
    Private Sub ListView_DeaktivereFilterElemente(ByVal p_Liste As System.Windows.Forms.ListView, ByVal p_Deaktivieren As Boolean)
        p_Liste.Enabled = Not p_Deaktivieren
    End Sub

    ''' <summary>Der Stand des Filters, den die Statuszeile zeigt: die Anzahl der Speicher, die er ergibt.</summary>
    Private ReadOnly Property MeinStatus As String
        Get
            Return Me.labAnzahlPVSpeicher.Text
        End Get
    End Property

    ''' <summary>Schreibt den Stand des Filters in die Statuszeile.</summary>
    Private Sub SetFilterStat(ByVal p_Statuszeile As System.Windows.Forms.Control, ByVal p_Status As String)
        p_Statuszeile.Text = p_Status
    End Sub

    ''' <summary>Wählt den gespeicherten Filter des Namens in der Filterauswahl (wie initComboBoxPVSpeicherFilter).</summary>
    Private Sub SetFilterName(ByVal p_FilterName As String, ByVal p_VorhandeneFilterAuswaehlen As Boolean)
        Me.initComboBoxPVSpeicherFilter(p_FilterName, p_VorhandeneFilterAuswaehlen)
    End Sub

    ''' <summary>Hakt einen Eintrag der Ergebnisliste an oder ab (Alle, Keinen, Auswahl umkehren).</summary>
    Private Sub AktualisiereDataGridItem(ByVal p_Eintrag As System.Windows.Forms.ListViewItem, ByVal p_Ausgewaehlt As Boolean)
        p_Eintrag.Checked = p_Ausgewaehlt
    End Sub

    ''' <summary>
    ''' Die Spalten der Herstellerliste: jeder Name ist der Text seines Spaltenkopfes und der
    ''' Schlüssel, unter dem die Liste die eingebetteten Steuerelemente der Spalte führt
    ''' (AUSWAHL_ und Zeilennummer).
    ''' </summary>
    Private Const DEFAULT_ As String = "DEFAULT_"
    Private Const AUSWAHL_ As String = "AUSWAHL_"
    Private Const MODELL_ As String = "MODELL_"
    Private Const HYBRID_ As String = "HYBRID_"
    Private Const ENERGIE_ As String = "ENERGIE_"
    Private Const LADEUNGSREGELER_ As String = "LADEUNGSREGELER_"
    Private Const KOMMUNIKATION_ As String = "KOMMUNIKATION_"
    Private Const SICHERHEIT_ As String = "SICHERHEIT_"
    Private Const HERSTELLER_ As String = "HERSTELLER_"
    Private Const VISUALISIERUNG_ As String = "VISUALISIERUNG_"
    Private Const RADIOBUTTON_ As String = "RADIOBUTTON_"

    ''' <summary>True, solange der Speicherfilter der aktive Navigationsschritt ist (setAktiv bis setDeaktiv).</summary>
    Private istAktiv As Boolean

    ''' <summary>
    ''' Gibt die Auslegung des Speichers frei oder sperrt sie: die Schaltfläche, die die
    ''' Akkuberechnung startet.
    ''' </summary>
    Private Sub setAuslegungMoeglich(ByVal p_Moeglich As Boolean)
        Me.btn_AkkuBerechnen.Enabled = p_Moeglich
    End Sub

    ''' <summary>Der Hauptrahmen des Programmfensters, in dem die Speicherseiten liegen.</summary>
    Private Function getMainFrame() As Galnelio.Controls.Navigation.UserMainFrame
        Return Global.ModPVscout.g_dlgMain.MainFrame
    End Function

    ''' <summary>
    ''' Zeigt, ob die Speicherberechnung läuft: solange sie läuft, steht über p_Control der
    ''' Wartecursor.
    ''' </summary>
    Private Sub ladezustand(ByVal p_Control As System.Windows.Forms.Control, ByVal p_Laedt As Boolean)
        p_Control.UseWaitCursor = p_Laedt
    End Sub

    ''' <summary>
    ''' Die Spalte der Auswahlknöpfe der Herstellerliste (aus initListview geschrieben): die Spalte steht, die Zeilen bekommen
    ''' ihre Felder beim Füllen; weitere Knöpfe legt dieser Code nicht an.
    ''' </summary>
    Private Sub initRadioBtns()
    End Sub

    ''' <summary>Die Seite, deren gewählte Speicher das Projekt übernimmt (aus SaveMe geschrieben): diese Filterseite.</summary>
    Private Function getSelectedAnlageUserControl() As UserPVSpeicherFilter
        Return Me
    End Function

    ''' <summary>
    ''' Schreibt den gewählten Speicher der Seite ins Projekt (aus SaveMe geschrieben): der erste der angehakten Speicher
    ''' (getGewaehltePVSpeicher) wird der Speicher des Projekts, ohne Auswahl keiner.
    ''' </summary>
    Private Sub selectProjektSpeicherAnlageAktivierteKomponenten(ByVal p_Projekt As Projekt, ByVal p_Seite As UserPVSpeicherFilter)
        Dim gewaehlte As List(Of Galnelio.Interface.Elektrik.IPvSpeicher) = p_Seite.getGewaehltePVSpeicher()
        If gewaehlte IsNot Nothing AndAlso gewaehlte.Count > 0 Then
            p_Projekt.PVSpeicher = TryCast(gewaehlte(0), Galnelio.Artikel.PvSpeicher)
        Else
            p_Projekt.PVSpeicher = Nothing
        End If
    End Sub

End Class
End Namespace
