Namespace PVscout.Interfaces

    ''' <summary>
    ''' Ein Befestigungsmittel (Haken) eines Gestellsystems.
    ''' </summary>
    Public Interface IBefestigungsmittel
        Function getBefestigungsmittelName() As String
    End Interface

End Namespace
