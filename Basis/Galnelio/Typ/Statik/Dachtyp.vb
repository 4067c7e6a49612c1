Namespace Galnelio.Typ.Statik

    ''' <summary>
    ''' Die Dachform, nach der die Wind- und Schneelast berechnet wird.
    ''' </summary>
    Public Enum Dachtyp
        Flachdach
        Pultdach
        Satteldach
        Walmdach
        Trapez
    End Enum

End Namespace
