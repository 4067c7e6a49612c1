Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung

    ' ---- Aus den Aufrufern geschrieben (Session 6): Freischaltungen und Zustand des Menüs der Dachzeichnung ----

    ''' <summary>Die Dachansicht gehört zur lizenzierten Dachzeichnung (ohne Lizenz nicht).</summary>
    Private Function IstDachansichtVerfuegbar() As Boolean
        Return ModPVscout.istDachzeichnungLizenziert()
    End Function

    ''' <summary>Der Speicher ist verfügbar, wenn er lizenziert ist (ModPVscout.istSpeicherLizenziert).</summary>
    Private Function IstAkkuVerfuegbar() As Boolean
        Return ModPVscout.istSpeicherLizenziert()
    End Function

    ''' <summary>Der Nennleistungsvorschlag ohne Speicher gehört zur Vollversion (ohne Lizenz nicht).</summary>
    Private Function IstNennleistungsvorschlagVerfuegbar() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Das Ziegelraster folgt seinem Schalter (ModStyleVerwaltung.ZiegelRasterAktiv).</summary>
    Private Function IstZiegelrasterVerfuegbar() As Boolean
        Return ModStyleVerwaltung.ZiegelRasterAktiv()
    End Function

    ''' <summary>Ob das Programm eine gültige Lizenz hat (Lizenzverwaltung.IstLizenziert).</summary>
    Private Function AktiveLizenz() As Boolean
        Return Galnelio.Lizenz.Lizenzverwaltung.IstLizenziert()
    End Function

    ''' <summary>Freigeschaltet ist nur mit gültiger Lizenz, die die Vollversion freigibt.</summary>
    Private Function IstFreigeschaltet(ByVal p_Lizenziert As Boolean) As Boolean
        Return p_Lizenziert AndAlso Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>Ob die Symbolleiste einen Farbverlauf bekommt: gehaltener Wert, aus (die Leiste behält den Hintergrund des Designers).</summary>
    Public Property FarbverlaufAktiv As Boolean

    Private Function IstFarbverlaufAktiv() As Boolean
        Return FarbverlaufAktiv
    End Function

    ''' <summary>Die Farben des Verlaufs: die Farben der Schaltflächen des Programms (oben und unten).</summary>
    Private ReadOnly Property BackgroundColor As System.Drawing.Color
        Get
            Return Global.Style.Color.Button.getButtonBackColor()
        End Get
    End Property

    Private ReadOnly Property ContrastColor As System.Drawing.Color
        Get
            Return Global.Style.Color.Button.getButtonBackColorBottom()
        End Get
    End Property

    ''' <summary>Titel, Bezeichnung und Dachzeichnung, mit denen das Menü zuletzt gezeigt wurde (ohne Dachzeichnung leer).</summary>
    Public Property Titel As String
    Public Property Bezeichnung As String
    Public Property Dachzeichnung As Object

    ''' <summary>Zeigt das Menü der Dachzeichnung mit Titel und Bezeichnung der gewählten Dachzeichnung (aus PVscout/ModPVscout.3 geschrieben).</summary>
    Public Sub Anzeigen(ByVal p_Titel As String, ByVal p_Bezeichnung As String, ByVal p_Dachzeichnung As Object)
        Me.Titel = p_Titel
        Me.Bezeichnung = p_Bezeichnung
        Me.Dachzeichnung = p_Dachzeichnung
        Me.Visible = True
    End Sub

    ''' <summary>Ob das Steuerelement des Status freigegeben ist (deaktiviereAlleMenuItems lässt es an): gehaltener Wert.</summary>
    Public Property StatusSteuerElementAktiv As Boolean

    Private Sub setzeStatusSteuerElement(ByVal p_Aktiv As Boolean)
        Me.StatusSteuerElementAktiv = p_Aktiv
    End Sub

    ''' <summary>Der Hinweistext des Menüs (beim Verlassen leer).</summary>
    Public Property HinweisText As String

    ''' <summary>Schaltet das Menü beim Aktivieren der Seite ein und beim Verlassen aus.</summary>
    Private Sub setMenueAktiv(ByVal p_Menue As UserMenuDachzeichnung, ByVal p_Aktiv As Boolean)
        p_Menue.Enabled = p_Aktiv
    End Sub

    ''' <summary>Beim Aktivieren: Zurück und Vor folgen dem gemerkten Zustand des Verlaufs (setzeSichtbarkeitHistory).</summary>
    Private Sub pruefeHistory(ByVal p_Menue As UserMenuDachzeichnung)
        p_Menue.menuItemHistoryBack.Enabled = p_Menue.m_warHistoryBackAktiv
        p_Menue.menuItemHistoryPre.Enabled = p_Menue.m_warHistoryPreAktiv
    End Sub

    ''' <summary>Beim Aktivieren: Einfügen geht nur, wenn zuvor ausgeschnitten oder kopiert wurde.</summary>
    Private Sub pruefeZwischenablage(ByVal p_Menue As UserMenuDachzeichnung)
        p_Menue.menuItemPaste.Enabled = p_Menue.m_zwischenablageVoll
        p_Menue.menuToolPaste.Enabled = p_Menue.m_zwischenablageVoll
        p_Menue.contextMenuDachzeichnungPaste.Enabled = p_Menue.m_zwischenablageVoll
    End Sub

    ''' <summary>Beim Aktivieren: die Statik neu zu berechnen bietet das Menü an, wenn sie ungültig ist.</summary>
    Private Sub pruefeStatik(ByVal p_Menue As UserMenuDachzeichnung)
        p_Menue.menuItemStatikBerechnen.Enabled = p_Menue.m_istStatikUngueltig
    End Sub

    Private Sub setHinweis(ByVal p_Menue As UserMenuDachzeichnung, ByVal p_Text As String)
        p_Menue.HinweisText = p_Text
    End Sub

    ''' <summary>
    ''' Der Nennleistungsvorschlag mit oder ohne Speicher (aus den Menüeinträgen geschrieben): das Menü gibt die Anfrage wie
    ''' seine übrigen Einträge als Ereignis an die Ansicht weiter, die die Dachzeichnung hält.
    ''' </summary>
    Public Event eventMenuDachzeichnungNennleistungsvorschlag(ByVal p_mitAkku As Boolean)

    Private Sub berechneNennleistungsVorschlag(ByVal p_mitAkku As Boolean)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuDachzeichnungNennleistungsvorschlag(p_mitAkku)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

End Class
End Namespace
