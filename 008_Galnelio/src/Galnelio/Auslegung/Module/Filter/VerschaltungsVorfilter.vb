Namespace Galnelio.Auslegung.[Module].Filter

    ''' <summary>
    ''' Ob die Verschaltungen vor der Kombinationssuche vorgefiltert werden.
    ''' </summary>
    Public Enum VerschaltungsVorfilter
        Nein
    End Enum

End Namespace
