Namespace Galnelio

    ''' <summary>
    ''' Elementnamen der Knoten, die die Klassen in ihr XML schreiben.
    ''' </summary>
    Friend Class CnXmlNode
        Public Const Projektverlauf As String = "Projektverlauf"
    End Class

End Namespace
