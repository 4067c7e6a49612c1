Partial Public Class FrmPVSpeicher

    ' ---- Aus den Aufrufern geschrieben (Session 6) ----

    ''' <summary>Der Titel des Dialogs der Länderfreigabe (derselbe Text wie im Dialog der PV-Module).</summary>
    Private Function getLaenderfreigabe() As String
        Return ModLanguage.getLanguageStringStatic(50327)
    End Function

    ''' <summary>Der Zusatz im Namen einer Kopie (derselbe Text wie bei der Kopie eines PV-Moduls).</summary>
    Private Function getCopy() As String
        Return ModLanguage.getLanguageStringStatic(83780)
    End Function

    ''' <summary>Der angemeldete Benutzer des Rechners, der einen Speicher bearbeitet.</summary>
    Private Function getAktuellerBenutzer() As String
        Return System.Environment.UserName
    End Function

    ''' <summary>Die Länderfreigabe des gezeigten Speichers steht im Feld der Länderfreigabe.</summary>
    Private Sub aktualisiereFreigabe()
        Me.txtLaenderFreigabe.Text = If(Me.m_Freigabe Is Nothing, String.Empty, Me.m_Freigabe.ToString())
    End Sub

    ''' <summary>Schaltet die Eingabefelder eines Speichers bearbeitbar oder gesperrt (vor dem Kopieren aus: gesperrt).</summary>
    Private Sub setEditModus(ByVal p_Bearbeitbar As Boolean)
        For Each feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.tb_Hersteller, Me.tb_Beschreibung_DE, Me.tb_Beschreibung_EN, Me.tb_Artikelnummer, Me.tb_MaxZyklen, Me.tb_DOD, Me.tb_ETALaden, Me.tb_ETAEntladen, Me.tb_Kapazitaet, Me.tb_MaxLadeLesitung, Me.tb_MaxEntladeLesitung, Me.TextBoxDescValueUnit_Lebensdauer, Me.TextBoxDescValueUnit_Garantie, Me.TextBoxDescValueUnit_Ladeleistung, Me.TextBoxDescValueUnit_Entladeleistung, Me.UltraTextEditor_Batterietyp, Me.txtSerie, Me.txtNennspannung, Me.txtGewicht, Me.txtNotiz, Me.txtFreitext, Me.txtAnzahlZellen}
            feld.Enabled = p_Bearbeitbar
        Next
    End Sub

    ''' <summary>Ein Speicher ohne ID ist neu und bekommt beim Speichern eine (buSave_Click).</summary>
    Private Function istNeuerPVSpeicher(ByVal p_PVSpeicher As Galnelio.Artikel.PvSpeicher) As Boolean
        Return p_PVSpeicher.ID = Guid.Empty
    End Function

    ''' <summary>Die Liste der mitgelieferten Speicher steht bereit (eine fehlende wird leer angelegt); der Dialog bekommt sie vom Aufrufer.</summary>
    Private Sub DBAccAllePVSpeicherSonS()
        If Me.m_PVSpeicherListMelvaTo Is Nothing Then Me.m_PVSpeicherListMelvaTo = New List(Of Galnelio.Artikel.PvSpeicher)
    End Sub

    ''' <summary>Die Prüfung der Werte: erst die Namensfelder (checkName), dann die Pflichtangaben des Systems (checkPflichteingaben).</summary>
    Private Function valueCheckBasicMethod() As Boolean
        Return Me.checkName()
    End Function

    Private Function valueCheckSystem() As Boolean
        Return Me.checkPflichteingaben()
    End Function

    ''' <summary>
    ''' Ob der Benutzer die Werte des gezeigten Speichers geändert hat: die Eingaben setzen es (Eingabe_Geaendert),
    ''' schreibeWerte setzt es nach dem Füllen zurück; buSave_Click meldet ohne Änderung nur den Status.
    ''' </summary>
    Public Property HasChanged As Boolean

    ''' <summary>Die Eingabefelder, die schreibeWerte füllt, melden ihre Änderung (HasChanged).</summary>
    Private Sub verbindeEingabenMitHasChanged()
        For Each feld As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.UltraTextEditor_Batterietyp, Me.txtSerie, Me.txtNennspannung, Me.txtGewicht, Me.txtNotiz, Me.txtFreitext, Me.txtAnzahlZellen}
            AddHandler feld.TextChanged, AddressOf Me.Eingabe_Geaendert
        Next
        For Each feld As Galnelio.Controls.TextBoxDescValueUnitLanguage In New Galnelio.Controls.TextBoxDescValueUnitLanguage() {Me.tb_Hersteller, Me.tb_Beschreibung_DE, Me.tb_Beschreibung_EN, Me.tb_Artikelnummer, Me.tb_MaxZyklen, Me.tb_DOD, Me.tb_ETALaden, Me.tb_ETAEntladen, Me.tb_Kapazitaet, Me.tb_MaxLadeLesitung, Me.tb_MaxEntladeLesitung, Me.TextBoxDescValueUnit_Lebensdauer, Me.TextBoxDescValueUnit_Garantie, Me.TextBoxDescValueUnit_Ladeleistung, Me.TextBoxDescValueUnit_Entladeleistung}
            AddHandler feld.Changed, AddressOf Me.Eingabe_Geaendert
        Next
        For Each feld As System.Windows.Forms.CheckBox In New System.Windows.Forms.CheckBox() {Me.chkDreiphasig, Me.chkInselbetrieb, Me.chkMaxEntladeleistung, Me.chkMaxLadeleistung, Me.chkNotstrom, Me.chkPvLadung, Me.cb_Foerderfaehig, Me.CheckBox_Erweiterbar, Me.CheckBox_Wechselrichter, Me.CheckBox_Laderegler}
            AddHandler feld.CheckedChanged, AddressOf Me.Eingabe_Geaendert
        Next
        AddHandler Me.cboStromwert.SelectedIndexChanged, AddressOf Me.Eingabe_Geaendert
        AddHandler Me.comboSystemArt.SelectedIndexChanged, AddressOf Me.Eingabe_Geaendert
    End Sub

    Private Sub Eingabe_Geaendert(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.HasChanged = True
    End Sub

    ''' <summary>Aus dem Aufrufer (Schließen des Dialogs) geschrieben; der Name nennt keine Arbeit, die Routine tut keine.</summary>
    Private Sub kaTail()
    End Sub

    ''' <summary>
    ''' Verbindet einen Eintrag der Kompatibilitätsliste mit seinem Wechselrichter (lv_WRKompatiblitaet_VisibleChanged):
    ''' das Abhaken liest ihn aus dem Tag des Eintrags (lv_WRKompatiblitaet_ItemCheckd).
    ''' </summary>
    Private Sub MarkierungViewItemWechselrichter(ByVal p_Item As System.Windows.Forms.ListViewItem, ByVal p_Wechselrichter As Galnelio.Artikel.Wechselrichter)
        p_Item.Tag = p_Wechselrichter
    End Sub

    ''' <summary>
    ''' Verlässt (False) oder betritt (True) den Editiermodus eines mitgelieferten Speichers, in dem nur seine
    ''' Wechselrichterliste bearbeitbar ist (buEditNichtEigenePVspeicher_Click sperrt dafür die Felder): Kopieren,
    ''' Löschen und Bearbeiten eines eigenen Speichers verlassen ihn, die Felder sind wieder bearbeitbar.
    ''' </summary>
    Private Sub setzeEditiermodus(ByVal p_Editiermodus As Boolean)
        Me.setEditModus(Not p_Editiermodus)
    End Sub

    ''' <summary>Die ID eines Speichers ist schon vergeben: ein eigener oder mitgelieferter Speicher trägt sie (Kopie, Import).</summary>
    Private Function existiertID(ByVal p_PVSpeicher As Galnelio.Artikel.PvSpeicher) As Boolean
        For Each liste As List(Of Galnelio.Artikel.PvSpeicher) In New List(Of Galnelio.Artikel.PvSpeicher)() {Me.m_PVSpeicherListBenutzer, Me.m_PVSpeicherListMelvaTo}
            If liste Is Nothing Then Continue For
            For Each vorhanden As Galnelio.Artikel.PvSpeicher In liste
                If vorhanden IsNot p_PVSpeicher AndAlso vorhanden.ID = p_PVSpeicher.ID Then Return True
            Next
        Next
        Return False
    End Function

    Private Function istIdVergeben(ByVal p_PVSpeicher As Galnelio.Artikel.PvSpeicher) As Boolean
        Return Me.existiertID(p_PVSpeicher)
    End Function

    ''' <summary>Nach dem Import zeigen die Übersicht und die Import-/Exportliste die neuen Speicher.</summary>
    Private Sub completeDoc()
        Me.fillListViewOverview()
        Me.fillListViewImportExport()
    End Sub

    ''' <summary>Zeigt den Fortschritt des Dialogs (unter 100 % mit Wartecursor).</summary>
    Private Sub setzeFortschritt(ByVal p_Prozent As Integer)
        Me.Cursor = If(p_Prozent < 100, System.Windows.Forms.Cursors.WaitCursor, System.Windows.Forms.Cursors.Default)
    End Sub

End Class
