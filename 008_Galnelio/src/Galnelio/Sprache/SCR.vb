Namespace Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Statusmeldungen der Datenbank-Dialoge, jeder mit seinem eigenen Namen als Wert.
    ''' </summary>
    Public NotInheritable Class SCR
        Public Const Erstellt As String = "Erstellt"
    End Class

End Namespace
