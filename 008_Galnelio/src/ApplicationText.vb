''' <summary>
''' Textschlüssel der Diagrammtitel, unter denen GUI/Auslegung/UserAuslegung.4 die Ertragsdiagramme öffnet;
''' jeder trägt seinen eigenen Namen (wie die Schlüssel in My.Resources).
''' </summary>
Public NotInheritable Class ApplicationText
    Public Const DIAGRAMM_TITLE_ENERGIEVERTEILUNG_MONATSWERTE As String = "DIAGRAMM_TITLE_ENERGIEVERTEILUNG_MONATSWERTE"
    Public Const DIAGRAMM_TITLE_ENERGIEVERTEILUNG_TAGESWERTE As String = "DIAGRAMM_TITLE_ENERGIEVERTEILUNG_TAGESWERTE"
    Public Const DIAGRAMM_TITLE_AKKU_PIE As String = "DIAGRAMM_TITLE_AKKU_PIE"
End Class
