Namespace Galnelio.Typ

    ''' <summary>
    ''' Zelltechnologie eines PV-Moduls.
    ''' </summary>
    Public Enum Zellen
        UNBEKANNT
        MONOKRISTALLIEN
        POLYKRISTALLIEN
        MIKROKRISTALLIEN
        DUENNFILM
        TANDEM
        TRIJ
    End Enum

End Namespace
