''' <summary>
''' Namen der Kontextmenueeintraege der Dachflaeche, die je nach Bereich ein- oder ausgeblendet
''' werden.
''' </summary>
Public Class ClRoofMenuHandler
    Public Enum ContextEntry
        RendERRoofArea
        RendERFreeArea
    End Enum
End Class
