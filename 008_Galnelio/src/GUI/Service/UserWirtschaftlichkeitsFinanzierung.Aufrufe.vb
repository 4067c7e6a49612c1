Namespace GUI.Service

    ''' <summary>
    ''' Was die Seite der Finanzierung aufruft und nirgends deklariert ist, aus ihren Aufrufern
    ''' geschrieben.
    ''' </summary>
    Partial Public Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

        ''' <summary>Ob die Eingaben der Seite seit dem Laden geändert wurden.</summary>
        Private m_Geaendert As Boolean

        ''' <summary>Merkt sich, dass die Eingaben der Seite geändert wurden (oder nicht).</summary>
        Private Sub SetChanged(ByVal p_Geaendert As Boolean)
            m_Geaendert = p_Geaendert
        End Sub

        ''' <summary>Liest die Kreditkonditionen der Bank-Datenbank in die Liste, aus der die Kreditauswahl füllt.</summary>
        Private Sub InitKreditliste()
            m_Kreditliste = LeseKreditkonditionen()
        End Sub

        ''' <summary>Setzt die Texte der Controls der Seite in der eingestellten Sprache.</summary>
        Private Sub SetComponentText()
            modSprache.SchaltflaechenAktualisieren(Me.Controls)
        End Sub

        ''' <summary>Hält das Neuzeichnen der Seite an, während eine Auswahl gefüllt wird.</summary>
        Private Sub HideControls()
            Me.SuspendLayout()
        End Sub

        ''' <summary>Zeichnet die Seite wieder, wenn die Auswahl gefüllt ist.</summary>
        Private Sub ShowControls()
            Me.ResumeLayout()
        End Sub

        ''' <summary>Ob das Vergütungsjahr ein gültiges Kalenderjahr ist (0 heißt: keins eingegeben).</summary>
        Private Function pruefeVerguetungsjahr(ByVal p_Jahr As Integer) As Boolean
            Return p_Jahr >= DateTime.MinValue.Year AndAlso p_Jahr <= DateTime.MaxValue.Year
        End Function

        ''' <summary>Die Finanzierungsart, die das Projekt trägt (die Seite hat keine eigene Auswahl dafür).</summary>
        Private Function getFinanzierungsart() As String
            Return m_Projekt.Wirtschaftlichkeit.Finanzierungsart
        End Function

        ''' <summary>Der Kanal der Statusmeldung mit dieser Nummer (die Meldungen tragen ihre Nummer als Kanal).</summary>
        Private Function getMeldung(ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Nimmt die Meldungen eines Kanals dieser Seite aus dem Statusmonitor.</summary>
        Private Sub entferneEintrag(ByVal p_Channel As String)
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, p_Channel)
        End Sub

        ''' <summary>Die Freischaltung der Finanzierung folgt dem Lizenzstand: ohne Lizenz nicht frei.</summary>
        Private NotInheritable Class ModStart
            Public Shared Function isFinanzierungLizenziert() As Boolean
                Return Galnelio.Lizenz.LizenzInfo.istVollversion()
            End Function
        End Class

        ''' <summary>
        ''' Übernimmt die Wirtschaftlichkeitsdaten des Projekts auf die Seite: die Kreditkonditionen. Die
        ''' Kredite des Projekts legt InitializeComponent1 Zeile für Zeile an (ShowCreditForm), die jeden
        ''' parallel zu seinen Controls in m_Credits aufnimmt.
        ''' </summary>
        Private Sub initWirtschaftlichkeit(ByVal p_Wirtschaftlichkeit As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            If m_Kreditliste Is Nothing Then Me.InitKreditliste()
        End Sub

        ''' <summary>
        ''' Übernimmt Leistung (kWp) und spezifischen Ertrag (kWh/kWp) aus den Feldern der Seite in die
        ''' Anlage des Projekts; ein leeres oder ungültiges Feld lässt den Wert der Anlage stehen.
        ''' </summary>
        Private Sub berechneErtrag()
            Dim l_Leistung As Decimal
            Dim l_Ertrag As Integer
            If Decimal.TryParse(Me.txtLeistung.Text, l_Leistung) Then m_Projekt.Wirtschaftlichkeit.Anlage.setAnlagenleistung(l_Leistung)
            If Integer.TryParse(Me.txtSpezifischerErtrag.Text, l_Ertrag) Then m_Projekt.Wirtschaftlichkeit.Anlage.setSpezifischerErtrag(l_Ertrag)
        End Sub

        ''' <summary>Die Investitionssumme der Anlage des Projekts.</summary>
        Private Function BerechneInvestitionssumme(ByVal p_Aktualisieren As Boolean, ByVal p_Anzeigen As Boolean) As Decimal
            Return m_Projekt.Wirtschaftlichkeit.Anlage.Investitionssumme
        End Function

        ''' <summary>Der Bereich der Kreditauswahl (Kredite anlegen und verwalten), freigeschaltet mit der Finanzierung.</summary>
        Private NotInheritable Class KreditAuswahlBereich
            Inherits Galnelio.Controls.Panel
            ''' <summary>Zeigt den Bereich.</summary>
            Public Sub setAktiv()
                Me.Visible = True
            End Sub
        End Class

        Private WithEvents KreditAuswahl As New KreditAuswahlBereich

        ' Aus den Aufrufern in UserWirtschaftlichkeitsFinanzierung.8/.15 geschrieben.

        ''' <summary>Die Dateiendung, die an die Namen der Bankdateien gehängt wird: sie tragen ihre Endung schon.</summary>
        Private Const ExtensionName As String = ""

        ''' <summary>Fehler der Seite kommen ins Fehlerprotokoll.</summary>
        Private Sub Log(ByVal p_Text As String)
            Galnelio.Log.Log.Add(p_Text)
        End Sub

        ''' <summary>Die manuell eingegebene Vergütung (ct/kWh), die die Seite zeigt (gehalten).</summary>
        Private m_ManuelleVerguetung As Decimal
        Private Sub InitManuelleVerguetungen(ByVal p_Verguetung_ct As Decimal)
            m_ManuelleVerguetung = p_Verguetung_ct
        End Sub

        ''' <summary>Zeigt den Hinweis zur Zusatzrendite zum EEG (Anlagen ab 2008).</summary>
        Private Sub InitZusatzrenditeZumEEG()
            Me.lbZusatzrenditeZumEEG_AfA_Neu2009.Visible = (Me.GetSelektiertesJahr() >= 2008)
        End Sub

        ''' <summary>Der Ja/Nein-Wert eines Schalter-Labels (in seinem Tag).</summary>
        Private Function getValue(ByVal p_Label As Galnelio.Controls.LabelLanguage) As Boolean
            Return p_Label.Tag IsNot Nothing AndAlso CBool(p_Label.Tag)
        End Function
        Private Sub setValue(ByVal p_Label As Galnelio.Controls.LabelLanguage, ByVal p_Wert As Boolean)
            p_Label.Tag = p_Wert
        End Sub

        ''' <summary>Der Text eines Eingabefelds.</summary>
        Private Function getText(ByVal p_Feld As System.Windows.Forms.Control) As String
            Return p_Feld.Text
        End Function
        ''' <summary>Der Text zu einer Textnummer oder einem Textschlüssel.</summary>
        Private Function getText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function
        Private Function getText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function
        Private Sub setText(ByVal p_Feld As System.Windows.Forms.Control, ByVal p_Text As String)
            p_Feld.Text = p_Text
        End Sub

        ''' <summary>Während die Seite ihre Werte lädt, wird nichts nachgerechnet.</summary>
        Private ReadOnly Property setSilent As Boolean
            Get
                Return m_ByInit
            End Get
        End Property

        ''' <summary>Rechnet die Wirtschaftlichkeit der Seite nach: Investitionssumme, Eigen- und Fremdkapital.</summary>
        Private Sub AktualisiereWirtschaftlichkeit()
            Me.AktualisierenInvestitionssumme()
        End Sub

        ''' <summary>Das Ergebnis der Kapitalaufteilung: die reduzierte Rendite.</summary>
        Private Sub BerechneErgebnis()
            Me.BerechneReduziertenErtrag()
        End Sub

        ''' <summary>Die Leistungsminderung der Seite wird neu gezeigt.</summary>
        Private Sub LeistungsminderungProzent()
            Me.labLeistungsminderung.Refresh()
        End Sub

        ''' <summary>Übernimmt die Kredite der Seite ins Projekt.</summary>
        Private Sub SpeichereKredite()
            If m_Credits Is Nothing OrElse m_Projekt Is Nothing Then Return
            m_Projekt.Wirtschaftlichkeit.Finanzierung.KreditListe = New List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kredit)(m_Credits)
        End Sub

        ''' <summary>Ordnet die Seite nach hinzugekommenen Controls neu an.</summary>
        Private Sub ZeichnenGUI()
            Me.PerformLayout()
            Me.Refresh()
        End Sub

        ' Aus den Aufrufern in UserWirtschaftlichkeitsFinanzierung.11/.14/.17 geschrieben: die Seite rechnet unter
        ' mehreren Namen nach; alle führen auf AktualisiereWirtschaftlichkeit.

        ''' <summary>Rechnet nach einer geänderten Eingabe (Umsatzsteuer, Steuersätze) nach.</summary>
        Private Sub Neuberechnen()
            Me.AktualisiereWirtschaftlichkeit()
        End Sub

        Private Sub Calc()
            Me.AktualisiereWirtschaftlichkeit()
        End Sub

        Private Sub Calculate()
            Me.AktualisiereWirtschaftlichkeit()
        End Sub

        ' Aus den Aufrufern in UserWirtschaftlichkeitsFinanzierung.13 geschrieben (Nutzungsdauer, Zeiträume, Abschreibung).

        ''' <summary>Rechnet nach einer geänderten Eingabe (Zusatzinvestitionen) nach.</summary>
        Private Sub WirtschaftlichkeitBerechnen()
            Me.AktualisiereWirtschaftlichkeit()
        End Sub

        ''' <summary>
        ''' Die Jahre, in denen die Projektzinsen beginnen können, reichen von der Inbetriebnahme über die
        ''' neue Nutzungsdauer (SetzeComboStartJahr).
        ''' </summary>
        Private Sub AktualisiereNutzungsdauer(ByVal p_Nutzungsdauer As Integer)
            Me.SetzeComboStartJahr(m_Projekt.Wirtschaftlichkeit.Anlage.InbetriebnahmeJahr, p_Nutzungsdauer)
        End Sub

        ''' <summary>
        ''' Abschreibungsdauer und Einspeisevergütungszeitraum reichen höchstens bis zur Nutzungsdauer,
        ''' die das Projekt schon hält; die Auswahl der Abschreibungsdauer zeigt die Abschreibungsdauer.
        ''' </summary>
        Private Sub AktualisiereZeitraum(ByVal p_AbschreibungInJahren As Integer, ByVal p_EinspeiseverguetungszeitraumInJahren As Integer)
            Dim l_Zeitraeume = m_Projekt.Wirtschaftlichkeit.TechnischeUndFinanzielleDaten
            l_Zeitraeume.AbschreibungInJahren = Math.Min(p_AbschreibungInJahren, l_Zeitraeume.Nutzungsdauer)
            l_Zeitraeume.EinspeiseverguetungszeitraumInJahren = Math.Min(p_EinspeiseverguetungszeitraumInJahren, l_Zeitraeume.Nutzungsdauer)
            Me.ComboBoxAbschreibungsdauer.SelectedItem = l_Zeitraeume.AbschreibungInJahren
        End Sub

        ''' <summary>
        ''' Die Abschreibung wird in Prozent (Abschreibungssatz) oder in Jahren (Abschreibungsdauer)
        ''' angegeben: die Seite zeigt das eine Feld und blendet das andere aus.
        ''' </summary>
        Private Sub Umschalten_AbschreibungInProzent(ByVal p_InProzent As Boolean)
            Me.labAbschreibungssatz.Visible = p_InProzent
            Me.NumericUpDownAbschreibungssatz.Visible = p_InProzent
            Me.labAbschreibungsdauer.Visible = Not p_InProzent
            Me.comboAbschreibungsdauer.Visible = Not p_InProzent
        End Sub

        ''' <summary>Übernimmt die Eingaben der Seite ins Projekt: Leistung und spezifischen Ertrag, die Kredite.</summary>
        Private Sub GetInputValues()
            Me.berechneErtrag()
            Me.SpeichereKredite()
        End Sub

        ''' <summary>
        ''' Die Investition aus der Auslegung neu (wie der Knopf btnInvestRefresh), dann wird nachgerechnet
        ''' (aktualisiere_Investitionskosten_und_Kredite).
        ''' </summary>
        Private Shared Sub RefreshAuslegungInvestition(ByVal p_Seite As UserWirtschaftlichkeitsFinanzierung)
            p_Seite.txtInvest.Text = CStr(p_Seite.BerechneInvestitionssumme(True, True))
            p_Seite.AktualisiereWirtschaftlichkeit()
        End Sub

    End Class

End Namespace
