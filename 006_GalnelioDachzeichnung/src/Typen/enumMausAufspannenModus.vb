''' <summary>
''' Was ein mit der Maus aufgespanntes Rechteck bewirkt.
''' </summary>
Public Enum enumMausAufspannenModus
    FlaecheAuswaehlen
    MassNehmen
End Enum
