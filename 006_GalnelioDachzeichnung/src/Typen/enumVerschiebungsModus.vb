''' <summary>
''' Richtung, in die verschoben wird.
''' </summary>
Public Enum enumVerschiebungsModus
    Horizontal
    Vertikal
End Enum
