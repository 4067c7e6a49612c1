''' <summary>
''' Lage eines Blechs der Verblechung um das Modulfeld.
''' </summary>
Public Enum ArtDerVerblechung
    Traufschuerze
    SeitenBlechLinks
    SeitenBlechRechts
    SeitenBlechObenLinks
    SeitenBlechObenRechts
    FirstBlechLinks
    FirstBlechMitte
    FirstBlechRechts
    Firstbeginn_Links
    Firstbeginn_Rechts
End Enum
