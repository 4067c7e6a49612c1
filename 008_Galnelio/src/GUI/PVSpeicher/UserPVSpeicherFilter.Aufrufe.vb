Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter

    ' ---- Aus den Aufrufern geschrieben (Session 6) ----

    ''' <summary>Richtet die Auswahl der gespeicherten Filter ein (ohne vorgewählten Namen; die Gruppe der eigenen Filter bleibt zu).</summary>
    Private Sub initFilter()
        Me.initComboBoxPVSpeicherFilter(String.Empty, False)
    End Sub

    ''' <summary>
    ''' Zustände des Speichers im Projekt, die die Seite liest: ob ein Speicher im Wechselrichter integriert ist, ob ein
    ''' Zusatzspeicher erlaubt und ob die Speicherauswahl gesperrt ist. Gehaltene Werte, aus, bis das Projekt sie setzt.
    ''' </summary>
    Public Property SpeicherIntegriert As Boolean
    Public Property ZusatzspeicherErlaubt As Boolean
    Public Property SpeicherGesperrt As Boolean

    Private Function isSpeicherIntegriert() As Boolean
        Return SpeicherIntegriert
    End Function

    Private Function isZusatzspeicherErlaubt() As Boolean
        Return ZusatzspeicherErlaubt
    End Function

    Private Function isSpeicherGesperrt() As Boolean
        Return SpeicherGesperrt
    End Function

    ''' <summary>Ordnet die Seite nach einer Größenänderung neu an (beim ersten breiten Aktivieren erzwungen).</summary>
    Private Sub UserPVSpeicherFilter_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Me.PerformLayout()
    End Sub

    ''' <summary>Schreibt den Filter der Seite ins Projekt (SaveMe).</summary>
    Private Sub speicherFilter(ByVal p_GespeicherteFilter As Object)
        g_projekt.PVSpeicherFilter = Me.getPVSpeicherFilterVonGUI()
    End Sub

    ''' <summary>Ob der Benutzer Verwalterrechte hat (nur dann bekommt der Schieber eigene Farben): gehaltener Wert, aus.</summary>
    Public Property BenutzerIstAdmin As Boolean

    Private Function isBenutzerAdmin() As Boolean
        Return BenutzerIstAdmin
    End Function

    ''' <summary>Die Zahl der gewählten Speicher wird neu angezeigt (nach dem Ab- oder Anhaken).</summary>
    Private Sub aktualisiereAnzahlAusgewaehlt()
        Me.writeAnzahlPVSpeicher()
    End Sub

    Private Sub Update_AuswahlPVSpeicherListe()
        Me.writeAnzahlPVSpeicher()
    End Sub

    ''' <summary>Nach der Wahl der Hersteller wird die Speicherliste neu nach dem Filter der Seite gefüllt.</summary>
    Private Sub ladePVSpeicherTypen()
        Me.filterNachPVSpeicherfilterAufGUI()
    End Sub

    ''' <summary>Ob das Projekt einen Lastgang hat, den die Auslegung des Speichers laden kann.</summary>
    Private Function ladeLastgang() As Boolean
        Return Not String.IsNullOrEmpty(g_projekt.Lastgangprofil)
    End Function

    ''' <summary>Zu wenig Überschuss: das Projekt hat keine PV-Leistung; zu wenig Verbrauch: es hat keinen Jahresverbrauch.</summary>
    Private Function istUeberschussZuGering() As Boolean
        Return g_projekt.GesamtNennleistungkWp <= 0
    End Function

    Private Function istVerbrauchZuGering() As Boolean
        Return g_projekt.Jahresverbrauch <= 0
    End Function

    ''' <summary>Die Speicherklasse, die die Seite nach einem gespeicherten Filter zeigt (gehaltener Wert).</summary>
    Public Property Speicherklasse As Object

    Private Sub setzeSpeicherklasse(ByVal p_Speicherklasse As Object, ByVal p_Anzeigen As Boolean)
        Me.Speicherklasse = p_Speicherklasse
    End Sub

    ''' <summary>Nach der Prüfung: der Statusmonitor zeigt die Seite grün, wenn der Speicher ausgelegt werden kann, sonst rot.</summary>
    Private Sub aktualisiereStatus()
        Me.setStatus(New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DESCPVSPEICHERFILTER, If(Me.btn_AkkuBerechnen.Enabled, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Farbe.NOTOK), Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub

    ''' <summary>Nach dem Sprachwechsel der Seite wechseln auch ihre eingebetteten Seitenteile die Sprache.</summary>
    Private Sub showLanguage(ByVal p_Control As System.Windows.Forms.Control)
        For Each teil As System.Windows.Forms.Control In p_Control.Controls
            If TypeOf teil Is Galnelio.UserControl Then DirectCast(teil, Galnelio.UserControl).setLanguage()
        Next
    End Sub

    ''' <summary>Der Schieber der Speicherleistung (von/bis), unsichtbar angehängt; initSlider färbt ihn für Verwalter.</summary>
    Friend WithEvents slider_PVSpeicherLeistung As New SchieberVonBis With {.Name = "slider_PVSpeicherLeistung", .Visible = False}

    ''' <summary>Die Farben des Schiebers: die Farben der Schaltflächen des Programms.</summary>
    Private Function getSliderHintergrundfarbe() As System.Drawing.Color
        Return Global.Style.Color.Button.getButtonBackColor()
    End Function

    Private Function getSliderFarbe() As System.Drawing.Color
        Return Global.Style.Color.Button.getButtonBackColorMouseEnter()
    End Function

End Class

''' <summary>Ein Schieber für einen Bereich: je ein Regler für den unteren und den oberen Wert (aus den Aufrufern in UserPVSpeicherFilter geschrieben).</summary>
Public Class SchieberVonBis
    Inherits System.Windows.Forms.Panel

    Public ReadOnly trackBarMin As New System.Windows.Forms.TrackBar With {.Name = "trackBarMin", .Dock = System.Windows.Forms.DockStyle.Top}
    Public ReadOnly trackBarMax As New System.Windows.Forms.TrackBar With {.Name = "trackBarMax", .Dock = System.Windows.Forms.DockStyle.Top}

    Public Sub New()
        Me.Controls.Add(trackBarMax)
        Me.Controls.Add(trackBarMin)
    End Sub

End Class
End Namespace
