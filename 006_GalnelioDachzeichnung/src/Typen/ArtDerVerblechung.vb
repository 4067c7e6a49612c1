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
    ' Used by the flashing lookup of ModDatenbankGarleRen: the flashing kinds of the
    ' Garleren roof systems, by name.
    OBERE
    SEITEN
    DICHTHAND
    BBR_ICH_HABS_Nicht_Farbe
    BBR_ICH_HABS_NICHT_VZMK
    ClickUndTich_VZMK
    ClickUndTich_lackiert
    BBR_ICH_HABS_CLICK_TYP
    FFH
    VKF_28mm_Nr9
    ' Written from their caller (ModDatenbankGarleRen.importGarlerenArtikel): the verge, ridge and eaves
    ' flashings of the Garleren article import, by side.
    OrtgangLinks
    OrtgangMitte
    OrtgangRechts
    FirstLinks
    FirstRechts
    TraufeLinks
    TraufeRechts
End Enum
