Namespace Galnelio.Language

    ''' <summary>Ein Control mit Textschlüssel.</summary>
    Public Interface IControl
        Property TextKey As String
    End Interface

End Namespace
