''' <summary>
''' Art eines Störobjekts auf dem Dach.
''' </summary>
Public Enum enumDisturbObjektType
    Allgemein
    KaminEckig
    KaminRund
    Fenster
    Dachausschnitt
    DachausschnittRechteck
    DachausschnittGiebelgaube
    GaubeDreieck
    GaubeKreis
    GaubeRechteck
    Quader
    Satellitenschuessel
    Schatten
    Schneefanggitter
    Thermie
    BallastGewichtModul
    Beschriftung
End Enum
