Namespace Galnelio.Language
    ''' <summary>
    ''' Die Texte der eingestellten Sprache, wie die Aufrufe Language.get_String(n),
    ''' Language.getTerm(Schlüssel), Language.GetText und Language.getTranslation sie holen: jeder
    ''' durch Galnelio.Sprache.Sprache.getText (eine Nummer gilt als ihr Schlüssel).
    ''' </summary>
    Public Module Sprachtexte

        Public Function get_String(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTerm(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Function GetText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Function GetText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTranslation(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        Public Function getTranslation(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        ''' <summary>Der Text einer Textnummer (Language.Value(n)).</summary>
        Public Function Value(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function


    End Module
End Namespace
