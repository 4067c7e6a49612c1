Namespace Galnelio

    ''' <summary>
    ''' Elementnamen der Felder, die die Klassen in ihr XML schreiben.
    ''' </summary>
    Friend Class CnXmlAttributeName
        Public Const ProjektverlaufName As String = "Name"
        Public Const ProjektverlaufFrom As String = "From"
        Public Const ProjektverlaufUser As String = "User"
    End Class

End Namespace
