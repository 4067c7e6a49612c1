''' <summary>
''' Art, ein Kabel von Hand zu zeichnen.
''' </summary>
Public Enum enumModusKabelZeichnen
    VordefinierteKabel
    Wegpunkte
End Enum
