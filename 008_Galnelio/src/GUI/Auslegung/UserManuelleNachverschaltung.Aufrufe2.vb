Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung

    ' Geschrieben nach den Aufrufern (UserManuelleNachverschaltung.9/.11.vb): die Namen, unter
    ' denen diese Teile der Seite ihre Listen, Knöpfe, Texte und Prüfungen ansprechen.

    ''' <summary>Die Stränge der gewählten Verschaltung: die Zeilen der MPP-Tracker-Liste.</summary>
    Private ReadOnly Property ListView_Strings As Galnelio.Controls.ListView
        Get
            Return lvMppTracker
        End Get
    End Property

    ''' <summary>Die Anzeige der gewählten Verschaltung.</summary>
    Private ReadOnly Property TextboxSelectedVerschaltung As Galnelio.Controls.LabelLanguage
        Get
            Return lblGewaehlteVerschaltung
        End Get
    End Property

    Private ReadOnly Property btnÜbernehmen As Galnelio.Controls.ButtonLanguage
        Get
            Return btnUebernehmen
        End Get
    End Property

    Private ReadOnly Property btnDeleteVerschaltung As Galnelio.Controls.ButtonLanguage
        Get
            Return btnDelete
        End Get
    End Property

    ''' <summary>Die Verschaltungen wurden auf der Seite geändert.</summary>
    Private m_ÄnderungEigeneVerschaltung As Boolean

    Private ReadOnly Property UnsavedChanges As Boolean
        Get
            Return m_ÄnderungEigeneVerschaltung
        End Get
    End Property

    Private ReadOnly Property AlleModuleVerschaltet As Boolean
        Get
            Return checkModulBelegung()
        End Get
    End Property

    ''' <summary>Keine Verschaltung der angepassten Kombination unterschreitet die kleinste MPP-Spannung ihres Wechselrichters.</summary>
    Private ReadOnly Property KeineFehlerVorhanden As Boolean
        Get
            If m_AngepassteKombination Is Nothing Then Return False
            For Each v As Galnelio.Auslegung.Verschaltung In m_AngepassteKombination.getVerschaltungen(False)
                If v IsNot Nothing AndAlso (v.isUmppMinUnterschritten(True, -1) OrElse v.isUmppMinUnterschritten(False, -1)) Then Return False
            Next
            Return True
        End Get
    End Property

    ''' <summary>Die Stränge an der Klemme p_Index der gewählten Verschaltung.</summary>
    Private Function getAnzahlStrings(ByVal p_Index As Integer) As Integer
        Dim klemme As Galnelio.Auslegung.Anschlussklemme.Data = getModulfeld(p_Index)
        If klemme Is Nothing Then Return 0
        Return klemme.AnzStrings
    End Function

    ''' <summary>Übernimmt die neu aufgebaute Verschaltung an die Stelle p_Index der Kombination.</summary>
    Private Sub ActivateNachverschaltungen(ByVal p_Index As Integer, ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data, ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung)
        ersetzeVerschaltung(p_Index, p_Kombination, p_Verschaltung)
    End Sub

    ''' <summary>Die Klemme (das Modulfeld) p_Index der gewählten Verschaltung.</summary>
    Private Function getModulfeld(ByVal p_Index As Integer) As Galnelio.Auslegung.Anschlussklemme.Data
        Dim v As Galnelio.Auslegung.Verschaltung = aktuelleVerschaltung(m_AktuelleGewählterVerschaltungsIndex)
        If v Is Nothing Then Return Nothing
        Return v.getModulfeld(p_Index)
    End Function

    ''' <summary>Der Text zum Schlüssel in der eingestellten Sprache.</summary>
    Private Function CT(ByVal p_Schluessel As String) As String
        Return Galnelio.Sprache.Texte.getText(p_Schluessel)
    End Function

    ''' <summary>Setzt p_Wert für den Platzhalter {0} des Textes ein (ohne Platzhalter angehängt).</summary>
    Private Function StrReplace(ByVal p_Text As String, ByVal p_Wert As String) As String
        If p_Text Is Nothing Then Return p_Wert
        If p_Text.Contains("{0}") Then Return p_Text.Replace("{0}", p_Wert)
        Return p_Text & " " & p_Wert
    End Function

    ''' <summary>Färbt die Zeilen der Strangliste (Hintergrund, Schrift).</summary>
    Private Sub ZeigeAusgewählteStrings(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Index As Integer,
                                        ByVal p_Hintergrund As System.Drawing.Color, ByVal p_Schrift As System.Drawing.Color, ByVal p_Rahmen As System.Drawing.Color)
        For Each zeile As System.Windows.Forms.ListViewItem In ListView_Strings.Items
            zeile.BackColor = p_Hintergrund
            zeile.ForeColor = p_Schrift
        Next
    End Sub

    ' Teil .11: die Daten der Seite (Verschaltungen und Umgebungstemperaturen des Projekts).

    ''' <summary>Die Verschaltungen der angepassten Kombination und die Umgebungstemperaturen des Projekts.</summary>
    Private NotInheritable Class SeitenDaten
        Private ReadOnly m_Seite As UserManuelleNachverschaltung
        Public Sub New(ByVal p_Seite As UserManuelleNachverschaltung)
            m_Seite = p_Seite
        End Sub
        Public ReadOnly Property getVerschaltung As List(Of Galnelio.Auslegung.Verschaltung)
            Get
                If m_Seite.m_AngepassteKombination Is Nothing Then Return New List(Of Galnelio.Auslegung.Verschaltung)
                Return m_Seite.m_AngepassteKombination.getVerschaltungen(False)
            End Get
        End Property
        Public ReadOnly Property getUmgebungstemperaturMin As Decimal
            Get
                Return ModPVscout.g_projekt.TemperaturMin
            End Get
        End Property
        Public ReadOnly Property getUmgebungstemperaturMax As Decimal
            Get
                Return ModPVscout.g_projekt.TemperaturMax
            End Get
        End Property
    End Class

    Private ReadOnly Property m_PVScout_ As SeitenDaten
        Get
            Return New SeitenDaten(Me)
        End Get
    End Property

    ''' <summary>Die Temperaturfaktoren der Prüfung; gesetzt von der Seite.</summary>
    Private m_TemperaturFaktoren As Object

    ''' <summary>Zeigt die Verschaltung p_Index neu (ihre MPP-Tracker).</summary>
    Private Sub reloadMitParameter(ByVal p_Index As Integer)
        fillMppTrackerListView(p_Index)
    End Sub

    ''' <summary>Zeigt die Werte des gewählten MPP-Trackers der Verschaltung bei den Grenztemperaturen.</summary>
    Private Sub setModulWechselrichterSpannungswandlerParameter(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_Index As Integer,
                                                                ByVal p_TemperaturMin As Decimal, ByVal p_TemperaturMax As Decimal, ByVal p_Faktoren As Object)
        If p_Verschaltung Is Nothing Then Exit Sub
        updateAufSelectedVerschaltung(p_Verschaltung, m_AktuelleGewählterMPPIndex, False, False, False)
    End Sub

    ''' <summary>Zeigt die angepasste Kombination neu.</summary>
    Private Sub auslegungNeuBerechnen()
        fillLVVerschaltung()
        updateAnzeige()
    End Sub

    ''' <summary>True, wenn die Module auf allen Dächern verteilt sind (jede Differenz 0 oder keine).</summary>
    Private Function checkModulAnzahlDifferenzVerteilung(ByVal p_Verteilung As String) As Boolean
        If String.IsNullOrEmpty(p_Verteilung) Then Return True
        For Each teil As String In p_Verteilung.Split(New String() {"empty", "/"}, StringSplitOptions.RemoveEmptyEntries)
            Dim wert As Integer
            If Integer.TryParse(teil.Trim(), wert) AndAlso wert <> 0 Then Return False
        Next
        Return True
    End Function

    ''' <summary>Ein freies Eingabefeld mit Beschriftung (Temperatur, kleinste MPP-Spannung).</summary>
    Public Class FreiesFeld
        Inherits Galnelio.Controls.Panel
        Public ReadOnly Label As New System.Windows.Forms.Label With {.AutoSize = True}
        Public Sub New()
            Me.Controls.Add(Label)
        End Sub
    End Class

    Friend WithEvents txtFreiTemperatur As New FreiesFeld With {.Name = "txtFreiTemperatur", .Visible = False}
    Friend WithEvents txtFreiMinUmpp As New FreiesFeld With {.Name = "txtFreiMinUmpp", .Visible = False}

End Class

    ''' <summary>Die Texte der Seite nach ihrem Schlüssel.</summary>
    Friend NotInheritable Class UStC
        Public NotInheritable Class TextManager
            Public Shared Function getText(ByVal p_Schluessel As String) As String
                Return Galnelio.Sprache.Texte.getText(p_Schluessel)
            End Function
        End Class
    End Class

    ''' <summary>Schlüssel der Temperaturtexte (mit ihrem eigenen Namen).</summary>
    Friend NotInheritable Class T_Temperatur
        Public Const Umgebung_C As String = "Umgebung_C"
        Public Const Modul_C As String = "Modul_C"
    End Class

    ''' <summary>Spalten und Texte der Verschaltungsliste.</summary>
    Friend NotInheritable Class Table
        Public NotInheritable Class lvVerschaltung
            Public Enum L_REIHENFOLGE
                NUMMER = 0
            End Enum
        End Class

        Public NotInheritable Class Verschaltung
            ''' <summary>Die Nummer der Verschaltung als Text.</summary>
            Public Shared Function getNummerString(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As String
                If p_Verschaltung Is Nothing Then Return String.Empty
                Return p_Verschaltung.Nummer.ToString()
            End Function
        End Class
    End Class

End Namespace
