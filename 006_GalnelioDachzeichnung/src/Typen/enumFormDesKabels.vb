''' <summary>
''' Form eines Kabelstücks zwischen zwei Anschlussdosen.
''' </summary>
Public Enum enumFormDesKabels
    ''' <summary>
    ''' As the first member, keine has the value 0, so a field or variable of this type that is
    ''' never assigned holds keine.
    ''' </summary>
    keine
    Linie
    KabelAnfang
    KabelEnde
    BogenNachOben
    BogenNachUnten
    BogenObenNachUntenLinks
    BogenObenNachUntenRechts
    BogenUntenNachObenLinks
    BogenUntenNachObenRechts
    SeitenAbschlussVonObenNachUntenLinks
    SeitenAbschlussVonObenNachUntenRechts
    SeitenAbschlussVonUntenNachObenLinks
    SeitenAbschlussVonUntenNachObenRechts
    Sonderform
End Enum
