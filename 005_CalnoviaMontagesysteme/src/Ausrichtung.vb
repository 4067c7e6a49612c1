''' <summary>
''' The two orientation choices, Quer and Hochkant, read per module field through
''' IModulfeld.Ausrichtung.
''' </summary>
Public Enum Ausrichtung
    Quer
    Hochkant
End Enum
