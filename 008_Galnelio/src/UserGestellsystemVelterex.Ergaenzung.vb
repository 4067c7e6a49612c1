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

End Class
