Namespace PVscout.Sprache
    ''' <summary>
    ''' Textschlüssel der Befestigungsarten (Dachhaken, Laufdach), wie die Typen der Hersteller sie als
    ''' PVscout.Sprache.Bezeichnungen.* nennen (Schlüssel mit eigenem Namen als Wert).
    ''' </summary>
    Public NotInheritable Class Bezeichnungen
        Public Const Dachhaken As String = "Dachhaken"
        Public Const Laufdach As String = "Laufdach"
    End Class
End Namespace
