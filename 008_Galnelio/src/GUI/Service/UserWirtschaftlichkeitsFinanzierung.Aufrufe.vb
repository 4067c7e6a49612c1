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
        ''' Übernimmt die Wirtschaftlichkeitsdaten des Projekts auf die Seite: die Kreditkonditionen
        ''' und die Kredite, die das Projekt trägt.
        ''' </summary>
        Private Sub initWirtschaftlichkeit(ByVal p_Wirtschaftlichkeit As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            If m_Kreditliste Is Nothing Then Me.InitKreditliste()
            If p_Wirtschaftlichkeit IsNot Nothing AndAlso p_Wirtschaftlichkeit.Finanzierung IsNot Nothing AndAlso p_Wirtschaftlichkeit.Finanzierung.KreditListe IsNot Nothing Then
                m_Credits = New List(Of Galnelio.Wirtschaftlichkeit.Konverter.Kredit)(p_Wirtschaftlichkeit.Finanzierung.KreditListe)
            End If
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

    End Class

End Namespace
