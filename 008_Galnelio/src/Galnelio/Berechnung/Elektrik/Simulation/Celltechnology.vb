Namespace Galnelio.Berechnung.Elektrik.Simulation

    ''' <summary>
    ''' Die Zelltechnologie eines Moduls, wie die Ertragsberechnung sie an die Simulation gibt (die
    ''' Namen der beiden Aufrufer: ErtragsberechnungZeitschirtte und ErtragsberechnungHaufigkeiten).
    ''' </summary>
    Public Enum Celltechnology
        Unknown = 0
        c_Si
        mc_Si
        CZTS_CZT
        Monocrystalline
        Polycrystalline
    End Enum

End Namespace
