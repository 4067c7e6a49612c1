''' <summary>
''' Grundform eines Störobjekts.
''' </summary>
Public Enum enumFormenStoerobjekt
    ''' <summary>
    ''' Unbekannt has the value 0 and is therefore the default of an unassigned field of this type.
    ''' </summary>
    Unbekannt
    Viereck
    DreieckGleichschenkling
    DreieckRechterWinkelLinksOben
    DreieckRechterWinkelLinksUnten
    DreieckRechterWinkelRechtsOben
    DreieckRechterWinkelRechtsUnten
End Enum
