Namespace Zaltanex.Typ

    ''' <summary>
    ''' Werkstoff und Stärke des Trapezblechs (Blech.Art); im XML steht die Zahl des Wertes.
    ''' </summary>
    Public Enum Blechart
        Stahl
        Aluminium165
        Aluminium215
    End Enum

End Namespace
