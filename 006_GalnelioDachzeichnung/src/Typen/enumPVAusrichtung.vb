''' <summary>
''' Himmelsrichtung, in die die Module des Daches zeigen.
''' </summary>
Public Enum enumPVAusrichtung
    Süd
End Enum
