Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>
    ''' Whose consumption a result of the storage calculation (BerechneAkku) is taken for: all consumers
    ''' together (Gesamt, which ModPVscout.45 calls Gesamtverbraucher), the household, the private
    ''' customer, or the PV storage itself, as the storage screens ask for their results.
    ''' </summary>
    Public Enum VerbraucherArt
        Gesamt
        Gesamtverbraucher = Gesamt
        Haushalt
        Privatkunde
        pv_speicher
    End Enum

End Namespace
