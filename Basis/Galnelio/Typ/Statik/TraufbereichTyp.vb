Namespace Galnelio.Typ.Statik

    ''' <summary>
    ''' Die Ausbildung des Traufbereichs, nach der die Druckbeiwerte eines Daches gewählt werden.
    ''' </summary>
    Public Enum TraufbereichTyp
        FlachdachScharfkantig
        FlachdachMitAttika
        FlachdachAbgerundet
        FlachdachAbgeschrägt
        kleiner_10_Grad
        TYP2UND3
    End Enum

End Namespace
