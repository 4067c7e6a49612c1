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
    Firstblech
    Seitenblech
    Deckleste
    AnschlussblechOben
    AnschlussblechObenLinks
    AnschlussblechObenRechts
    EckblechObenLinks
    AblaufanschlageckeLinks
    AblaufanschlageckeRechts
    AblaufblechUntendrunter
End Enum
