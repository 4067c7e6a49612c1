Namespace Galnelio.Interface.Forms

    ''' <summary>Art der Fehlermaske eines Inhaltsbereichs; Leer: keine.</summary>
    Public Enum MaskType
        Leer
    End Enum

End Namespace
