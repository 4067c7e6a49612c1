Namespace Galnelio.Typ

    ''' <summary>
    ''' Aufgabe eines Schienenprofils im Gestell. In XML steht die Zahl des Wertes.
    ''' </summary>
    Public Enum Profilart
        Basisprofil
        Modultraegerprofil
        Einlegeprofil
    End Enum

End Namespace
