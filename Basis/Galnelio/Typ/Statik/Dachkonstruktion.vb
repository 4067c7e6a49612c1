Namespace Galnelio.Typ.Statik

    ''' <summary>
    ''' Die Tragkonstruktion des Daches.
    ''' </summary>
    Public Enum Dachkonstruktion
        POLYGON
        PFETTENDACH
    End Enum

End Namespace
