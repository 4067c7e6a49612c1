Namespace Galnelio.Typ

    ''' <summary>
    ''' Art der Absicherung einer Leitung.
    ''' </summary>
    Public Enum Sicherungstyp
        KEINESICHERUNG
        SCHMELZSICHERUNG
        SICHERUNGSAUTOMAT
    End Enum

End Namespace
