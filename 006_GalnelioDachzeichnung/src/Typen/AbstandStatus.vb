''' <summary>
''' Reihenabstand eines Modulfelds.
''' </summary>
Public Enum AbstandStatus
    einreihig
    mehrreihig
End Enum
