Namespace Galnelio.Sprache

    ''' <summary>
    ''' Ein Control, dessen Texte über einen Textschlüssel in der eingestellten Sprache gesetzt werden.
    ''' </summary>
    Public Interface IControlMultiLanguage
        ''' <summary>Setzt die Texte in der aktuellen Sprache.</summary>
        Sub setLanguage()
        ''' <summary>Der Textschlüssel des Controls.</summary>
        Property TextKey As String
    End Interface

End Namespace
