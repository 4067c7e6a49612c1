Namespace Galnelio.Language

    ''' <summary>
    ''' Ein Control des Hauptprogramms, dessen Texte über einen Textschlüssel in der eingestellten
    ''' Sprache gesetzt werden.
    ''' </summary>
    Public Interface IControlMultiLanguage

        Sub setLanguage()

        Property TextKey As String

    End Interface

End Namespace
