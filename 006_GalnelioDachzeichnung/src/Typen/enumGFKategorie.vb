''' <summary>
''' Kategorie eines Moduls für die Hangabtriebs-Markierung; Undefiniert, solange keine gesetzt ist.
''' </summary>
Public Enum enumGFKategorie
    Undefiniert
End Enum
