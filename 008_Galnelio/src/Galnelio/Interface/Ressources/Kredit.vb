Namespace Galnelio.Interface.Ressources

    ''' <summary>
    ''' Textschlüssel des Kreditkonditionen-Dialogs (Kreditarten, Tilgungsfrequenzen, Hinweis bei falschen
    ''' Eingaben), jeder mit seinem eigenen Namen als Wert.
    ''' </summary>
    Public NotInheritable Class Kredit
        Public Const vollfinanzierung As String = "vollfinanzierung"
        Public Const EntfernungNeuw As String = "EntfernungNeuw"
        Public Const monatlich As String = "monatlich"
        Public Const VierteljaehrlichentsMonat As String = "VierteljaehrlichentsMonat"
        Public Const halbjaehrlich As String = "halbjaehrlich"
        Public Const Jaehrlich As String = "Jaehrlich"
        Public Const msgAllEntriesCorrectTypes As String = "msgAllEntriesCorrectTypes"
    End Class

End Namespace
