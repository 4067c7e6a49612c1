Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ' Geschrieben nach den Aufrufern (UserAuslegung.3.vb): die Beschriftung der Zeile.

    ''' <summary>Wie oft die Verschaltung in der Kombination vorkommt.</summary>
    Public Property AnzahlGleicheVerschaltungen As Integer

    ''' <summary>Die Beschriftung des Knopfes, der die Beschreibung der Kombination zeigt.</summary>
    Public Property BeschreibungBtnBeschriftung As String = String.Empty

    ''' <summary>Die Beschreibung der Kombination.</summary>
    Public Property Beschreibung As String = String.Empty

    ''' <summary>
    ''' Beschriftet die Zeile: p_Text mit der laufenden Nummer, dazu Kombination.Verschaltung
    ''' (1-basiert) als Nummer, und merkt, wie oft die Verschaltung vorkommt.
    ''' </summary>
    Public Sub setSerienschaltung(ByVal p_Text As String, ByVal p_WieOft As Integer, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungNummer As Integer)
        Me.AnzahlGleicheVerschaltungen = p_WieOft
        If Me.labKombination IsNot Nothing Then Me.labKombination.Text = p_Text
        If Me.labKombinationNummer IsNot Nothing Then Me.labKombinationNummer.Text = p_KombinationNummer.ToString() & "." & p_VerschaltungNummer.ToString()
    End Sub

    ''' <summary>Setzt die Beschreibung der Kombination als Beschriftung der Zeile.</summary>
    Public Sub fill(ByVal p_Beschreibung As String)
        Me.Beschreibung = p_Beschreibung
        If Me.lblDescription IsNot Nothing Then Me.lblDescription.Text = p_Beschreibung
    End Sub

    Public Sub setBeschreibungBtnBeschriftung(ByVal p_Text As String)
        Me.BeschreibungBtnBeschriftung = p_Text
    End Sub

End Class

    ''' <summary>Zahlen der Zeile als Text.</summary>
    Friend NotInheritable Class NUMBERFORMAT
        Public Shared Function FormatString(ByVal p_Wert As Object) As String
            Return CStr(p_Wert)
        End Function
    End Class

End Namespace

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem

    ' Geschrieben nach den Aufrufern (GUI/PVSpeicher/UserPVSpeicherErgebnis.4.vb).

    ''' <summary>Die Datei der Häufigkeiten (Einstrahlung), aus der die Zeile rechnet.</summary>
    Public Property HaeufigkeitDatei As String = String.Empty

    ''' <summary>Merkt die Häufigkeitsdatei und beschriftet die Zeile mit Kombination und Verschaltung.</summary>
    Public Sub setHaeufigkeit(ByVal p_Datei As String, ByVal p_WieOft As Integer, ByVal p_KombinationNummer As Integer, ByVal p_VerschaltungNummer As Integer)
        Me.HaeufigkeitDatei = p_Datei
        Me.AnzahlGleicheVerschaltungen = p_WieOft
        If Me.labKombinationNummer IsNot Nothing Then Me.labKombinationNummer.Text = p_KombinationNummer.ToString() & "." & p_VerschaltungNummer.ToString()
    End Sub

    ''' <summary>Die Zahl der Zeilen, über die sich das Kammlayout des Daches erstreckt.</summary>
    Public Property KammLayoutZeilen As Integer

    Public Sub setzeKammLayoutEinesDaches(ByVal p_Zeilen As Integer)
        Me.KammLayoutZeilen = p_Zeilen
    End Sub

    ''' <summary>Zeigt den Hinweis der Zeile, wenn die Strangspannung die kleinste MPP-Spannung des Wechselrichters unterschreitet.</summary>
    Public Sub DrawWarningLabels(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data)
        If Me.LblHinweis Is Nothing OrElse m_Verschaltung Is Nothing Then Exit Sub
        Me.LblHinweis.Visible = m_Verschaltung.isUmppMinUnterschritten(True, -1) OrElse m_Verschaltung.isUmppMinUnterschritten(False, -1)
    End Sub

End Class
End Namespace
